' A stand-in for the battery inverter on this machine: the command line of the TCP register server
' in DeviceServer.vb.
'   DeviceStandIn.exe <port> [--set ADDR=VALUE]... [--units N [--silent ID]] [--log]
' ADDR and VALUE are decimal, or hex with 0x or &H; VALUE may be negative (-32768..65535). --set
' overrides a preset; the clock words &H1D0000..&H1D0006 are made from the PC clock on each read, so
' --set does not change them. --units makes a multi-phase system of N units behind the gateway
' (DeviceServer.MultiPhase.vb), each starting from the registers set so far; --silent names the ID
' (1..N-1, its place in the serial list) of the one that does not answer.
Imports System.Globalization
Imports System.Threading

Module Program

    Function Main(args As String()) As Integer
        Dim port As Integer = -1
        Dim log As Boolean = False
        Dim sets As New List(Of KeyValuePair(Of UInteger, UShort))
        Dim units As Integer = 1
        Dim silent As Integer = -1
        Try
            Dim i = 0
            While i < args.Length
                Select Case args(i).ToLowerInvariant()
                    Case "--log"
                        log = True
                    Case "--set"
                        i += 1
                        If i >= args.Length Then Throw New ArgumentException("--set needs ADDR=VALUE")
                        Dim parts = args(i).Split("="c)
                        If parts.Length <> 2 Then Throw New ArgumentException("--set needs ADDR=VALUE, not " & args(i))
                        Dim address = ParseNumber(parts(0))
                        Dim value = ParseNumber(parts(1))
                        If address < 0 OrElse address > UInteger.MaxValue Then Throw New ArgumentException("address out of range: " & parts(0))
                        If value < -32768 OrElse value > 65535 Then Throw New ArgumentException("value out of range: " & parts(1))
                        sets.Add(New KeyValuePair(Of UInteger, UShort)(CUInt(address), CUShort(value And &HFFFF)))
                    Case "--units"
                        i += 1
                        If i >= args.Length Then Throw New ArgumentException("--units needs N")
                        units = CInt(ParseNumber(args(i)))
                    Case "--silent"
                        i += 1
                        If i >= args.Length Then Throw New ArgumentException("--silent needs an ID")
                        silent = CInt(ParseNumber(args(i)))
                    Case Else
                        If port >= 0 Then Throw New ArgumentException("unknown argument " & args(i))
                        port = CInt(ParseNumber(args(i)))
                        If port < 1 OrElse port > 65535 Then Throw New ArgumentException("port out of range: " & args(i))
                End Select
                i += 1
            End While
            If port < 0 Then Throw New ArgumentException("no port given")
            If units < 1 OrElse units > 64 Then Throw New ArgumentException("--units must be 1 to 64")
            If silent <> -1 AndAlso (silent < 1 OrElse silent >= units) Then Throw New ArgumentException("--silent must be an ID from 1 to " & (units - 1))
        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            Console.Error.WriteLine("DeviceStandIn: " & ex.Message)
            Console.Error.WriteLine("usage: DeviceStandIn.exe <port> [--set ADDR=VALUE]... [--units N [--silent ID]] [--log]")
            Return 2
        End Try

        Dim server As New DeviceServer(port) With {.LogFrames = log}
        For Each kv In sets
            server.Registers(kv.Key) = kv.Value
        Next
        server.SetUnits(units, silent)
        server.Start()
        Console.WriteLine("DeviceStandIn listening on 127.0.0.1:" & server.Port)
        Console.Out.Flush()
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    ''' <summary>Decimal, or hex with a 0x or &amp;H prefix; a leading minus sign is allowed.</summary>
    Function ParseNumber(text As String) As Long
        Dim t = text.Trim()
        Dim negative = t.StartsWith("-")
        If negative Then t = t.Substring(1)
        Dim result As Long
        If t.Length = 0 Then Throw New FormatException("not a number: '" & text & "'")
        If t.StartsWith("0x", StringComparison.OrdinalIgnoreCase) OrElse t.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
            If Not Long.TryParse(t.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, result) Then Throw New FormatException("not a number: '" & text & "'")
        ElseIf Not Long.TryParse(t, NumberStyles.None, CultureInfo.InvariantCulture, result) Then
            Throw New FormatException("not a number: '" & text & "'")
        End If
        Return If(negative, -result, result)
    End Function

End Module
