' A stand-in for the battery inverter on this machine. It is not a simulation of the inverter: it
' answers the program's read ('Q') and write ('W') frames over TCP from a sparse register store and
' stores what is written. The only live register is the clock at &H1D0000, which follows the PC
' clock (plus ClockOffset).
'
' Frames (the program's clsMessage.vb, CalculateCRC in mGlobals.vb):
'   read    'Q', N-1, address (4 bytes, low first), CRC16(bytes 0..5) low first            8 bytes
'   write   'W', N-1, address, header CRC, N words (each low byte first), CRC16(data bytes)
'   replies read: the 8 request bytes, N words, CRC16(those data bytes); write: the request echoed
' CRC16 is CRC-16/KERMIT (reflected polynomial &H8408, initial value 0, no final xor).
Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Partial Public Class DeviceServer

    ''' <summary>Clock read by the program: 7 words, each a BCD byte in the low byte: seconds,
    ''' minutes, hours, day of week (0 = Sunday, plain number), day, century bit 7 | month, year
    ''' (two digits).</summary>
    Public Const ClockAddress As UInteger = &H1D0000UI
    ''' <summary>Where the program writes the clock, in the same 7-word format
    ''' (mServiceTab.vb CheckTime).</summary>
    Public Const ClockWriteAddress As UInteger = &H1D0011UI

    ''' <summary>Sparse register store, default 0. Lock it (SyncLock server.Registers) when the
    ''' server is running, or use GetWord/SetWord.</summary>
    Public ReadOnly Registers As New Dictionary(Of UInteger, UShort)
    ''' <summary>Added to the PC clock for the clock registers; set by a clock write.</summary>
    Public Property ClockOffset As TimeSpan = TimeSpan.Zero
    ''' <summary>Print each request and reply in hex.</summary>
    Public Property LogFrames As Boolean
    Public Property LogWriter As IO.TextWriter = Console.Out

    Private _port As Integer
    Private listener As TcpListener
    Private worker As Thread
    Private currentClient As TcpClient
    Private running As Boolean

    Private Shared ReadOnly CrcTable As UShort() = MakeCrcTable()

    ''' <summary>Port 0 lets the system choose; Port gives the real one after Start.</summary>
    Public Sub New(port As Integer, Optional withPresets As Boolean = True)
        _port = port
        If withPresets Then LoadPresets()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return _port
        End Get
    End Property

#Region "Registers"

    ''' <summary>Loads the preset values (overwriting those addresses, leaving others).</summary>
    Public Sub LoadPresets()
        SyncLock Registers
            ' Interface versions, in the order of the Add*VersionNumber constants.
            Registers(&HA007UI) = 48     ' configuration settings
            Registers(&HA008UI) = 15     ' service settings
            Registers(&HA009UI) = 33     ' memory map
            Registers(&HA00AUI) = 3      ' event log format
            Registers(&HA00BUI) = 3      ' short-term (detailed) log format
            Registers(&HA00CUI) = 5      ' long-term (daily summary) log format
            Registers(&HA000UI) = 1      ' CommPortActive: the port the program talks to
            Registers(&HA00FUI) = 5      ' RemainingMessageSlotsComms1
            Registers(&HA010UI) = 5      ' RemainingMessageSlotsComms2
            Registers(&HA015UI) = 4      ' string inverter support: Fronius (the firmware update compares it)
            Registers(&HA016UI) = 1      ' CommsCardPresent: a comms card (it links the BMS)
            ' Common scale factors. A raw word w shows as w * scale / 327680 (V, A), power 32-bit
            ' as w * Vscale * Iscale / 26214400 W, temperature as w * scale / 32768 °C.
            Registers(&HA028UI) = 4000   ' AC volts: 0.0122 V per count
            Registers(&HA029UI) = 2000   ' AC current: 0.0061 A per count
            Registers(&HA02AUI) = 1000   ' DC volts: 0.00305 V per count
            Registers(&HA02BUI) = 8000   ' DC current: 0.0244 A per count
            Registers(&HA02CUI) = 200    ' temperature: 0.0061 °C per count
            Registers(&HA02DUI) = 1000   ' internal voltages
            ' Firmware version and build (block 41010 x 4): 1458 shows as 14.58.
            Registers(&HA032UI) = 1458
            Registers(&HA033UI) = &H1503 ' build date: day 15, month 03 (BCD)
            Registers(&HA034UI) = &H2024 ' build year (BCD)
            Registers(&HA035UI) = &H1030 ' build time 10:30 (BCD)
            Registers(&HA05DUI) = 0      ' model index (low byte, 0..8): first model in the list
            Registers(&HA05EUI) = &HE240 ' serial number low word  } 123456
            Registers(&HA05FUI) = 1      ' serial number high word }
            Registers(&HA251UI) = 0      ' write token: free
            ' Now block (&HA058 + word index of subDisplayData_NowSubTab).
            Registers(&HA05CUI) = 17039  ' [4]  battery volts 52.0 V
            Registers(&HA07AUI) = 4915   ' [34] load AC power lo  } 1.50 kW
            Registers(&HA07BUI) = 0      ' [35] load AC power hi  }
            Registers(&HA07DUI) = 2      ' [37] AC output status "On"
            Registers(&HA081UI) = 19200  ' [41] battery SoC 75.0 % (1/256 %)
            Registers(&HA083UI) = &HFB33 ' [43] inverter DC current -30.0 A
            Registers(&HA084UI) = &HFB33 ' [44] battery current lo  } -30.0 A (discharging)
            Registers(&HA085UI) = &HFFFF ' [45] battery current hi  }
            Registers(&HA090UI) = 18842  ' [56] inverter AC volts 230 V
            Registers(&HA092UI) = 5000   ' [58] inverter frequency 50.00 Hz (centi-Hz)
            Registers(&HA093UI) = 4915   ' [59] load AC power lo (older map path)
            Registers(&HA094UI) = 0      ' [60] load AC power hi
            ' Quick view block (&HA0BE + index of SubUpdateDataForDisplayInQuickViewTab).
            Registers(&HA0E0UI) = &HFB33 ' [34] battery current lo -30.0 A
            Registers(&HA0E1UI) = &HFFFF ' [35] battery current hi
            Registers(&HA0E6UI) = 19200  ' [40] SoC 75.0 %
            Registers(&HA0E7UI) = 4915   ' [41] load AC power lo 1.50 kW
            Registers(&HA0EBUI) = 17039  ' [45] battery volts 52.0 V
            For bar As UInteger = 0 To 4
                Registers(&HA0F3UI + 2UI * bar) = 1 ' [53..61] battery bars 0-4 green, steady
            Next
            Registers(&HA10AUI) = 1      ' [76] output mode LED green, steady
            Registers(&HA112UI) = 18842  ' [84] AC load voltage 230 V: AC load LED on
            ' BMS block (&HA275 + index of subDisplayData_Bms): an LG Chem BMS of two modules.
            Registers(&HA276UI) = 1      ' [1]  BMS model: LG Chem
            Registers(&HA287UI) = 2      ' [18] number of modules
            ' Module N's block starts at &HD000 + 32 * (N - 1) (index of subDisplayData_BmsModules).
            For Each m In {New UShort() {0, &HE903, 1, 20480, 17039}, New UShort() {&H20, &HEA03, 1, 17920, 16876}}
                Registers(&HD001UI + m(0)) = m(1) ' [1]  serial, big-endian: 1001 / 1002
                Registers(&HD004UI + m(0)) = m(2) ' [4]  module type M4863P3S1
                Registers(&HD00CUI + m(0)) = m(3) ' [12] SoC 80.0 % / 70.0 %
                Registers(&HD00EUI + m(0)) = m(4) ' [14] volts 52.0 V / 51.5 V
            Next
            LoadLoginAndPasscodePresets()
            LoadLogPresets()
        End SyncLock
    End Sub

    Public Function GetWord(address As UInteger) As UShort
        SyncLock Registers
            Return ReadWordLocked(address)
        End SyncLock
    End Function

    Public Sub SetWord(address As UInteger, value As UShort)
        SyncLock Registers
            Registers(address) = value
        End SyncLock
    End Sub

    Private Function ReadWordLocked(address As UInteger) As UShort
        If address >= ClockAddress AndAlso address < ClockAddress + 7UI Then
            Return ClockWords(DateTime.Now + ClockOffset)(CInt(address - ClockAddress))
        End If
        Dim value As UShort
        If ReadFlashLocked(address, value) Then Return value
        Registers.TryGetValue(address, value)
        Return value
    End Function

    Private Shared Function Bcd(n As Integer) As UShort
        Return CUShort(((n \ 10) << 4) Or (n Mod 10))
    End Function

    Public Shared Function ClockWords(t As DateTime) As UShort()
        Dim century As Integer = (t.Year Mod 1000) \ 100
        Return {Bcd(t.Second), Bcd(t.Minute), Bcd(t.Hour), CUShort(t.DayOfWeek), Bcd(t.Day),
                CUShort((century << 7) Or Bcd(t.Month)), Bcd(t.Year Mod 100)}
    End Function

    Private Shared Function FromBcd(w As UShort) As Integer
        Return ((w >> 4) And &HF) * 10 + (w And &HF)
    End Function

    ''' <summary>What a write of n words at address sets going, after they are stored (called
    ''' with Registers locked). Each job of the unit that reacts to a write hooks in here.</summary>
    Private Sub AfterWriteLocked(address As UInteger, n As Integer)
        If address <= ClockWriteAddress AndAlso address + CUInt(n) >= ClockWriteAddress + 7UI Then TakeClockWrite()
        TakeLoginOrPasscodeLocked(address, n)
        TakeLogSearch(address, n)
        AfterMultiPhaseWriteLocked(address, n)
        TakeFirmwareWriteLocked(address, n)
    End Sub

    ''' <summary>After a write covering the clock write words, moves ClockOffset to match.</summary>
    Private Sub TakeClockWrite()
        Try
            Dim w(6) As UShort
            For i = 0 To 6
                w(i) = Registers(ClockWriteAddress + CUInt(i))
            Next
            Dim written As New DateTime(2000 + ((w(5) >> 7) And 1) * 100 + FromBcd(w(6)), FromBcd(w(5) And &H7F),
                                        FromBcd(w(4)), FromBcd(w(2)), FromBcd(w(1)), FromBcd(w(0)))
            ClockOffset = written - DateTime.Now
        Catch ex As Exception
            ' Not a valid date: the words stay stored, the clock is left as it was.
        End Try
    End Sub

#End Region

#Region "Frames"

    Private Shared Function MakeCrcTable() As UShort()
        Dim table(255) As UShort
        For i = 0 To 255
            Dim crc As Integer = i
            For bit = 0 To 7
                crc = If((crc And 1) = 1, (crc >> 1) Xor &H8408, crc >> 1)
            Next
            table(i) = CUShort(crc)
        Next
        Return table
    End Function

    ''' <summary>CRC-16/KERMIT as the program's CalculateCRC; send low byte first.</summary>
    Public Shared Function Crc16(data As IList(Of Byte), offset As Integer, count As Integer) As UShort
        Dim crc As Integer = 0
        For i = offset To offset + count - 1
            crc = (crc >> 8) Xor CrcTable((crc Xor data(i)) And &HFF)
        Next
        Return CUShort(crc)
    End Function

    Private Shared Sub AddWord(buf As List(Of Byte), w As UShort)
        buf.Add(CByte(w And &HFF))
        buf.Add(CByte(w >> 8))
    End Sub

    Private Shared Function Header(kind As Char, count As Integer, address As UInteger) As List(Of Byte)
        Dim f As New List(Of Byte) From {CByte(AscW(kind)), CByte(count - 1), CByte(address And &HFF),
            CByte((address >> 8) And &HFF), CByte((address >> 16) And &HFF), CByte(address >> 24)}
        AddWord(f, Crc16(f, 0, 6))
        Return f
    End Function

    ''' <summary>A read request as the program builds it (for tests).</summary>
    Public Shared Function BuildRead(address As UInteger, count As Integer) As Byte()
        Return Header("Q"c, count, address).ToArray()
    End Function

    ''' <summary>A write request as the program builds it (for tests).</summary>
    Public Shared Function BuildWrite(address As UInteger, words As UShort()) As Byte()
        Dim f = Header("W"c, words.Length, address)
        For Each w In words
            AddWord(f, w)
        Next
        AddWord(f, Crc16(f, 8, words.Length * 2))
        Return f.ToArray()
    End Function

    ''' <summary>Takes the complete frames at the front of pending (bytes received and not yet
    ''' used) and returns their replies in order. Skips bytes up to a 'Q'/'W' start, drops one byte
    ''' at a bad header or data CRC (no reply), and leaves an incomplete frame for the next call.
    ''' </summary>
    Public Function ProcessBytes(pending As List(Of Byte)) As List(Of Byte())
        Dim replies As New List(Of Byte())
        Do
            If Restarting() Then pending.Clear() : Exit Do
            Dim start = pending.FindIndex(Function(b) b = &H51 OrElse b = &H57)
            If start < 0 Then pending.Clear() : Exit Do
            If start > 0 Then
                Note("skipped " & Hex(pending.GetRange(0, start)))
                pending.RemoveRange(0, start)
            End If
            If pending.Count < 8 Then Exit Do
            If Crc16(pending, 0, 6) <> (pending(6) Or (CInt(pending(7)) << 8)) Then
                Note("bad header CRC: " & Hex(pending.GetRange(0, 8)))
                pending.RemoveAt(0)
                Continue Do
            End If
            Dim n As Integer = pending(1) + 1
            Dim address As UInteger = pending(2) Or (CUInt(pending(3)) << 8) Or (CUInt(pending(4)) << 16) Or (CUInt(pending(5)) << 24)
            Dim frameLength As Integer = If(pending(0) = &H51, 8, 8 + 2 * n + 2)
            If pending.Count < frameLength Then Exit Do
            Dim frame = pending.GetRange(0, frameLength)
            If IsForSilentUnit(address) Then Note("silent unit: " & Hex(frame)) : pending.RemoveRange(0, frameLength) : Continue Do
            Dim reply As List(Of Byte)
            If pending(0) = &H51 Then
                reply = New List(Of Byte)(frame)
                SyncLock Registers
                    For i = 0 To n - 1
                        AddWord(reply, ReadWordLocked(address + CUInt(i)))
                    Next
                End SyncLock
                AddWord(reply, Crc16(reply, 8, 2 * n))
            Else
                If Crc16(frame, 8, 2 * n) <> (frame(8 + 2 * n) Or (CInt(frame(9 + 2 * n)) << 8)) Then
                    Note("bad data CRC: " & Hex(frame))
                    pending.RemoveAt(0)
                    Continue Do
                End If
                SyncLock Registers
                    For i = 0 To n - 1
                        Registers(address + CUInt(i)) = CUShort(frame(8 + 2 * i) Or (CInt(frame(9 + 2 * i)) << 8))
                    Next
                    AfterWriteLocked(address, n)
                End SyncLock
                reply = frame
            End If
            pending.RemoveRange(0, frameLength)
            Note("RX " & Hex(frame))
            Note("TX " & Hex(reply))
            replies.Add(reply.ToArray())
        Loop
        Return replies
    End Function

    Private Shared Function Hex(bytes As IEnumerable(Of Byte)) As String
        Dim sb As New StringBuilder
        For Each b In bytes
            If sb.Length > 0 Then sb.Append(" "c)
            sb.Append(b.ToString("X2"))
        Next
        Return sb.ToString()
    End Function

    Private Sub Note(text As String)
        If LogFrames Then
            SyncLock LogWriter
                LogWriter.WriteLine(text)
                LogWriter.Flush()
            End SyncLock
        End If
    End Sub

#End Region

#Region "Server"

    ''' <summary>Listens on 127.0.0.1 and serves one client at a time on a background thread.
    ''' </summary>
    Public Sub Start()
        listener = New TcpListener(IPAddress.Loopback, _port)
        listener.Start()
        _port = CType(listener.LocalEndpoint, IPEndPoint).Port
        running = True
        worker = New Thread(AddressOf Serve) With {.IsBackground = True, .Name = "DeviceStandIn"}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        running = False
        Try
            listener?.Stop()
        Catch
        End Try
        Try
            currentClient?.Close()
        Catch
        End Try
        worker?.Join(2000)
    End Sub

    Private Sub Serve()
        Dim buffer(4095) As Byte
        While running
            Try
                currentClient = listener.AcceptTcpClient()
            Catch ex As Exception
                Exit While ' listener stopped
            End Try
            Note("client connected: " & currentClient.Client.RemoteEndPoint.ToString())
            Try
                currentClient.NoDelay = True
                Dim stream = currentClient.GetStream()
                Dim pending As New List(Of Byte)
                Do
                    Dim got = stream.Read(buffer, 0, buffer.Length)
                    If got <= 0 Then Exit Do
                    For i = 0 To got - 1
                        pending.Add(buffer(i))
                    Next
                    For Each reply In ProcessBytes(pending)
                        stream.Write(reply, 0, reply.Length)
                    Next
                Loop
            Catch ex As Exception
                Note("client error: " & ex.Message)
            Finally
                currentClient.Close()
            End Try
            Note("client left")
        End While
    End Sub

#End Region

End Class
