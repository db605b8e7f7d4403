Imports System.Net.Sockets

''' <summary>
''' Wraps one TCP connection. Call OpenSocket before SendMessage or ReadMessage, because both use
''' _TCPClient, which stays Nothing until then.
''' </summary>
Public Class Client
    Private _RemoteHost As String
    Private _RemotePort As Integer
    Private _NetworkStream As NetworkStream 'Network Stream which receives and send to the remote host
    Public _TCPClient As TcpClient

    '''<summary>
    ''' Constructor initializes a connection
    '''</summary>
    '''<param name="RemoteHost">The remote host to connect to</param>
    '''<param name="RemotePort">The port number to connect on</param>
    Public Sub New(ByVal RemoteHost As String, ByVal RemotePort As Integer)
        _RemoteHost = RemoteHost
        _RemotePort = RemotePort
    End Sub
    ''' <summary>
    ''' Failures are swallowed: a closed socket or a send error sends nothing and raises nothing to
    ''' the caller.
    ''' </summary>
    Public Sub SendMessage(ByVal Message As Byte(), ByVal Offset As Integer, ByVal Length As Integer)
        'Send the message to the connected TcpServer.

        Dim DebugBool As Boolean = False

        Try
            If _TCPClient.Connected = True Then
                Dim x As Integer = 0
                Do While x < Length
                    Try
                        x += _TCPClient.Client.Send(Message, Offset + x, Length - x, SocketFlags.None)
                    Catch ex As SocketException When ex.SocketErrorCode = SocketError.WouldBlock
                        _TCPClient.Client.Poll(-1, SelectMode.SelectWrite)
                    End Try
                Loop

            Else 'socket is closed
                If RAndDModeEnabled = True And DebugBool = True Then MsgBox("SendMessage: Socket is closed")

            End If
        Catch ex As Exception
            If RAndDModeEnabled = True And DebugBool = True Then MsgBox("SendMessage: Error Sending to Socket")
        End Try

    End Sub

    Public Function ReadMessage() As Byte()
        Dim DebugBool As Boolean = False
        ' Array bounds are inclusive, so this holds 32769 bytes, the most one read can return.
        Dim Message(32768) As Byte
        Dim Bits As Integer = 0

        Dim Message1(0) As Byte

        Try
            ' OpenSocket makes the socket non-blocking, so a read with no data waiting throws and
            ' the function returns Nothing.
            Bits = _TCPClient.Client.Receive(Message)


            ' Trims to the bytes read, so 10 bytes gives indexes 0 to 9. Zero bytes, when the
            ' remote side has closed, gives an empty array.
            ReDim Message1((Bits - 1))
            Array.Copy(Message, Message1, Bits)

        Catch ex As Exception
            'Can be then used to pop a dialog box saying disconnected from server
            If RAndDModeEnabled = True And DebugBool = True Then MsgBox("Error Reading the Socket")
            Return Nothing
        End Try


        Return Message1
    End Function



    'Return value shows what type of error it is
    'NON Zero Return values indicate a problem. Zero Means Things are swell
    '0 = SUCCESS
    '2 = No client was created
    '6 = Failed to Create a Socket Object
    'Any other value is the socket error code
    'Opens the Server Connection
    Public Function OpenSocket() As Integer
        Dim DebugBool As Boolean = False
        Dim winsock As Integer = 0
        'Connect to the specified host.

        Try
            _TCPClient = New TcpClient(_RemoteHost, _RemotePort)

            'Use these options to help alleviate restarting the socket
            _TCPClient.ReceiveBufferSize = 4096
            _TCPClient.SendBufferSize = 4096
            _TCPClient.NoDelay = True

            _TCPClient.Client.DontFragment = True
            _TCPClient.Client.UseOnlyOverlappedIO = True

            _TCPClient.LingerState = New LingerOption(True, 2)

            _TCPClient.Client.Blocking = False

        Catch ex As SocketException
            If RAndDModeEnabled = True And DebugBool = True Then
            End If
            CloseSocket()

            ' Socket errors return their own code, so callers can see values other than 0, 2 and
            ' 6.
            winsock = ex.ErrorCode

            Return winsock

        Catch ex As Exception
            If RAndDModeEnabled = True And DebugBool = True Then
                MsgBox("Couldn't open Socket")
                MsgBox(ex.ToString)
            End If
            CloseSocket()

            winsock = 6
            Return winsock
        End Try

        If _TCPClient Is Nothing Then
            Return 2
        End If

        Return 0
    End Function

    Public Sub CloseSocket()
        'Close the connection.
        If _TCPClient IsNot Nothing Then

            _TCPClient.Close()
            _TCPClient = Nothing
        End If

    End Sub


    'See http://blogs.msdn.com/b/wndp/archive/2006/06/07/621329.aspx
    'See http://www.developerfusion.com/code/4694/tcpclient-recovery-when-network-connectivity-drops/
    'SetKeepAlive
    'Set keep-alive to true, and how many milliseconds to timeout/send keep alive packets,
    'Milliseconds before sending keep-alive probe (keep alive time)
    'Milliseconds between more keep-alive probes
    Private Shared Function SetKeepAlive(ByRef tcpSocket As Socket, ByVal keepAliveTime As UInteger, ByVal keepAliveInterval As UInteger) As Boolean
        Dim keepAliveOn As UInteger
        'convert to byte arrays
        Dim inOptionValues As Byte() = New Byte(11) {}
        keepAliveOn = 1
        'if keep-alive timeouts disabled, turn keep-alive off
        If keepAliveTime = 0 Or keepAliveInterval = 0 Then
            keepAliveOn = 0
        End If

        ' Lays out three 4-byte values in machine byte order: on/off at 0, keep-alive time at 4
        ' and interval at 8.
        Array.Copy(BitConverter.GetBytes(keepAliveOn), 0, inOptionValues, 0, 4)
        Array.Copy(BitConverter.GetBytes(keepAliveTime), 0, inOptionValues, 4, 4)
        Array.Copy(BitConverter.GetBytes(keepAliveInterval), 0, inOptionValues, 8, 4)
        Try
            Dim outOptionValue As Byte() = BitConverter.GetBytes(0UI)
            tcpSocket.IOControl(System.Net.Sockets.IOControlCode.KeepAliveValues, inOptionValues, outOptionValue)
        Catch
            ' Any IOControl failure is reported as False rather than thrown.
            Return False
        End Try
        Return True
    End Function

End Class
