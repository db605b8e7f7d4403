' ZModemSender.vb
' A stand-in for the ZModem library's sender (ZModem.ZModemSender), written for this machine
' because the outside library cannot be had. It sends one file with the ZMODEM protocol as laid
' down in the public ZMODEM specification: ZRQINIT, wait for ZRINIT, ZFILE with the file info
' subpacket, ZRPOS, ZDATA subpackets with CRC-32 (CRC-16 if the receiver does not offer CRC-32),
' ZEOF, ZRINIT, ZFIN and "OO". Only the members that fclsFirmwareUpdate uses are public.
Option Strict On

Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Windows.Forms

Namespace Global.ZModem

    Public Class ZModemSender

        ''' <summary>Created closed. The caller sets PortName, BaudRate and Handshake, then opens it.
        ''' Start closes it when the transfer ends.</summary>
        Public mySerial As New SerialPort()
        ''' <summary>Status label and progress bar written during Start. Either may be Nothing.</summary>
        Public _MessageOutput As Label
        Public _ZmodemProgressbar As ProgressBar

        Private ReadOnly FileData() As Byte
        Private ReadOnly FileName As String
        Private ReadOnly FileTime As DateTime

#Region " Protocol constants "
        Private Const ZPAD As Byte = &H2A       ' '*'
        Private Const ZDLE As Byte = &H18       ' also CAN
        Private Const ZBIN As Byte = &H41       ' 'A' binary header, CRC-16
        Private Const ZHEX As Byte = &H42       ' 'B' hex header, CRC-16
        Private Const ZBIN32 As Byte = &H43     ' 'C' binary header, CRC-32
        Private Const XON As Byte = &H11
        Private Const XOFF As Byte = &H13

        ' Frame ends of a data subpacket: E ends the frame, G goes on, W ends it and wants ZACK.
        Private Const ZCRCE As Byte = &H68
        Private Const ZCRCG As Byte = &H69
        Private Const ZCRCW As Byte = &H6B
        Private Const ZRUB0 As Byte = &H6C
        Private Const ZRUB1 As Byte = &H6D

        Private Enum ZFrame
            ZRQINIT = 0
            ZRINIT = 1
            ZSINIT = 2
            ZACK = 3
            ZFILE = 4
            ZSKIP = 5
            ZNAK = 6
            ZABORT = 7
            ZFIN = 8
            ZRPOS = 9
            ZDATA = 10
            ZEOF = 11
            ZFERR = 12
            ZCRC = 13
            ZCHALLENGE = 14
            ZCOMPL = 15
            ZCAN = 16
        End Enum

        ' ZRINIT capability flags (ZF0) and the ZFILE conversion option (ZF0) for a binary file.
        Private Const CANFDX As Byte = &H1
        Private Const CANOVIO As Byte = &H2
        Private Const CANFC32 As Byte = &H20
        Private Const ESCCTL As Byte = &H40
        Private Const ZCBIN As Byte = 1

        ' Header byte indexes: ZP0 (lowest position byte) is 0, ZF0 (first flag byte) is 3.
        Private Const ZF0 As Integer = 3

        Private Const TimedOut As Integer = -1
        Private Const BadHeader As Integer = -2
        Private Const EndOfInput As Integer = -3
#End Region

        Private Const BlockSize As Integer = 1024
        Private Const TimeoutMs As Integer = 10000
        Private Const MaxRetries As Integer = 10

        Private Output As Stream
        Private RxQueue As Queue(Of Integer)    ' bytes from the reader thread; EndOfInput at the end
        Private RxHeader(3) As Byte
        Private UseCrc32 As Boolean
        Private EscapeControls As Boolean
        Private ReceiverBuffer As Integer       ' 0: the receiver takes a nonstop stream
        Private ReceiverStreams As Boolean      ' full duplex and overlapped I/O
        Private LastSent As Byte
        Private LastPercent As Integer

        Private Shared ReadOnly Crc16Table(255) As Integer
        Private Shared ReadOnly Crc32Table(255) As UInteger

        Shared Sub New()
            For i As Integer = 0 To 255
                Dim c16 As Integer = i << 8
                Dim c32 As UInteger = CUInt(i)
                For k As Integer = 1 To 8
                    c16 = If((c16 And &H8000) <> 0, (c16 << 1) Xor &H1021, c16 << 1) And &HFFFF
                    c32 = If((c32 And 1UI) <> 0UI, (c32 >> 1) Xor &HEDB88320UI, c32 >> 1)
                Next
                Crc16Table(i) = c16
                Crc32Table(i) = c32
            Next
        End Sub

        ''' <summary>Reads the whole file now; throws if it cannot be read.</summary>
        Public Sub New(ByVal fileAndPath As String)
            FileData = File.ReadAllBytes(fileAndPath)
            FileName = Path.GetFileName(fileAndPath)
            FileTime = File.GetLastWriteTimeUtc(fileAndPath)
        End Sub

        ''' <summary>
        ''' Sends the file over the opened mySerial and returns when the transfer has ended. A
        ''' failure is shown on the status label, not thrown. mySerial is closed in every case.
        ''' </summary>
        Public Sub Start()
            Try
                SendOver(mySerial.BaseStream, mySerial.BaseStream)
                ShowStatus("ZModem transfer complete")
            Catch ex As Exception
                ShowStatus("ZModem transfer failed: " & ex.Message)
            Finally
                Try
                    If mySerial.IsOpen Then mySerial.Close()
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' The whole ZMODEM session: reads the receiver from input, writes to output. Throws on
        ''' failure after sending the cancel sequence.
        ''' </summary>
        Friend Sub SendOver(ByVal input As Stream, ByVal output As Stream)
            Me.Output = output
            Dim Queue As New Queue(Of Integer)
            RxQueue = Queue
            Dim Reader As New Thread(Sub() ReadInto(input, Queue))
            Reader.IsBackground = True
            Reader.Start()
            Try
                ShowStatus("ZModem: waiting for receiver")
                ShowProgress(0)
                GetReceiverInit()
                SendFileData(SendFileHeader())
                Finish()
            Catch
                Try
                    ' Eight CANs then eight backspaces make any receiver give up.
                    Dim Abort(15) As Byte
                    For i As Integer = 0 To 15
                        Abort(i) = If(i < 8, ZDLE, CByte(8))
                    Next
                    output.Write(Abort, 0, Abort.Length)
                    output.Flush()
                Catch
                End Try
                Throw
            End Try
        End Sub

#Region " Session steps "

        Private Sub GetReceiverInit()
            For Attempt As Integer = 1 To MaxRetries
                ' "rz" CR starts a receiver from a shell; a receiver already running skips it.
                WriteRaw(Text.Encoding.ASCII.GetBytes("rz" & vbCr))
                SendHexHeader(ZFrame.ZRQINIT, 0)
                Dim Frame As Integer = GetHeader(TimeoutMs)
                Do While Frame <> TimedOut
                    Select Case Frame
                        Case ZFrame.ZRINIT
                            Dim Flags As Byte = RxHeader(ZF0)
                            UseCrc32 = (Flags And CANFC32) <> 0
                            EscapeControls = (Flags And ESCCTL) <> 0
                            ReceiverBuffer = CInt(RxHeader(0)) Or (CInt(RxHeader(1)) << 8)
                            ReceiverStreams = (Flags And CANFDX) <> 0 AndAlso (Flags And CANOVIO) <> 0
                            ' A receiver that was already waiting answers ZRQINIT with a second
                            ' ZRINIT; it is read here so that it does not make ZFILE go twice.
                            Do While GetHeader(500) = ZFrame.ZRINIT
                            Loop
                            Return
                        Case ZFrame.ZCHALLENGE
                            SendHexHeader(ZFrame.ZACK, HeaderPosition())
                        Case ZFrame.ZCAN, ZFrame.ZABORT, ZFrame.ZFIN
                            Throw New IOException("the receiver cancelled")
                    End Select
                    Frame = GetHeader(TimeoutMs)
                Loop
            Next
            Throw New TimeoutException("no answer from the receiver")
        End Sub

        ''' <summary>Sends ZFILE and its info subpacket; returns the ZRPOS position to start at.</summary>
        Private Function SendFileHeader() As Long
            ShowStatus("ZModem: sending " & FileName)
            Dim Info As String = FileName & ChrW(0) & FileData.Length.ToString() & " " &
                Convert.ToString(CLng((FileTime - New DateTime(1970, 1, 1)).TotalSeconds), 8) &
                " 100644 0 1 " & FileData.Length.ToString() & ChrW(0)
            Dim InfoBytes() As Byte = Text.Encoding.ASCII.GetBytes(Info)
            For Attempt As Integer = 1 To MaxRetries
                SendBinaryHeader(ZFrame.ZFILE, CLng(ZCBIN) << 24)
                SendSubpacket(InfoBytes, 0, InfoBytes.Length, ZCRCW)
                Dim Frame As Integer = GetHeader(TimeoutMs)
                Do While Frame = BadHeader
                    Frame = GetHeader(TimeoutMs)
                Loop
                Select Case Frame
                    Case ZFrame.ZRPOS
                        Return HeaderPosition()
                    Case ZFrame.ZSKIP
                        Throw New IOException("the receiver skipped the file")
                    Case ZFrame.ZCAN, ZFrame.ZABORT, ZFrame.ZFIN, ZFrame.ZFERR
                        Throw New IOException("the receiver refused the file")
                End Select
                ' ZRINIT, ZNAK or a time-out: send ZFILE again.
            Next
            Throw New TimeoutException("the receiver did not accept the file header")
        End Function

        ''' <summary>
        ''' Sends ZDATA frames from Position to the end, then ZEOF, going back whenever the receiver
        ''' asks with ZRPOS. A receiver with a buffer limit, or one that cannot stream, gets ZCRCW
        ''' subpackets that wait for ZACK at each buffer full.
        ''' </summary>
        Private Sub SendFileData(ByVal Position As Long)
            Dim Block As Integer = BlockSize
            If ReceiverBuffer > 0 AndAlso ReceiverBuffer < Block Then Block = ReceiverBuffer
            Dim Window As Integer = If(ReceiverBuffer > 0, ReceiverBuffer, If(ReceiverStreams, 0, Block))
            Dim Retries As Integer = 0
            Dim ErrorPosition As Long = -1
            Dim Length As Long = FileData.Length

            Do
                ' One frame: a ZDATA header and subpackets until ZCRCW, ZCRCE or a ZRPOS.
                If Position < Length Then
                    SendBinaryHeader(ZFrame.ZDATA, Position)
                    Dim SinceAck As Integer = 0
                    Do
                        Dim Count As Integer = CInt(Math.Min(Block, Length - Position))
                        Dim FrameEnd As Byte = ZCRCG
                        If Position + Count >= Length Then
                            FrameEnd = ZCRCE
                        ElseIf Window > 0 AndAlso SinceAck + Count >= Window Then
                            FrameEnd = ZCRCW
                        End If
                        SendSubpacket(FileData, CInt(Position), Count, FrameEnd)
                        Position += Count
                        SinceAck += Count
                        ShowProgress(CInt(Position * 100 \ Math.Max(1L, Length)))

                        If FrameEnd = ZCRCW Then
                            Dim Frame As Integer = WaitFor(ZFrame.ZACK, ZFrame.ZRPOS)
                            If Frame = ZFrame.ZRPOS Then
                                Position = ResyncPosition()
                            ElseIf Frame <> ZFrame.ZACK Then
                                Position -= SinceAck        ' no answer: send the window again
                            End If
                            If Frame <> ZFrame.ZACK Then CountRetry(Retries, ErrorPosition, Position)
                            Exit Do
                        ElseIf FrameEnd = ZCRCE Then
                            Exit Do
                        ElseIf PendingInput() Then
                            ' Something came back while streaming: ZRPOS means the receiver
                            ' lost data; go back to where it asks.
                            Dim Frame As Integer = GetHeader(TimeoutMs)
                            If Frame = ZFrame.ZRPOS Then
                                Position = ResyncPosition()
                                CountRetry(Retries, ErrorPosition, Position)
                                Exit Do
                            ElseIf Frame = ZFrame.ZCAN OrElse Frame = ZFrame.ZABORT OrElse Frame = ZFrame.ZFERR Then
                                Throw New IOException("the receiver cancelled")
                            End If
                        End If
                    Loop
                    If Position < Length Then Continue Do
                End If

                ' All sent: ZEOF, answered by ZRINIT, or by ZRPOS if something is still missing.
                SendBinaryHeader(ZFrame.ZEOF, Length)
                Dim Answer As Integer = WaitFor(ZFrame.ZRINIT, ZFrame.ZRPOS)
                If Answer = ZFrame.ZRINIT Then Exit Do
                If Answer = ZFrame.ZRPOS Then Position = ResyncPosition()
                CountRetry(Retries, ErrorPosition, Position)
            Loop
        End Sub

        ''' <summary>ZFIN, the receiver's ZFIN, then "OO" (over and out).</summary>
        Private Sub Finish()
            For Attempt As Integer = 1 To 3
                SendHexHeader(ZFrame.ZFIN, 0)
                If WaitFor(ZFrame.ZFIN, ZFrame.ZFIN) = ZFrame.ZFIN Then Exit For
            Next
            WriteRaw(Text.Encoding.ASCII.GetBytes("OO"))
            ShowProgress(100)
        End Sub

        ''' <summary>Counts an error at Position; gives up after MaxRetries errors in a row with no
        ''' progress past the position of the first of them.</summary>
        Private Sub CountRetry(ByRef Retries As Integer, ByRef ErrorPosition As Long, ByVal Position As Long)
            If Position > ErrorPosition Then
                ErrorPosition = Position
                Retries = 0
            End If
            Retries += 1
            If Retries > MaxRetries Then Throw New IOException("too many errors at byte " & Position)
        End Sub

        ''' <summary>Waits for one of two frame types; returns it, or TimedOut. Cancels throw.</summary>
        Private Function WaitFor(ByVal Wanted1 As ZFrame, ByVal Wanted2 As ZFrame) As Integer
            Do
                Dim Frame As Integer = GetHeader(TimeoutMs)
                If Frame = TimedOut OrElse Frame = Wanted1 OrElse Frame = Wanted2 Then Return Frame
                If Frame = ZFrame.ZCAN OrElse Frame = ZFrame.ZABORT OrElse Frame = ZFrame.ZFERR Then
                    Throw New IOException("the receiver cancelled")
                End If
            Loop
        End Function

#End Region

#Region " Sending "

        Private Sub SendHexHeader(ByVal Frame As ZFrame, ByVal Position As Long)
            Dim Header() As Byte = MakeHeader(Frame, Position)
            Dim Buffer As New List(Of Byte) From {ZPAD, ZPAD, ZDLE, ZHEX}
            Dim Crc As Integer = 0
            For Each b As Byte In Header
                AddHex(Buffer, b)
                Crc = UpdateCrc16(Crc, b)
            Next
            AddHex(Buffer, CByte(Crc >> 8))
            AddHex(Buffer, CByte(Crc And &HFF))
            Buffer.Add(13)
            Buffer.Add(&H8A)
            If Frame <> ZFrame.ZFIN AndAlso Frame <> ZFrame.ZACK Then Buffer.Add(XON)
            WriteRaw(Buffer.ToArray())
        End Sub

        Private Sub SendBinaryHeader(ByVal Frame As ZFrame, ByVal Position As Long)
            Dim Header() As Byte = MakeHeader(Frame, Position)
            Dim Buffer As New List(Of Byte) From {ZPAD, ZDLE, If(UseCrc32, ZBIN32, ZBIN)}
            For Each b As Byte In Header
                AddEscaped(Buffer, b)
            Next
            AddCrc(Buffer, Header, 0, Header.Length, Nothing)
            WriteRaw(Buffer.ToArray())
        End Sub

        ''' <summary>Data bytes, ZDLE and the frame end, then the CRC over data and frame end.</summary>
        Private Sub SendSubpacket(ByVal Data() As Byte, ByVal Offset As Integer, ByVal Count As Integer, ByVal FrameEnd As Byte)
            Dim Buffer As New List(Of Byte)(Count + Count \ 8 + 16)
            For i As Integer = Offset To Offset + Count - 1
                AddEscaped(Buffer, Data(i))
            Next
            Buffer.Add(ZDLE)
            Buffer.Add(FrameEnd)
            AddCrc(Buffer, Data, Offset, Count, FrameEnd)
            If FrameEnd = ZCRCW Then Buffer.Add(XON)
            WriteRaw(Buffer.ToArray())
        End Sub

        ''' <summary>Adds the CRC of the bytes (and of FrameEnd if given), escaped: CRC-32 low byte
        ''' first, or CRC-16 high byte first.</summary>
        Private Sub AddCrc(ByVal Buffer As List(Of Byte), ByVal Data() As Byte, ByVal Offset As Integer, ByVal Count As Integer, ByVal FrameEnd As Byte?)
            If UseCrc32 Then
                Dim Crc As UInteger = &HFFFFFFFFUI
                For i As Integer = Offset To Offset + Count - 1
                    Crc = UpdateCrc32(Crc, Data(i))
                Next
                If FrameEnd.HasValue Then Crc = UpdateCrc32(Crc, FrameEnd.Value)
                Crc = Not Crc
                For i As Integer = 0 To 3
                    AddEscaped(Buffer, CByte((Crc >> (8 * i)) And &HFFUI))
                Next
            Else
                Dim Crc As Integer = 0
                For i As Integer = Offset To Offset + Count - 1
                    Crc = UpdateCrc16(Crc, Data(i))
                Next
                If FrameEnd.HasValue Then Crc = UpdateCrc16(Crc, FrameEnd.Value)
                AddEscaped(Buffer, CByte(Crc >> 8))
                AddEscaped(Buffer, CByte(Crc And &HFF))
            End If
        End Sub

        ''' <summary>Type byte then four bytes, ZP0 (low byte of the position or ZF3) first.</summary>
        Private Shared Function MakeHeader(ByVal Frame As ZFrame, ByVal Position As Long) As Byte()
            Return New Byte() {CByte(Frame), CByte(Position And &HFF), CByte((Position >> 8) And &HFF),
                               CByte((Position >> 16) And &HFF), CByte((Position >> 24) And &HFF)}
        End Function

        Private Shared Sub AddHex(ByVal Buffer As List(Of Byte), ByVal Value As Byte)
            Const Digits As String = "0123456789abcdef"
            Buffer.Add(CByte(AscW(Digits(Value >> 4))))
            Buffer.Add(CByte(AscW(Digits(Value And &HF))))
        End Sub

        ''' <summary>ZDLE escaping: ZDLE, DLE, XON, XOFF (also with bit 7), CR after '@', and every
        ''' control character if the receiver asked for ESCCTL, go out as ZDLE and the byte xor 40h.</summary>
        Private Sub AddEscaped(ByVal Buffer As List(Of Byte), ByVal Value As Byte)
            Dim Escape As Boolean
            Select Case Value
                Case ZDLE, &H10, XON, XOFF, &H90, &H91, &H93
                    Escape = True
                Case 13, &H8D
                    Escape = EscapeControls OrElse (LastSent And &H7F) = &H40      ' '@'
                Case Else
                    Escape = EscapeControls AndAlso (Value And &H60) = 0
            End Select
            If Escape Then
                Buffer.Add(ZDLE)
                Value = Value Xor CByte(&H40)
            End If
            Buffer.Add(Value)
            LastSent = Value
        End Sub

        Private Sub WriteRaw(ByVal Data() As Byte)
            Output.Write(Data, 0, Data.Length)
            Output.Flush()
        End Sub

        Private Shared Function UpdateCrc16(ByVal Crc As Integer, ByVal Value As Byte) As Integer
            Return ((Crc << 8) Xor Crc16Table(((Crc >> 8) Xor Value) And &HFF)) And &HFFFF
        End Function

        Private Shared Function UpdateCrc32(ByVal Crc As UInteger, ByVal Value As Byte) As UInteger
            Return Crc32Table(CInt((Crc Xor Value) And &HFFUI)) Xor (Crc >> 8)
        End Function

#End Region

#Region " Receiving "

        ''' <summary>Runs on its own thread: copies everything the receiver sends into Queue.</summary>
        Private Shared Sub ReadInto(ByVal Input As Stream, ByVal Queue As Queue(Of Integer))
            Dim Buffer(1023) As Byte
            Do
                Dim Count As Integer
                Try
                    Count = Input.Read(Buffer, 0, Buffer.Length)
                Catch ex As TimeoutException
                    Continue Do
                Catch
                    Count = 0
                End Try
                SyncLock Queue
                    If Count <= 0 Then Queue.Enqueue(EndOfInput)
                    For i As Integer = 0 To Count - 1
                        Queue.Enqueue(Buffer(i))
                    Next
                    Monitor.PulseAll(Queue)
                End SyncLock
                If Count <= 0 Then Exit Do
            Loop
        End Sub

        ''' <summary>True if the receiver has started a header (ZPAD or CAN waits in the queue).
        ''' Other bytes, such as the CR LF XON after a hex header, are dropped.</summary>
        Private Function PendingInput() As Boolean
            SyncLock RxQueue
                Do While RxQueue.Count > 0
                    Dim c As Integer = RxQueue.Peek() And &H7F
                    If c = ZPAD OrElse c = ZDLE OrElse RxQueue.Peek() = EndOfInput Then Return True
                    RxQueue.Dequeue()
                Loop
                Return False
            End SyncLock
        End Function

        ''' <summary>Next byte from the receiver, or TimedOut once the deadline has passed.</summary>
        Private Function ReadRaw(ByVal Deadline As DateTime) As Integer
            SyncLock RxQueue
                Do While RxQueue.Count = 0
                    Dim Remaining As Integer = CInt((Deadline - DateTime.UtcNow).TotalMilliseconds)
                    If Remaining <= 0 Then Return TimedOut
                    Monitor.Wait(RxQueue, Remaining)
                Loop
                If RxQueue.Peek() = EndOfInput Then Throw New IOException("the connection to the receiver closed")
                Return RxQueue.Dequeue()
            End SyncLock
        End Function

        ''' <summary>A byte of a binary header with ZDLE escapes undone; XON and XOFF are skipped.</summary>
        Private Function ReadEscaped(ByVal Deadline As DateTime) As Integer
            Do
                Dim c As Integer = ReadRaw(Deadline)
                If c < 0 Then Return c
                If c = XON OrElse c = XOFF OrElse c = &H91 OrElse c = &H93 Then Continue Do
                If c <> ZDLE Then Return c
                c = ReadRaw(Deadline)
                If c < 0 Then Return c
                If c = ZRUB0 Then Return &H7F
                If c = ZRUB1 Then Return &HFF
                If (c And &H60) = &H40 Then Return c Xor &H40
                Return BadHeader
            Loop
        End Function

        Private Function ReadHexByte(ByVal Deadline As DateTime) As Integer
            Dim Value As Integer = 0
            For i As Integer = 1 To 2
                Dim c As Integer = ReadRaw(Deadline)
                If c < 0 Then Return c
                Dim Digit As Integer = "0123456789abcdef".IndexOf(ChrW(c And &H7F))
                If Digit < 0 Then Return BadHeader
                Value = (Value << 4) Or Digit
            Next
            Return Value
        End Function

        ''' <summary>
        ''' Hunts for the next header (hex, binary CRC-16 or binary CRC-32) and checks its CRC.
        ''' Returns the frame type with the four header bytes in RxHeader, BadHeader, or TimedOut.
        ''' Five CANs in a row count as ZCAN.
        ''' </summary>
        Private Function GetHeader(ByVal Timeout As Integer) As Integer
            Dim Deadline As DateTime = DateTime.UtcNow.AddMilliseconds(Timeout)
            Dim Cans As Integer = 0
            Dim SawPad As Boolean = False
            Dim Format As Integer
            Do
                Dim c As Integer = ReadRaw(Deadline)
                If c < 0 Then Return c
                c = c And &H7F
                If c = ZDLE AndAlso SawPad Then
                    Format = ReadRaw(Deadline)
                    If Format < 0 Then Return Format
                    If Format = ZHEX OrElse Format = ZBIN OrElse Format = ZBIN32 Then Exit Do
                    If Format = ZDLE Then Cans = 2 Else Cans = 0
                    SawPad = False
                ElseIf c = ZDLE Then
                    Cans += 1
                    If Cans >= 5 Then Return ZFrame.ZCAN
                Else
                    Cans = 0
                    SawPad = (c = ZPAD)
                End If
            Loop

            Dim Header(4) As Byte
            Dim Count As Integer = If(Format = ZBIN32, 9, 7)      ' five header bytes and the CRC
            Dim Received(Count - 1) As Integer
            For i As Integer = 0 To Count - 1
                Received(i) = If(Format = ZHEX, ReadHexByte(Deadline), ReadEscaped(Deadline))
                If Received(i) < 0 Then Return Received(i)
                If i < 5 Then Header(i) = CByte(Received(i))
            Next
            If Format = ZBIN32 Then
                Dim Crc As UInteger = &HFFFFFFFFUI
                For Each b As Byte In Header
                    Crc = UpdateCrc32(Crc, b)
                Next
                Crc = Not Crc
                For i As Integer = 0 To 3
                    If CUInt(Received(5 + i)) <> ((Crc >> (8 * i)) And &HFFUI) Then Return BadHeader
                Next
            Else
                Dim Crc As Integer = 0
                For Each b As Byte In Header
                    Crc = UpdateCrc16(Crc, b)
                Next
                If Received(5) <> (Crc >> 8) OrElse Received(6) <> (Crc And &HFF) Then Return BadHeader
            End If
            Array.Copy(Header, 1, RxHeader, 0, 4)
            Return Header(0)
        End Function

        ''' <summary>The position of a ZRPOS. Whatever else already came in was sent before the
        ''' receiver sees the resent data, so it is dropped: older ZRPOS copies would rewind again.</summary>
        Private Function ResyncPosition() As Long
            SyncLock RxQueue
                Do While RxQueue.Count > 0 AndAlso RxQueue.Peek() <> EndOfInput
                    RxQueue.Dequeue()
                Loop
            End SyncLock
            Return HeaderPosition()
        End Function

        Private Function HeaderPosition() As Long
            Return CLng(RxHeader(0)) Or (CLng(RxHeader(1)) << 8) Or (CLng(RxHeader(2)) << 16) Or (CLng(RxHeader(3)) << 24)
        End Function

#End Region

#Region " Status "

        Private Sub ShowStatus(ByVal Message As String)
            Dim Target As Label = _MessageOutput
            If Target Is Nothing Then Return
            Try
                If Target.InvokeRequired Then
                    Target.Invoke(New Action(Of String)(AddressOf ShowStatus), Message)
                Else
                    Target.Text = Message
                    Target.Refresh()
                End If
            Catch
                ' A closed form must not stop the transfer.
            End Try
        End Sub

        Private Sub ShowProgress(ByVal Percent As Integer)
            Dim Target As ProgressBar = _ZmodemProgressbar
            If Target Is Nothing OrElse (Percent = LastPercent AndAlso Percent <> 0) Then Return
            Try
                If Target.InvokeRequired Then
                    Target.Invoke(New Action(Of Integer)(AddressOf ShowProgress), Percent)
                Else
                    LastPercent = Percent
                    Target.Value = Target.Minimum + (Target.Maximum - Target.Minimum) * Math.Min(100, Percent) \ 100
                    Target.Refresh()
                End If
            Catch
            End Try
        End Sub

#End Region

    End Class

End Namespace
