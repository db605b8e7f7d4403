' A stand-in for the Select.live relay (a server that commands other machines) on this machine. It
' speaks the text protocol of the program's mSelectLive.vb, lines ending in CR LF:
'   server greets             LOGIN
'   USER:<user>:<password>    LOGGED IN <user>  or  REJECTED
'   LIST SITES, LIST DEVICES  DEVICES:<n>, then n lines DEVICE:<serial> or DEVICE:<serial>|<name>
'   CONNECT:<serial>          READY, REJECTED (not a device it knows), OFFLINE (nothing answers on
'                             the device's port) or BUSY (another session holds the device)
' After READY it passes the bytes both ways between the program and the device stand-in on
' 127.0.0.1 until either side closes.
Imports System.Collections.Generic
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class RelayServer
    Inherits StandInServer

    ''' <summary>A device the relay knows: its serial, its name ("" for none) and the port of its
    ''' device stand-in on 127.0.0.1.</summary>
    Public Class Device
        Public Serial As String
        Public Name As String
        Public Port As Integer
    End Class

    ''' <summary>User name to password.</summary>
    Public ReadOnly Users As New Dictionary(Of String, String)
    Public ReadOnly Devices As New List(Of Device)
    Private ReadOnly DevicesInUse As New HashSet(Of String)

    Public Sub New(port As Integer, Optional certificateFile As String = DefaultCertificateFile)
        MyBase.New(port, certificateFile)
    End Sub

    Public Sub AddDevice(serial As String, name As String, port As Integer)
        Devices.Add(New Device With {.Serial = serial, .Name = name, .Port = port})
    End Sub

    Protected Overrides Sub Serve(tls As SslStream)
        Dim user As String = Nothing
        Send(tls, "LOGIN")
        Do
            Dim line = ReadLine(tls)
            If line Is Nothing Then Exit Do
            Note(If(line.StartsWith("USER:"), line.Substring(0, line.LastIndexOf(":"c) + 1) & "***", line))
            If line.StartsWith("USER:") Then
                Dim parts = line.Split(":"c)
                Dim password As String = Nothing
                user = If(parts.Length = 3 AndAlso Users.TryGetValue(parts(1), password) AndAlso password = parts(2), parts(1), Nothing)
                Send(tls, If(user IsNot Nothing, "LOGGED IN " & user, "REJECTED"))
            ElseIf user Is Nothing Then
                Send(tls, "REJECTED")
            ElseIf line = "LIST SITES" OrElse line = "LIST DEVICES" Then
                Dim list As New StringBuilder("DEVICES:" & Devices.Count & vbCrLf)
                For Each d In Devices
                    list.Append("DEVICE:" & d.Serial & If(d.Name <> "", "|" & d.Name, "") & vbCrLf)
                Next
                Dim bytes = Encoding.UTF8.GetBytes(list.ToString)
                tls.Write(bytes, 0, bytes.Length)
            ElseIf line.StartsWith("CONNECT:") Then
                Dim d = Devices.Find(Function(x) x.Serial = line.Substring(8))
                If d Is Nothing Then
                    Send(tls, "REJECTED")
                    Continue Do
                End If
                SyncLock DevicesInUse
                    If Not DevicesInUse.Add(d.Serial) Then
                        Send(tls, "BUSY")
                        Continue Do
                    End If
                End SyncLock
                Try
                    Dim unit As TcpClient
                    Try
                        unit = New TcpClient("127.0.0.1", d.Port)
                    Catch ex As SocketException
                        Send(tls, "OFFLINE")
                        Continue Do
                    End Try
                    Send(tls, "READY")
                    PassBytes(tls, unit)
                    Exit Do
                Finally
                    SyncLock DevicesInUse
                        DevicesInUse.Remove(d.Serial)
                    End SyncLock
                End Try
            Else
                Send(tls, "REJECTED")
            End If
        Loop
    End Sub

    ''' <summary>Copies the unit's replies to the program on another thread and the program's
    ''' frames to the unit on this one, until either side closes.</summary>
    Private Sub PassBytes(tls As SslStream, unit As TcpClient)
        Using unit
            Dim unitStream = unit.GetStream()
            Dim back As New Thread(Sub()
                                       Copy(unitStream, tls)
                                       tls.Close()
                                   End Sub) With {.IsBackground = True}
            back.Start()
            Copy(tls, unitStream)
            unit.Close()
            back.Join(2000)
        End Using
        Note("session ended")
    End Sub

    ''' <summary>Copies what arrives from one stream to the other until the first ends or fails.</summary>
    Private Shared Sub Copy(source As IO.Stream, target As IO.Stream)
        Dim buffer(4095) As Byte
        Try
            Do
                Dim got = source.Read(buffer, 0, buffer.Length)
                If got <= 0 Then Exit Do
                target.Write(buffer, 0, got)
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Send(tls As SslStream, line As String)
        Dim bytes = Encoding.UTF8.GetBytes(line & vbCrLf)
        tls.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>One line without its CR LF; Nothing when the client has gone.</summary>
    Private Shared Function ReadLine(tls As SslStream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b = tls.ReadByte()
            If b < 0 Then Return Nothing
            If b = 10 Then Exit Do
            bytes.Add(CByte(b))
        Loop
        Return Encoding.UTF8.GetString(bytes.ToArray).TrimEnd(ChrW(13))
    End Function

End Class
