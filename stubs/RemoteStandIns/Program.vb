' The command line of the relay and web stand-ins (RelayServer.vb, WebServer.vb):
'   RemoteStandIns.exe relay [--port 7528] --user NAME:PASSWORD... --device SERIAL=PORT[,NAME]...
'   RemoteStandIns.exe web FOLDER [--port 443]
' Both take [--cert FILE] (default /etc/ssl/belrarex-stand-ins/stand-ins.pfx) and note what they
' do on the console.
Imports System.Threading

Module Program

    Function Main(args As String()) As Integer
        Dim server As StandInServer
        Try
            If args.Length = 0 OrElse (args(0) <> "relay" And args(0) <> "web") Then Throw New ArgumentException("relay or web first")
            Dim relay = args(0) = "relay"
            Dim port = If(relay, 7528, 443)
            Dim certificate = StandInServer.DefaultCertificateFile
            Dim folder = ""
            Dim users As New List(Of String())
            Dim devices As New List(Of String())
            Dim i = 1
            While i < args.Length
                Select Case args(i)
                    Case "--port", "--cert", "--user", "--device"
                        If i + 1 >= args.Length Then Throw New ArgumentException(args(i) & " needs a value")
                        Dim value = args(i + 1)
                        Select Case args(i)
                            Case "--port" : port = CInt(value)
                            Case "--cert" : certificate = value
                            Case "--user" : users.Add(value.Split(New Char() {":"c}, 2))
                            Case "--device" : devices.Add(value.Split(New Char() {"="c, ","c}, 3))
                        End Select
                        i += 1
                    Case Else
                        If relay OrElse folder <> "" Then Throw New ArgumentException("unknown argument " & args(i))
                        folder = args(i)
                End Select
                i += 1
            End While
            If relay Then
                Dim relayServer As New RelayServer(port, certificate)
                For Each u In users
                    relayServer.Users(u(0)) = u(u.Length - 1)
                Next
                For Each d In devices
                    relayServer.AddDevice(d(0), If(d.Length > 2, d(2), ""), CInt(d(1)))
                Next
                server = relayServer
            Else
                If folder = "" Then Throw New ArgumentException("no folder given")
                server = New WebServer(folder, port, certificate)
            End If
        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is IndexOutOfRangeException OrElse TypeOf ex Is InvalidCastException
            Console.Error.WriteLine("RemoteStandIns: " & ex.Message)
            Console.Error.WriteLine("usage: RemoteStandIns.exe relay [--port 7528] --user NAME:PASSWORD... --device SERIAL=PORT[,NAME]... [--cert FILE]")
            Console.Error.WriteLine("       RemoteStandIns.exe web FOLDER [--port 443] [--cert FILE]")
            Return 2
        End Try

        server.Log = Console.Out
        server.Start()
        Console.WriteLine(args(0) & " stand-in listening on 127.0.0.1:" & server.Port)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

End Module
