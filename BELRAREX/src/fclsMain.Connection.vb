Imports System.IO.Ports

''' <summary>
''' The link to the unit: one engine for every transport. The serial path (Serial, USB through the
''' FTDI device's serial side, Wireless and Modem) uses SerialPort; the Network path (and E-Maxx,
''' at the address its plug-in gives) uses Client; the relay path uses mSelectLive's session.
''' A 10 ms timer on the UI thread polls the link (Mono's SerialPort never raises DataReceived),
''' parses the replies, hands each to the dispatcher, sends the queued requests paced by the
''' unit's receive buffer, resends the lost ones and queues the periodic reads. The wait helpers in
''' mGlobals pump DoEvents, so the timer keeps running while they wait.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>
    ''' Runs on the UI thread every 10 ms while a link is open. Each tick moves received bytes in,
    ''' parses whole frames, sends what the queue allows and, once Connected, runs MainTimerTick.
    ''' </summary>
    Private WithEvents tmrComms As New Timer With {.Interval = 10}
    Private NetworkLink As Client
    ''' <summary>
    ''' Holds received bytes that are not yet parsed. fnPollLink appends to it, while the frame
    ''' parser and SerialPort_ReadByte take bytes from its front. It is emptied whenever a link is
    ''' opened or closed.
    ''' </summary>
    Friend LinkInBuffer As New List(Of Byte)
    ''' <summary>
    ''' Set only after fnOpenLink has opened a transport, and cleared first thing in subCloseLink.
    ''' Both subDisConnect and subSendQueuedRequests check it before writing.
    ''' </summary>
    Private LinkIsOpen As Boolean
    Private ConnectPurpose As enConnectionPurpose
    ''' <summary>
    ''' Guard against nested ticks: handlers that pump DoEvents can fire Tick again before the
    ''' current tick has finished.
    ''' </summary>
    Private CommsTickIsRunning As Boolean
    Private LastPeriodicReads As DateTime
    ''' <summary>
    ''' Set when a start byte is found, not on later bytes. PartialFrameTimeoutInMs therefore limits
    ''' the whole frame, counted from its first byte.
    ''' </summary>
    Private TimeOfLastPartialFrame As DateTime
    Private ConnectProgress As splashShowProgress

    ''' <summary>How long a sent request may wait for its reply before it is sent again.</summary>
    Private Const ReplyTimeoutInMs As Integer = 1500
    ''' <summary>
    ''' Limit for each single read in fnConnectRead. A read that gets no reply within it makes the
    ''' connect fail.
    ''' </summary>
    Private Const ConnectReadTimeoutInMs As Integer = 6000
    Private Const PartialFrameTimeoutInMs As Integer = 1000

#Region "Connect and disconnect"
    ''' <summary>
    ''' Opens the link chosen on the Site tab, learns the unit (interface versions, firmware,
    ''' model, serial and scale factors) and, when it answers, marks the link Connected so the tabs
    ''' come alive.
    ''' </summary>
    Friend Sub subConnectToInverterFromFileMenu(ByVal Purpose As enConnectionPurpose)
        ' Connecting is only allowed from Disconnected, so a second click while connecting or
        ' connected does nothing.
        If ConnectionStatus <> enConnectionStatus.Disconnected Then Exit Sub
        ConnectPurpose = Purpose
        ChangeConnectionStatus(enConnectionStatus.Connecting_InitialisingConnection)
        ConnectProgress = New splashShowProgress With {.Owner = Me}
        ConnectProgress.Show(Me)
        ConnectProgress.ReportConnectProgress("Opening the " & cbConnectionType.Text & " link", True, 0)

        ' An empty string means success. Any other text is the reason shown to the user, so the
        ' unit is learned only after the link opened.
        Dim Failure As String = fnOpenLink()
        If Failure = "" Then
            ChangeConnectionStatus(enConnectionStatus.Connecting_ObtainingLinkDelays)
            ConnectProgress.ReportConnectProgress("Measuring the link", True, 0)
            Failure = fnLearnTheUnit()
        End If

        ' Pushing Cancel also aborts, even when every read succeeded. The link is closed and the
        ' status goes back to Disconnected before the failure is reported.
        If Failure <> "" Or ConnectProgress.CancelButtonWasPushed Then
            subCloseLink()
            ChangeConnectionStatus(enConnectionStatus.Disconnected)
            ' The progress box can already be disposed, so each use after a wait checks it again.
            If Not ConnectProgress.IsDisposed Then
                ConnectProgress.ReportConnectFailure(Failure, True)
                ConnectProgress.WaitForReadingTime(MessageTimeFailure)
                If Not ConnectProgress.IsDisposed Then ConnectProgress.Close()
            End If
            Exit Sub
        End If

        TimeOfConnection = Now
        ChangeConnectionStatus(enConnectionStatus.Connected)
        ConnectProgress.ReportConnectSuccess(SP_PROModelString(), True, MessageTimeSuccess)
        If Not ConnectProgress.IsDisposed Then ConnectProgress.Close()
        ' DateTime.MinValue makes any elapsed-time test against LastPeriodicReads as large as it
        ' can be.
        LastPeriodicReads = DateTime.MinValue
        mServiceTab.CheckTime()
    End Sub

    ''' <summary>The model and serial of the unit, for the connect report.</summary>
    Private Function SP_PROModelString() As String
        Return ActualSP_PROModelShortString & "  Serial " & UnitSerialNumber & "  Firmware " & InverterEmbededSoftwareVersion
    End Function

    ''' <summary>
    ''' Tells the unit this program is leaving, lets the queue run out when asked, then closes the
    ''' link. Quietly skips the progress box.
    ''' </summary>
    Friend Sub subDisConnect(ByVal Quietly As Boolean, ByVal FlushFirst As Boolean)
        ' Nothing to close when already disconnected, so a repeated call is harmless.
        If ConnectionStatus = enConnectionStatus.Disconnected Then Exit Sub
        Dim Progress As splashShowProgress = Nothing
        If Not Quietly Then
            Progress = New splashShowProgress With {.Owner = Me}
            Progress.Show(Me)
            Progress.ReportDisConnectProgress("Closing the " & cbConnectionType.Text & " link", True, 0)
        End If
        If LinkIsOpen Then
            ' When asked, the queued requests may drain first, with 3000 passed as the flush
            ' limit. Whatever is still left is then dropped, so the disconnect notice is the only
            ' request.
            If FlushFirst Then TXBuffer.FlushTxBuffer(3000)
            TXBuffer.Clear()
            ' The unit is told on the address that matches the comm port it reported (2 selects
            ' the Comms2 address, anything else Comms1), with the value 1.
            TXBuffer.AddWriteRequestToEnd(If(SP_PROComportWeAreTalkingTo = 2, AddBelraRexDisconnectingComms2, AddBelraRexDisconnectingComms1), 1US, enFrom.Write_BelraRexDisconecting)
            TXBuffer.FlushTxBuffer(1000)
        End If
        ' The status goes through Disconnecting before the link is closed and then ends at
        ' Disconnected.
        ChangeConnectionStatus(enConnectionStatus.Disconnecting)
        subCloseLink()
        ChangeConnectionStatus(enConnectionStatus.Disconnected)
        If Progress IsNot Nothing Then
            Progress.ReportDisConnectSuccess("", True, MessageTimeSuccess)
            If Not Progress.IsDisposed Then Progress.Close()
        End If
    End Sub

    ''' <summary>Closes the link after the unit went away, without writing to it.</summary>
    Friend Sub subCleanUpSerialDisconnect()
        subCloseLink()
        ' Skips a redundant status change when the link was already marked Disconnected.
        If ConnectionStatus <> enConnectionStatus.Disconnected Then ChangeConnectionStatus(enConnectionStatus.Disconnected)
    End Sub

    ''' <summary>Frees the COM port so another SerialPort can open the same port.</summary>
    Friend Sub subReleaseSerialComms()
        ' The timer stops before the port closes. Otherwise the next tick would find no open link
        ' in fnPollLink and report the link as lost.
        tmrComms.Stop()
        If SerialPort.IsOpen Then SerialPort.Close()
    End Sub

    Friend Sub AutoConnectToInverter()
        If ConnectionStatus = enConnectionStatus.Disconnected Then subConnectToInverterFromFileMenu(enConnectionPurpose.Normal)
    End Sub

    Private Sub mnuConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConnect.Click
        If ConnectionStatus = enConnectionStatus.Disconnected Then
            subConnectToInverterFromFileMenu(enConnectionPurpose.Normal)
        Else
            subDisConnect(False, False)
        End If
    End Sub

    ''' <summary>
    ''' Reads what the program must know about the unit before the tabs may use it. The replies
    ''' fill the globals through the dispatcher. Returns "" or why the unit is not usable.
    ''' </summary>
    Private Function fnLearnTheUnit() As String
        WorstCaseLinkPacketisationDelay = InitialWorstCaseLinkPacketisationDelay
        WorstCaseBitsPerLinkPacket = InitialWorstCaseBitsPerLinkPacket
        ' The first probe is a one-word read. Until it answers, the worst-case packetisation
        ' values stay at the initial ones set just above; after it answers, they are recalculated
        ' from the limiting values.
        If Not fnConnectRead(AddCommPortActive, 1, enFrom.Read_QuantisingEffectsOfLinkDelays) Then Return "The unit did not answer on the " & cbConnectionType.Text & " link."
        WorstCaseLinkPacketisationDelay = CalculateWorstCasePacketisationDelay(LimitingWorstCaseLinkPacketisationDelay)
        WorstCaseBitsPerLinkPacket = CalculateWorstCaseBitsPerLinkPacketFromRxBufferLength(LimitingWorstCaseBitsPerLinkPacket)

        ChangeConnectionStatus(enConnectionStatus.Connecting_TestingConnection)
        ConnectProgress.ReportConnectProgress("Reading the unit's versions", True, 0)
        ' The reads run strictly one after another, each waiting for its reply. A check can
        ' therefore use globals that the previous reply set through the dispatcher, as the version
        ' test on the next line does.
        If Not fnConnectRead(AddConfigurationSettingsVersionNumber, 6, enFrom.Read_InterfaceVersionNumbers) Then Return "The unit stopped answering."
        If InverterConfigurationSettingsVersionNumber = 0 Then Return "The unit reported no interface versions."
        If Not fnConnectRead(AddVersionNumber, 4, enFrom.Read_InverterEmbededSoftwareVersionInfo) Then Return "The unit stopped answering."
        If Not fnConnectRead(AddUnitModelNumber, 5, enFrom.Read_InverterSerialNoAndModel) Then Return "The unit stopped answering."
        If Not fnConnectRead(AddCommonScaleForAcVolts, 6, enFrom.Read_CommonScaleFactors) Then Return "The unit stopped answering."
        If Not fnConnectRead(AddStringInverterSupport, 2, enFrom.Read_InverterSringInverterConfigStatus) Then Return "The unit stopped answering."
        If Not fnConnectRead(AddCommPortActive, 1, enFrom.Read_AllPortsLoggedIn) Then Return "The unit stopped answering."
        If Not fnConnectRead(AddReadDateAndTime, 7, enFrom.Read_ServiceTab_DateTime_For_Checking_The_Clock) Then Return "The unit stopped answering."
        ' The comms-card read is made only when InverterCommsCardAttached is at least 1. Otherwise
        ' it is skipped and the connect still succeeds.
        If InverterCommsCardAttached >= 1 AndAlso Not fnConnectRead(AddCommsCardSerialNumber_LoWord, 5, enFrom.Read_CommsCardHardwareVersionInfo) Then Return "The unit stopped answering."
        subLearnTheMultiPhaseSystem()
        Return ""
    End Function

    ''' <summary>
    ''' One read while connecting, when the wait helpers (which need Connected) cannot be used.
    ''' </summary>
    Private Function fnConnectRead(ByVal Address As UInt32, ByVal Words As Integer, ByVal From As enFrom) As Boolean
        Dim Request As New clsMessage
        ' The word count is passed minus one. That matches the parser, which takes Header(1) + 1
        ' as the number of words (6 words gives 5).
        Request.SetWithCreatedReadRequest(Address, CByte(Words - 1), From)
        TXBuffer.AddRequestToEnd(Request)
        Dim Started As DateTime = Now
        ' The request leaves TXBuffer when subMatchReply matches its reply during a tick, so this
        ' loop ends when the reply arrives. DoEvents keeps the timer running while it waits.
        Do While TXBuffer.IsInBuffer(Request.GetRequest)
            Application.DoEvents()
            Threading.Thread.Sleep(5)
            ' subLinkLost sets Disconnected when the link closes or the resends run out. While
            ' connecting it shows no message box, so the failure is reported here instead.
            If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
            If ConnectProgress IsNot Nothing AndAlso ConnectProgress.CancelButtonWasPushed Then Return False
            If (Now - Started).TotalMilliseconds > ConnectReadTimeoutInMs Then
                ' On timeout the request is taken out of the queue so it is not resent. A reply
                ' that comes later finds no request and is dropped.
                TXBuffer.RemoveRequest(Request.GetRequest)
                Return False
            End If
        Loop
        Return True
    End Function
#End Region

#Region "Transport"
    ''' <summary>Opens the chosen link; returns "" or why it could not be opened.</summary>
    Private Function fnOpenLink() As String
        ' Clears the bytes, queue, parser state and counters left by any earlier session before
        ' the new link is used.
        LinkInBuffer.Clear()
        TXBuffer.Clear()
        TXBuffer.Open = True
        TXBuffer.Required = True
        CurrentCommsRxState = enCommsRxState.LookingForStart
        HeaderCRCFailures = 0 : BodyCRCFailures = 0 : HeaderTimeouts = 0 : BodyTimeouts = 0 : TotalNumberOfRequestsSent = 0
        subResetCommsPerformance()
        ' Cleared so the tick, which exits while StopReadingNetwork is True, does not skip the new
        ' link.
        StopReadingNetwork = False
        Select Case GetCurrentConnectionType()
            Case enConnectionType.Network, enConnectionType.Welrivik
                UseSerial = False
                ' An E-Maxx connection first runs the plug-in's setup. The socket is then built
                ' from the address and port boxes, as for Network.
                If GetCurrentConnectionType() = enConnectionType.Welrivik AndAlso Not MyWelrivikEntry.SetupMyWelrivikConnection() Then Return "The E-Maxx plug-in gave no address for the unit."
                ' Val gives 0 for a port box that holds no number.
                NetworkLink = New Client(tbIPAddress.Text.Trim, CInt(Val(tbIPPort.Text)))
                Dim SocketResult As Integer = NetworkLink.OpenSocket()
                ' A nonzero result is the socket error. NetworkLink is cleared so neither
                ' fnPollLink nor subCloseLink uses the half-made client.
                If SocketResult <> 0 Then
                    NetworkLink = Nothing
                    Return "Could not reach " & tbIPAddress.Text & ":" & tbIPPort.Text & " (socket error " & SocketResult & ")."
                End If
                PacingBaudRate = Ethernet_Approx_BaudRate
            Case enConnectionType.SelectLive, enConnectionType.SelectLive2, enConnectionType.SelectLive2UAT
                UseSerial = False
                Dim RelayFailure As String = fnOpenRelayLink()
                If RelayFailure <> "" Then Return RelayFailure
                PacingBaudRate = Ethernet_Approx_BaudRate
            Case Else
                UseSerial = True
                Try
                    ' Closing first lets the new port name and rate take effect on a port that is
                    ' still open.
                    If SerialPort.IsOpen Then SerialPort.Close()
                    SerialPort.PortName = cbComPort.Text
                    SerialPort.BaudRate = CInt(Val(cbComRate.Text))
                    SerialPort.DataBits = 8
                    SerialPort.Parity = Parity.None
                    SerialPort.StopBits = StopBits.One
                    SerialPort.Handshake = Handshake.None
                    SerialPort.DtrEnable = True
                    SerialPort.Open()
                Catch ex As Exception
                    Return "Could not open " & cbComPort.Text & ": " & ex.Message
                End Try
                ' Pacing follows the rate actually set on the port.
                PacingBaudRate = SerialPort.BaudRate
                ' A modem is dialled over the port just opened. The timer has not started yet, so
                ' fnDialModem is the only reader of the port.
                If GetCurrentConnectionType() = enConnectionType.Modem Then
                    Dim DialResult As String = fnDialModem()
                    If DialResult <> "" Then Return DialResult
                End If
        End Select
        ' Ten bits go on the line for each byte: one start bit, eight data bits and one stop bit,
        ' matching the 8N1 settings above.
        NumberOfBitsPerByte = 10
        LinkIsOpen = True
        ' The engine starts only after a link has opened. Every early Return leaves LinkIsOpen
        ' False and the timer stopped.
        tmrComms.Start()
        Return ""
    End Function

    ''' <summary>
    ''' Sends the modem's init string, then dials the site's number and waits for CONNECT.
    ''' </summary>
    Private Function fnDialModem() As String
        Dim Reply As String = ""
        ' An empty init box falls back to the bare AT command.
        SerialPort.Write(If(tbModemInit.Text.Trim = "", "AT", tbModemInit.Text.Trim) & vbCr)
        Threading.Thread.Sleep(500)
        ' Throws away the reply to the init string, so its text cannot satisfy the CONNECT test.
        If SerialPort.BytesToRead > 0 Then SerialPort.ReadExisting()
        SerialPort.Write("ATDT" & tbModemNumber.Text.Trim & vbCr)
        Dim Started As DateTime = Now
        ' Waits up to 60 s for CONNECT and gives up early on NO CARRIER, BUSY, NO DIALTONE or
        ' ERROR. DoEvents keeps the window responsive during the wait.
        Do While (Now - Started).TotalSeconds < 60
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            If SerialPort.BytesToRead > 0 Then Reply &= SerialPort.ReadExisting()
            If Reply.Contains("CONNECT") Then Return ""
            If Reply.Contains("NO CARRIER") Or Reply.Contains("BUSY") Or Reply.Contains("NO DIALTONE") Or Reply.Contains("ERROR") Then Exit Do
        Loop
        Return "The modem did not connect to " & tbModemNumber.Text & "."
    End Function

    Private Sub subCloseLink()
        ' The timer stops before the transports close, so no tick polls a link that is being torn
        ' down.
        tmrComms.Stop()
        LinkIsOpen = False
        If NetworkLink IsNot Nothing Then
            NetworkLink.CloseSocket()
            NetworkLink = Nothing
        End If
        subCloseRelayLink()
        If SerialPort.IsOpen Then
            Try
                ' A failing close is ignored, so the buffers below are still cleared.
                SerialPort.Close()
            Catch
            End Try
        End If
        TXBuffer.Clear()
        LinkInBuffer.Clear()
    End Sub

    ''' <summary>
    ''' Moves whatever the link has received into LinkInBuffer. Returns False when the link is
    ''' gone (the peer closed the socket or the port failed).
    ''' </summary>
    Private Function fnPollLink() As Boolean
        Try
            If NetworkLink IsNot Nothing Then
                ' Nothing means no data has arrived yet. An empty array is taken as the peer
                ' closing the socket.
                Dim Received() As Byte = NetworkLink.ReadMessage()
                If Received IsNot Nothing Then
                    If Received.Length = 0 Then Return False
                    LinkInBuffer.AddRange(Received)
                End If
            ElseIf SelectLiveSslStream IsNot Nothing Then
                ' At most one transport is in use, tested in the order network, relay, serial.
                LinkInBuffer.AddRange(ReadBytes(SelectLiveSslStream))
            ElseIf SerialPort.IsOpen Then
                Dim Count As Integer = SerialPort.BytesToRead
                If Count > 0 Then
                    Dim Received(Count - 1) As Byte
                    ' Read can return fewer bytes than asked for, so only the bytes actually read
                    ' are kept.
                    Count = SerialPort.Read(Received, 0, Count)
                    LinkInBuffer.AddRange(Received.Take(Count))
                End If
            Else
                Return False
            End If
        Catch
            ' Any exception from the transport counts as a lost link, and the tick then closes it.
            Return False
        End Try
        Return True
    End Function

    Friend Function SerialPort_BytesToRead(ByVal Port As Integer) As Integer
        ' Polls first, so the count includes bytes that were still waiting in the transport.
        fnPollLink()
        Return LinkInBuffer.Count
    End Function

    Friend Function SerialPort_ReadByte(ByVal Port As Integer) As Integer
        ' Returns -1 when nothing can be read, otherwise the front byte, which it removes.
        If LinkInBuffer.Count = 0 AndAlso SerialPort_BytesToRead(Port) = 0 Then Return -1
        Dim Value As Byte = LinkInBuffer(0)
        LinkInBuffer.RemoveAt(0)
        Return Value
    End Function

    ''' <summary>
    ''' Writes to whichever transport is open, and silently does nothing when none is open.
    ''' </summary>
    Friend Sub SerialPort_Write(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)
        If NetworkLink IsNot Nothing Then
            NetworkLink.SendMessage(Buffer, Offset, Count)
        ElseIf SelectLiveSslStream IsNot Nothing Then
            WriteBytes(Buffer, Offset, Count)
        ElseIf SerialPort.IsOpen Then
            SerialPort.Write(Buffer, Offset, Count)
        End If
    End Sub
#End Region

#Region "Engine"
    Private Sub tmrComms_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrComms.Tick
        ' Also skipped while StopReadingNetwork is set, and when a tick is already running further
        ' up the call stack.
        If CommsTickIsRunning Or StopReadingNetwork Then Exit Sub
        CommsTickIsRunning = True
        Try
            If Not fnPollLink() Then
                subLinkLost("The link to the unit was closed.")
                Exit Sub
            End If
            ' Parsing comes before sending: matched replies leave TXBuffer and free room that
            ' subSendQueuedRequests can fill on the same tick.
            subParseReceivedFrames()
            subSendQueuedRequests()
            ' The periodic work runs only when fully Connected, never while connecting or
            ' Connected_BusyDownloading.
            If ConnectionStatus = enConnectionStatus.Connected Then MainTimerTick()
        Finally
            ' The guard is released even on Exit Sub or an exception, or every later tick would be
            ' skipped.
            CommsTickIsRunning = False
        End Try
    End Sub

    Private Sub subLinkLost(ByVal Reason As String)
        subCloseLink()
        If ConnectionStatus <> enConnectionStatus.Disconnected Then
            ' Only a loss after a successful connect shows a message. During connect the failure
            ' reaches the progress box through fnConnectRead.
            Dim WasConnected As Boolean = (ConnectionStatus = enConnectionStatus.Connected Or ConnectionStatus = enConnectionStatus.Connected_BusyDownloading)
            ChangeConnectionStatus(enConnectionStatus.Disconnected)
            If WasConnected Then msgboxOnNewThread.show(Reason & " BELRAREX has disconnected.")
        End If
    End Sub

    ''' <summary>
    ''' Frame parser: LookingForStart drops bytes until a 'Q' or 'W', GetHeader checks the header
    ''' CRC, GetBody waits for the words and the data CRC. A reply is matched to its request by the
    ''' echoed header (reads) or by the whole echo (writes) and then handed to the dispatcher.
    ''' </summary>
    Friend Sub subParseReceivedFrames()
        ' Each case either consumes bytes, moves to the next state or leaves with Exit Do when
        ' more bytes are needed. So the loop parses every complete frame now buffered.
        Do
            Select Case CurrentCommsRxState
                Case enCommsRxState.LookingForStart
                    Dim Dropped As Integer = 0
                    Do While LinkInBuffer.Count > 0 AndAlso LinkInBuffer(0) <> AscW("Q"c) AndAlso LinkInBuffer(0) <> AscW("W"c)
                        LinkInBuffer.RemoveAt(0)
                        Dropped += 1
                    Loop
                    ' Both statements after Then belong to the single-line If, so the misalignment
                    ' time and count are updated only when bytes were dropped.
                    If Dropped > 0 Then TimeOfLastReceivedDataMisAlignment = Now : subCountDataMisAlignment(True)
                    If LinkInBuffer.Count = 0 Then Exit Do
                    CurrentCommsRxState = enCommsRxState.GetHeader
                    TimeOfLastPartialFrame = Now
                    LogPacketStartOrStopTime(enMessageArrival.StartedRecieving, LinkInBuffer.ToArray)
                Case enCommsRxState.GetHeader
                    ' A header is 8 bytes: 6 header bytes followed by their 2-byte CRC.
                    If LinkInBuffer.Count < 8 Then Exit Do
                    Dim Header() As Byte = LinkInBuffer.GetRange(0, 8).ToArray
                    Dim Crc() As Byte = CalculateCRC(Header.Take(6).ToArray)
                    If Crc(0) <> Header(6) Or Crc(1) <> Header(7) Then
                        HeaderCRCFailures += 1
                        ' Only the start byte is dropped before rescanning, so a real frame
                        ' starting inside the bad 8 bytes is still found.
                        LinkInBuffer.RemoveAt(0)
                        CurrentCommsRxState = enCommsRxState.LookingForStart
                    Else
                        HeaderCRCSuccesses += 1
                        ' Example: Header(1) = 5 means 6 data words, so the frame is 8 + 12 + 2 =
                        ' 22 bytes.
                        MessageLength = 8 + (Header(1) + 1) * 2 + 2
                        CurrentCommsRxState = enCommsRxState.GetBody
                    End If
                Case enCommsRxState.GetBody
                    If LinkInBuffer.Count < MessageLength Then Exit Do
                    Dim Frame() As Byte = LinkInBuffer.GetRange(0, MessageLength).ToArray
                    ' The data lies between the 8-byte header and the 2 trailing CRC bytes; 22 -
                    ' 10 = 12 bytes in the example.
                    Dim DataBytes() As Byte = Frame.Skip(8).Take(MessageLength - 10).ToArray
                    Dim Crc() As Byte = CalculateCRC(DataBytes)
                    CurrentCommsRxState = enCommsRxState.LookingForStart
                    If Crc(0) <> Frame(MessageLength - 2) Or Crc(1) <> Frame(MessageLength - 1) Then
                        BodyCRCFailures += 1
                        ' As with a bad header, only one byte is dropped and the search for a
                        ' start byte resumes.
                        LinkInBuffer.RemoveAt(0)
                    Else
                        BodyCRCSuccesses += 1
                        LinkInBuffer.RemoveRange(0, MessageLength)
                        LogPacketStartOrStopTime(enMessageArrival.StoppedRecieving, Frame)
                        TimeOfLastCommsActivity = Now
                        subMatchReply(Frame, DataBytes)
                    End If
            End Select
        Loop
        ' A frame not complete within PartialFrameTimeoutInMs of its start byte is abandoned. The
        ' stall is counted as a header or a body timeout, and one byte is dropped so the scan
        ' moves past that start.
        If CurrentCommsRxState <> enCommsRxState.LookingForStart AndAlso (Now - TimeOfLastPartialFrame).TotalMilliseconds > PartialFrameTimeoutInMs Then
            If CurrentCommsRxState = enCommsRxState.GetHeader Then HeaderTimeouts += 1 Else BodyTimeouts += 1
            subCountDataMisAlignment(False)
            If LinkInBuffer.Count > 0 Then LinkInBuffer.RemoveAt(0)
            CurrentCommsRxState = enCommsRxState.LookingForStart
        End If
    End Sub

    Private Sub subMatchReply(ByVal Frame() As Byte, ByVal DataBytes() As Byte)
        Dim Request As clsMessage
        If Frame(0) = AscW("W"c) Then
            ' A write reply must echo the whole request frame, while a read reply is matched on
            ' its 8-byte header only.
            Request = TXBuffer.RemoveRequest(Frame)
        Else
            Request = TXBuffer.RemoveRequestWithMatchingHeader(Frame.Take(8).ToArray)
        End If
        ' A reply with no request left in the queue is dropped. That happens, for example, for a
        ' second reply to a resent request, or after fnConnectRead removed the request on timeout.
        If Request Is Nothing Then Exit Sub
        Request.setReturnTime(Now)
        Dim Words(DataBytes.Length \ 2 - 1) As UInt16
        For Index As Integer = 0 To Words.Length - 1
            ' Words are little-endian: the bytes 34h then 12h give 1234h.
            Words(Index) = CUShort(DataBytes(2 * Index) + DataBytes(2 * Index + 1) * 256)
        Next
        ' A failing handler loses only its own reply. The tick goes on to send the queue, and the
        ' error is logged only in R&D mode.
        Try
            subDispatchReply(Request, Words)
        Catch ex As Exception
            If RAndDModeEnabled Then fclsCommunicationsSystemPerformance.AddMessage("Reply " & Request.GetFrom.ToString & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the queue in order, keeping no more requests in flight than the unit's receive buffer
    ''' holds (SizeOfInvertersRXBuffer, MaxLengthOfRequestsAllowedInSystem bytes). A request whose
    ''' reply is late is sent again, up to MaxCommAttemptsOnDisconnect times; then the link is
    ''' taken as broken.
    ''' </summary>
    Private Sub subSendQueuedRequests()
        If Not LinkIsOpen Then Exit Sub
        Dim InFlight As Integer = 0
        Dim BytesInFlight As Integer = 0
        ' Walks the queue front to back. Requests already sent always come before new ones in the
        ' totals.
        For Index As Integer = 0 To TXBuffer.GetLength - 1
            Dim Request As clsMessage = TXBuffer.PeekAt(Index)
            If Request Is Nothing Then Exit For
            ' A request with attempts has been sent and now waits for its reply. The late test
            ' adds SatelliteNetworkDelay to the 1500 ms.
            If Request.GetAttempts > 0 Then
                If (Now - Request.getTransmitTime).TotalMilliseconds > ReplyTimeoutInMs + SatelliteNetworkDelay Then
                    ' Once a request has been sent MaxCommAttemptsOnDisconnect times and is late
                    ' again, the whole link is closed rather than sending it once more.
                    If Request.GetAttempts >= MaxCommAttemptsOnDisconnect Then
                        subLinkLost("The unit stopped answering.")
                        Exit Sub
                    End If
                    subCountReSend(Request)
                    subTransmit(Request)
                End If
                ' A request in flight counts toward both limits whether or not it was just resent.
                InFlight += 1
                BytesInFlight += Request.GetResponseLengthInBytes
            ElseIf InFlight < SizeOfInvertersRXBuffer AndAlso BytesInFlight + Request.GetResponseLengthInBytes <= MaxLengthOfRequestsAllowedInSystem Then
                subTransmit(Request)
                InFlight += 1
                BytesInFlight += Request.GetResponseLengthInBytes
            Else
                ' Stops at the first request that does not fit, so smaller requests behind it
                ' never overtake it.
                Exit For
            End If
        Next
    End Sub

    Private Sub subTransmit(ByVal Request As clsMessage)
        Dim Bytes() As Byte = Request.GetRequest
        SerialPort_Write(Bytes, 0, Bytes.Length)
        ' Raising the attempt count marks the request as sent for the next pass, and the logged
        ' time starts its reply timeout.
        Request.setAttempts(Request.GetAttempts + 1)
        Request.LogTransmitTime()
        TotalNumberOfRequestsSent += 1
    End Sub
#End Region

End Class
