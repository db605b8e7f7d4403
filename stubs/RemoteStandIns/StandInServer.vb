' What the relay and web stand-ins share: a TLS server on 127.0.0.1 that serves each client on its
' own thread. Its certificate (for the maker's host names, which this machine's hosts file points
' at 127.0.0.1) is made and trusted by trust-stand-ins.sh.
Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Public MustInherit Class StandInServer

    ''' <summary>Where trust-stand-ins.sh puts the certificate and its key.</summary>
    Public Const DefaultCertificateFile As String = "/etc/ssl/belrarex-stand-ins/stand-ins.pfx"

    Private ReadOnly Certificate As X509Certificate2
    Private Listener As TcpListener
    Private ReadOnly Clients As New List(Of TcpClient)
    Private _port As Integer

    ''' <summary>Port 0 lets the system choose; Port gives the real one after Start.</summary>
    Public Sub New(port As Integer, Optional certificateFile As String = DefaultCertificateFile)
        _port = port
        Certificate = New X509Certificate2(certificateFile, "")
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return _port
        End Get
    End Property

    Public Sub Start()
        Listener = New TcpListener(IPAddress.Loopback, _port)
        Listener.Start()
        _port = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Dim acceptor As New Thread(AddressOf AcceptClients) With {.IsBackground = True, .Name = Me.GetType.Name}
        acceptor.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
        SyncLock Clients
            For Each client In Clients
                client.Close()
            Next
            Clients.Clear()
        End SyncLock
    End Sub

    Private Sub AcceptClients()
        Do
            Dim client As TcpClient
            Try
                client = Listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Do ' listener stopped
            End Try
            SyncLock Clients
                Clients.Add(client)
            End SyncLock
            Dim worker As New Thread(Sub() Handle(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    Private Sub Handle(client As TcpClient)
        Try
            Using tls As New SslStream(client.GetStream(), False)
                tls.AuthenticateAsServer(Certificate)
                Serve(tls)
            End Using
        Catch ex As Exception
            Note("client ended: " & ex.Message)
        Finally
            client.Close()
            SyncLock Clients
                Clients.Remove(client)
            End SyncLock
        End Try
    End Sub

    ''' <summary>Talks to one client after the TLS handshake; the connection closes on return.</summary>
    Protected MustOverride Sub Serve(tls As SslStream)

    ''' <summary>Where each server notes what it does (Nothing: quiet).</summary>
    Public Property Log As IO.TextWriter

    Protected Sub Note(text As String)
        If Log IsNot Nothing Then
            SyncLock Log
                Log.WriteLine(Me.GetType.Name & ": " & text)
                Log.Flush()
            End SyncLock
        End If
    End Sub

End Class
