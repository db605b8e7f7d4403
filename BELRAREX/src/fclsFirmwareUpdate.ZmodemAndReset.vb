' Handles the last steps of a firmware update on the connected inverter: sending a file over
' ZModem, setting or cancelling a scheduled restart, forcing an immediate restart, and showing and
' checking the header of a loaded firmware image. An immediate restart saves the present state of
' charge, clears any pending schedule, stops the keep-alive timer, and sends reset frames over the
' serial port or the network/USB link, depending on the connection type. It then disconnects and
' starts a timer for reconnection. In multi-phase systems the schedule and reset steps move the
' destination unit by unit through mMultiPhase and then return it to the saved gateway or to unit
' 0. Firmware header words are read by index: 8 for object type, 6 for sub type, 2 for version, 7
' for string inverter support, 3 for model, and 4 and 5 for the serial.
Imports System.IO
Imports ZModem
Imports System.Management
Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

#Region " Firmware Update "

    ''' <summary>
    ''' Builds a ZModem sender from the chosen firmware file and opens its serial port at 57600
    ''' baud, with no handshake, on the port selected on the main form. It then hands the sender the
    ''' status label and progress bar to report through and starts the transfer. Each failure shows
    ''' a message box and ends the sequence instead of throwing.
    ''' </summary>
    Private Sub ReflashWithZmodem()

        Dim MyProgram As ZModemSender = Nothing

        lblFirmwareStatus.Text = "Loading DLL"

        Try
            ' If the constructor throws, MyProgram stays Nothing, so the Finally block below does
            ' nothing beyond the message already shown.
            MyProgram = New ZModemSender(FirmwareGlobals.FirmwareFileAndPath)
        Catch ex As Exception
            MsgBox("Could not open firmware file")
        Finally
            ' Finally runs on both paths, so this Nothing check is what keeps a failed file open
            ' from reaching the port setup.
            If MyProgram IsNot Nothing Then
                lblFirmwareStatus.Text = "Setting DLL Port"

                ' The port name is the text of the main form's COM port combo box, so the same
                ' port the session used is reused here.
                MyProgram.mySerial.PortName = fclsMain.cbComPort.Text
                MyProgram.mySerial.BaudRate = 57600
                MyProgram.mySerial.Handshake = Ports.Handshake.None
                Try
                    lblFirmwareStatus.Text = "Opening DLL Port"
                    MyProgram.mySerial.Open()
                Catch ex As Exception
                    MsgBox("Could not open Com Port for ZModem")
                End Try

                ' Checked rather than relying on the Catch, because a failed Open leaves the port
                ' closed and the transfer must not start.
                If MyProgram.mySerial.IsOpen = True Then

                    ' Assigned before Start so the sender has the label and progress bar to write
                    ' to while it runs.
                    MyProgram._MessageOutput = lblFirmwareStatus
                    MyProgram._ZmodemProgressbar = pbFirmwareProgress
                    lblFirmwareStatus.Text = "Executing DLL"
                    MyProgram.Start()

                End If
            End If

        End Try
        If MyProgram IsNot Nothing Then
            MyProgram = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Chooses the action from the button's own caption: the disable text clears the schedule, and
    ''' anything else sets it. On a multi-phase system (more than one listed serial), the write is
    ''' repeated for each unit from the last index down to 0. Any unit the destination cannot be
    ''' switched to is skipped, and the destination is then put back to the gateway ID saved
    ''' beforehand.
    ''' </summary>
    Private Sub btnResetInverterScheduled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetInverterScheduled.Click
        Dim LoopIndex As Integer
        lblFirmwareStatus.Text = "Processing Scheduled Restart ..."

        If btnResetInverterScheduled.Text = DisableResetScheduleText Then
            'Cancel inverter restart
            If mMultiPhase.MultiPhaseListOfSerials IsNot Nothing AndAlso mMultiPhase.MultiPhaseListOfSerials.Length > 1 Then
                ' Saved before the loop because each ChangeDestinationSPProByID call moves the
                ' current destination away from it.
                mMultiPhase.PreviousMultiPhaseBelraRexGatewayID = mMultiPhase.CurrentMultiPhaseBelrarexGatewayID
                For LoopIndex = mMultiPhase.MultiPhaseListOfSerials.Length - 1 To 0 Step -1
                    If mMultiPhase.ChangeDestinationSPProByID(CUShort(LoopIndex), False) = True Then
                        Me.SetResetScheduleOnSingleInverter(False)
                    End If
                Next
                mMultiPhase.ChangeDestinationSPProByID(mMultiPhase.PreviousMultiPhaseBelraRexGatewayID, False)
            Else
                Me.SetResetScheduleOnSingleInverter(False)
            End If
            lblFirmwareStatus.Text = "Scheduled Restart has been cancelled"
            btnResetInverterScheduled.Text = EnableResetScheduleText

        Else
            'Set Inverter to Restart
            If mMultiPhase.MultiPhaseListOfSerials IsNot Nothing AndAlso mMultiPhase.MultiPhaseListOfSerials.Length > 1 Then
                mMultiPhase.PreviousMultiPhaseBelraRexGatewayID = mMultiPhase.CurrentMultiPhaseBelrarexGatewayID
                For LoopIndex = mMultiPhase.MultiPhaseListOfSerials.Length - 1 To 0 Step -1
                    If mMultiPhase.ChangeDestinationSPProByID(CUShort(LoopIndex), False) = True Then
                        Me.SetResetScheduleOnSingleInverter(True)
                    End If
                Next
                mMultiPhase.ChangeDestinationSPProByID(mMultiPhase.PreviousMultiPhaseBelraRexGatewayID, False)
            Else
                Me.SetResetScheduleOnSingleInverter(True)
            End If
            lblFirmwareStatus.Text = "Scheduled Restart has been set"
            ' Outside R&D mode the caption stays on the enable text, so a later click sets the
            ' schedule again rather than cancelling it.
            If mGLOBALS.RAndDModeEnabled = True Then
                btnResetInverterScheduled.Text = DisableResetScheduleText
            End If
            btnClose.Text = "Close"
        End If
    End Sub

    ''' <summary>
    ''' Writes two words at service address 41974 to whichever unit is the current destination: a
    ''' fixed day value, then the time read from the date-time picker. Disabling writes two zeros to
    ''' the same address, so this one call both arms and clears the schedule.
    ''' </summary>
    Private Sub SetResetScheduleOnSingleInverter(ByVal ResetEnabled As Boolean)
        Dim FirmwareResetTimeValue As UInt16
        Dim FirmwareResetDayValue As UInt16 = 45141
        FirmwareResetTimeValue = mConfig.fnGetTimeValue(dtpFirmwareResetTime)

        'Now write the "set schedule enable/disable" to the inverter
        If ResetEnabled = True Then
            mServiceTab.fnWriteServiceSetting(41974, _
                                              New UInt16() {FirmwareResetDayValue, FirmwareResetTimeValue}, _
                                              mGLOBALS.enFrom.Write_FirmwareUpdate_SetResetSchedule)
        Else
            mServiceTab.fnWriteServiceSetting(41974, _
                                              New UInt16() {0, 0}, _
                                              mGLOBALS.enFrom.Write_FirmwareUpdate_SetResetSchedule)
        End If
    End Sub

    Private Sub btnResetInverterNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetInverterNow.Click
        ResetInverterNow(True)
    End Sub

    Private Sub btnResetJustOneNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetJustOneNow.Click
        ResetInverterNow(False)
    End Sub

    ''' <summary>
    ''' Restarts now; ResetEntireMultiPhaseStructure true resets every unit of a multi-phase system,
    ''' and false resets only the connected one. Controls that could start another operation are
    ''' disabled first and are not re-enabled here. The order is: slave units, SoC capture, schedule
    ''' clear, keep-alive stop and drain, reset frames, disconnect, then the restart timer.
    ''' </summary>
    Friend Sub ResetInverterNow(ByVal ResetEntireMultiPhaseStructure As Boolean)
        rbOpenSPPROFlashEmbedded.Enabled = False
        gbStringInverterSupport.Enabled = False

        rbOpenSPPROFlashFile.Enabled = False
        btnOpenSPPROFlashFile.Enabled = False
        btnNext.Enabled = False
        btnPrevious.Enabled = False
        btnIdentify.Enabled = False
        btnProgramSPPRO.Enabled = False
        chkAutoReset.Enabled = False
        btnResetInverterNow.Enabled = False
        btnResetInverterScheduled.Enabled = False

        lblFirmwareStatus.Text = "Sending Restart to SP PRO"
        If mMultiPhase.MultiPhaseListOfSerials Is Nothing = False AndAlso mMultiPhase.MultiPhaseListOfSerials.Length > 1 Then
            If ResetEntireMultiPhaseStructure = True Then
                If mGLOBALS.InverterMemoryMapVersionNumber < 26 Then
                    ' for versions after 2.xx
                    '- on reset ignore zero MPPT states
                    '- do not ignore a failure later on in a session
                    ' for versions before 2.xx
                    '- set all idle_W flags to false to avoid "tipping back" within buck loop at 0 power

                    Dim IsInputZeroPower As UInt16
                    Dim ButtonPressResult As mQuickView.enButtonPress
                    ' The check runs on unit 0. A non-zero value at 41085 gives a 2 kHz beep of
                    ' half a second, then a long press of the output mode button on whichever
                    ' front panel port is being emulated; if neither port matches, no press is
                    ' sent.
                    mMultiPhase.ChangeDestinationSPProByID(0, False)
                    mMultiPhase.MultiPhaseRemoteInverterGetOneValue(41085, IsInputZeroPower) ' address of system_request_shutdown
                    If IsInputZeroPower > 0 Then
                        ' return to Idle
                        lblFirmwareStatus.Text = "Returning system to Idle..."
                        fclsMain.Beep(2000, 500)

                        Select Case mGLOBALS.SP_PROComportWeAreEmulating
                            Case mGLOBALS.PRO_FrontPanelButtonClick.Com1
                                fclsMain.CommunicateButtonPress(41523, mQuickView.enButtonPress.LongPress, mGLOBALS.enFrom.Write_QuickView_OutputModeBtnPushed, mGLOBALS.enFrom.Read_QuickView_OutputModeBtnAcknowledgment, ButtonPressResult)
                            Case mGLOBALS.PRO_FrontPanelButtonClick.Com2
                                fclsMain.CommunicateButtonPress(41526, mQuickView.enButtonPress.LongPress, mGLOBALS.enFrom.Write_QuickView_OutputModeBtnPushed, mGLOBALS.enFrom.Read_QuickView_OutputModeBtnAcknowledgment, ButtonPressResult)
                            Case Else
                        End Select
                    End If
                End If
                ' Visits slaves from the highest index down to 1, because unit 0 is not in the
                ' loop and is reset by the frames sent later. With Spray and Pray checked the
                ' start is forced to 1, so only that unit is visited. Example: four serials give
                ' indices 3, 2, 1.
                Dim StartIndex As Integer
                StartIndex = mMultiPhase.MultiPhaseListOfSerials.Length - 1
                If chkSprayAndPray.Checked Then
                    StartIndex = 1
                End If
                For LoopIndex As Integer = StartIndex To 1 Step -1
                    If mMultiPhase.ChangeDestinationSPProByID(CUShort(LoopIndex), False) = True Then
                        ' Clears each slave's pending schedule so it does not restart a second
                        ' time after this reset.
                        Me.SetResetScheduleOnSingleInverter(False)
                        ' The 2 s pause comes only before unit 1, the last one visited, and only
                        ' when the multi-phase Spray and Pray flag is set.
                        If mMultiPhase.MultiPhaseSprayAndPray = True And LoopIndex = 1 Then
                            If mGLOBALS.RAndDModeEnabled = True Then lblFirmwareStatus.Text = "Waiting 2s for Spray And Pray..."
                            mGLOBALS.WaitAWhile(2000, False)
                        End If
                        ' Below memory map version 26, each slave needs its own reset write. The
                        ' answered flag is cleared before the write is queued, so an earlier reply
                        ' cannot end the wait. DoEvents lets the reply be processed while polling
                        ' every 10 ms until an answer arrives or MultiPhaseBelrarexTimeout passes.
                        If mGLOBALS.InverterMemoryMapVersionNumber < 26 Then
                            mMultiPhase.CurrentMultiPhaseGatewayAnswered = False
                            mGLOBALS.TXBuffer.AddWriteRequestToEnd(41983, New UInt16() {45141}, mGLOBALS.enFrom.Write_MultiPhaseResetInverter)
                            Dim WaitStart As Date = Now
                            Do Until mMultiPhase.CurrentMultiPhaseGatewayAnswered OrElse ((Now - WaitStart).TotalMilliseconds > mMultiPhase.MultiPhaseBelrarexTimeout)
                                Application.DoEvents()
                                System.Threading.Thread.Sleep(10)
                            Loop
                        End If
                    End If
                Next
                ' Returns the destination to unit 0 so the steps below act on the master unit.
                mMultiPhase.ChangeDestinationSPProByID(0, False)
            End If
        End If
        ' SoC is captured only when the current gateway ID is 0.
        If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID = 0 Then
            Me.SetInitialSocToPresentValue()
        End If
        ' Clears the schedule on the current destination as well, since the slave loop did not
        ' cover it.
        Me.SetResetScheduleOnSingleInverter(False)

        ' SCOMMS-141
        '   All we want to do is turn auto refresh off for flash and then wait until the next com port read has timed out so the main TX buffer is empty
        '   Because fclsMain.subDisconnect calls release comms and shut comms down we will rely in part on that to ensure TX buffer has time to empty

        ' turn auto refresh off
        tmrKeepCommsAliveTimer.Enabled = False
        ' wait until no replies have been received
        WaitAWhile(tmrKeepCommsAliveTimer.Interval, False)

        ' Reset the box
        Select Case GetCurrentConnectionType()
            ' Network-type and USB links send through the main form's port wrappers in
            ' ForceEthernetReset. Other links release the main serial comms first, so the form's
            ' own SerialPort_FU can open the same COM port in ForceReset.
            Case enConnectionType.Network, enConnectionType.SelectLive, enConnectionType.Welrivik, enConnectionType.SelectLive2, enConnectionType.SelectLive2UAT
                'TCP/IP is quick, leave delays in there to give a chance
                Me.ForceEthernetReset(ResetEntireMultiPhaseStructure)
            Case enConnectionType.USB
                'USB is quick, leave delays in there to give a chance
                Me.ForceEthernetReset(ResetEntireMultiPhaseStructure)
            Case Else
                ' try a proper shutdown
                fclsMain.subReleaseSerialComms()
                Me.ForceReset(ResetEntireMultiPhaseStructure)
        End Select

        lblFirmwareStatus.Text = "Disconnecting..."

        ' Disconnect comes after the reset frames, because those frames need the link that this
        ' call shuts down.
        fclsMain.subDisConnect(False, False)

        ' Emptied so a later restart does not pick up this session's SoC text.
        FirmwareGlobals.SocValueBeforeResetAsString = ""

        ' Starts from the base wait, then is replaced by the SP PRO install wait and then by the
        ' ACC install wait when those flags are set. If both flags are set, the ACC timespan wins
        ' because it is assigned last.
        TimeToRestart = Now() + TimespanToRestart_SPPROandACC
        If MustWaitToInstallFirmwareForSPPRO = True Then
            TimeToRestart = Now() + TimespanToInstallFirmware_SPPRO
        End If
        If MustWaitToInstallFirmwareForACC = True Then
            TimeToRestart = Now() + TimespanToInstallFirmware_ACC
        End If
        ' Started only after TimeToRestart has its final value.
        tmrRestartTimer.Start()


    End Sub

    Private Sub btnResetAccNow_RD_ONLY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ForceResetAcc()
    End Sub

    ''' <summary>
    ''' Reads the present SoC before a restart so it can be written back as the initial SoC. It is
    ''' skipped when the first shunt is named "Direct SoC Input" or a BMS is known to be attached.
    ''' The raw value starts at UInt16.MaxValue - 1 as a marker; if the marker is still there after
    ''' the read, 21760 is used instead, and the value is then held between 256 and 25574.
    ''' </summary>
    Friend Sub SetInitialSocToPresentValue()
        Dim InitialSoc As UInt16
        FirmwareGlobals.SocValueBeforeResetAsString = ""
        FirmwareGlobals.SocValueBeforeReset = UInt16.MaxValue - 1
        If Not mGLOBALS.Shunt1Name = "Direct SoC Input" _
            And mGLOBALS.InverterBmsIsAttached <> mGLOBALS.TriBool.StateTrue Then
            lblFirmwareStatus.Text = "Requesting Present SoC value"
            Application.DoEvents()
            ' On a failed read the status shows CONNECTION_LOST and nothing is written, so the raw
            ' value keeps the marker.
            If mServiceTab.fnVerifySingleServiceSettingString(41089, mGLOBALS.enFrom.Read_FirmwareUpdate_PresentSoC, FirmwareGlobals.SocValueBeforeResetAsString) = False Then
                lblFirmwareStatus.Text = CONNECTION_LOST
                Exit Sub
            End If
            lblFirmwareStatus.Text = "Preparing SoC for recovery after restart"
            Application.DoEvents()

            If FirmwareGlobals.SocValueBeforeReset = UInt16.MaxValue - 1 Then
                FirmwareGlobals.SocValueBeforeReset = 21760
            End If

            ' Clamping runs before the "Disabled" check, so even a disabled reading leaves a
            ' clamped raw value behind.
            If FirmwareGlobals.SocValueBeforeReset > 25574 Then
                FirmwareGlobals.SocValueBeforeReset = 25574
            End If

            If FirmwareGlobals.SocValueBeforeReset < 256 Then
                FirmwareGlobals.SocValueBeforeReset = 256
            End If

            ' A "Disabled" reading leaves both the form's initial SoC box and the inverter
            ' untouched.
            If FirmwareGlobals.SocValueBeforeResetAsString = "Disabled" Then Exit Sub
            fclsMain.nudInitialSoC.Value = CDec(mDataConvert.fnConvertUnSignedSOCPercentageValueToString(FirmwareGlobals.SocValueBeforeReset, False, 1))
            ' The percentage text is rounded to a whole number by CInt and then held between 1 and
            ' 99 before the write to 49666. Example: "99.6" rounds to 100 and is stored as 99.
            InitialSoc = CUShort(CInt(mDataConvert.fnConvertUnSignedSOCPercentageValueToString(FirmwareGlobals.SocValueBeforeReset, False, 1)))
            If InitialSoc > 99 Then InitialSoc = 99
            If InitialSoc < 1 Then InitialSoc = 1

            'Now write the initialising SoC to the inverter
            mServiceTab.fnWriteServiceSetting(49666, _
                                              New UInt16() {InitialSoc}, _
                mGLOBALS.enFrom.Write_FirmwareUpdate_InitialSoc)
        End If
    End Sub

    ''' <summary>
    ''' Resets over a directly opened serial port using the main form's port name and rate, set to
    ''' 8N1 with DTR on. Each pass drains input, sends a 12-byte reset frame, waits 300 ms, drains
    ''' up to 12 reply bytes, sends the 8-byte ResetMsg, and waits again. The loop stops once
    ''' nothing is waiting after the second wait, or after 10 passes. Any exception is caught and
    ''' ends the method without a message.
    ''' </summary>
    Friend Sub ForceReset(ByVal ResetEntireMultiPhaseStructure As Boolean)
        ' Send this 
        ' 57 65 00 44 (reset (format/Run))n all inverters
        ' 51 00 02 A0 00 00 EB 72 (Reset Acc
        ' or is it the other way round
        Dim i As Integer
        Dim Listening As Boolean = True
        Dim KeepOnTrying As Integer = 10
        Dim ResetMsg(7) As Byte
        ResetMsg = New Byte() {&H51, &H0, &H2, &HA0, &H0, &H0, &HEB, &H72}
        Try
            SerialPort_FU.PortName = fclsMain.cbComPort.Text
            SerialPort_FU.Parity = IO.Ports.Parity.None
            SerialPort_FU.DataBits = 8
            SerialPort_FU.StopBits = IO.Ports.StopBits.One
            ' Val reads the leading number of the rate text; text with no number gives 0, which
            ' the port rejects, sending control to the Catch below.
            SerialPort_FU.BaudRate = CInt(Val(fclsMain.cbComRate.Text))
            SerialPort_FU.DtrEnable = True

            If SerialPort_FU.IsOpen = False Then
                SerialPort_FU.Open()
            End If
            ' Silence after the second frame counts as the unit having gone down, while a pending
            ' reply sends the pair again.
            While Listening And KeepOnTrying > 0
                Dim PurgeNoise As String = ""
                While SerialPort_FU.BytesToRead > 0
                    PurgeNoise &= ChrW(SerialPort_FU.ReadByte)
                End While
                ' The all-inverters frame is used only when the memory map version is 26 or more
                ' and the whole structure is to be reset. Both frames must hold at least the 12
                ' bytes written.
                If InverterMemoryMapVersionNumber >= 26 And ResetEntireMultiPhaseStructure Then
                    SerialPort_FU.Write(ResetAllInvertersMsg, 0, 12)
                Else
                    SerialPort_FU.Write(StandardResetMsg, 0, 12)
                End If
                Application.DoEvents()

                ' The DoEvents calls around each sleep keep the form painting and processing
                ' events while the unit answers.
                System.Threading.Thread.Sleep(300)
                Application.DoEvents()
                i = 0
                While SerialPort_FU.BytesToRead > 0 And i < 12
                    i = i + 1
                    PurgeNoise &= ChrW(SerialPort_FU.ReadByte)
                End While
                SerialPort_FU.Write(ResetMsg, 0, 8)
                Application.DoEvents()

                System.Threading.Thread.Sleep(300)
                Application.DoEvents()
                If SerialPort_FU.BytesToRead = 0 Then Listening = False
                KeepOnTrying -= 1

            End While

            If SerialPort_FU.IsOpen Then
                SerialPort_FU.Close()
            End If

        Catch Ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same two-frame retry as ForceReset, but through the main form's port wrappers on
    ''' channel 0, for network and USB links. The wait after each frame is 500 ms plus
    ''' SatelliteNetworkDelay, capped at 5000 ms: a delay of 300 gives 800 ms, and 6000 gives 5000.
    ''' StopReadingNetwork stays True for the whole loop and is set back to False afterwards.
    ''' </summary>
    Friend Sub ForceEthernetReset(ByVal ResetEntireMultiPhaseStructure As Boolean)
        ' Send this 
        ' 57 65 00 44 (reset (format/Run))n all inverters
        ' 51 00 02 A0 00 00 EB 72 (Reset Acc
        ' or is it the other way round
        Dim i As Integer
        Dim Listening As Boolean = True
        Dim ReceivedByte As Integer
        Dim KeepOnTrying As Integer = 10
        Dim SendNum As Integer = Math.Min(500 + SatelliteNetworkDelay, 5000)
        Dim ResetMsg(7) As Byte
        ResetMsg = New Byte() {&H51, &H0, &H2, &HA0, &H0, &H0, &HEB, &H72}
        StopReadingNetwork = True
        SocketReadData = Nothing

        While Listening And KeepOnTrying > 0
            ' Bytes are read only to discard them, and ReceivedByte is never inspected.
            While fclsMain.SerialPort_BytesToRead(0) > 0
                ReceivedByte = fclsMain.SerialPort_ReadByte(0)
            End While
            ' SocketReadData is emptied before every pass as well as once before the loop.
            SocketReadData = Nothing

            If InverterMemoryMapVersionNumber >= 26 And ResetEntireMultiPhaseStructure Then
                fclsMain.SerialPort_Write(ResetAllInvertersMsg, 0, 12)
            Else
                fclsMain.SerialPort_Write(StandardResetMsg, 0, 12)
            End If
            Application.DoEvents()

            System.Threading.Thread.Sleep(SendNum)
            Application.DoEvents()
            i = 0
            While fclsMain.SerialPort_BytesToRead(0) > 0 And i < 12
                i = i + 1
                ReceivedByte = fclsMain.SerialPort_ReadByte(0)
            End While
            fclsMain.SerialPort_Write(ResetMsg, 0, 8)
            Application.DoEvents()


            System.Threading.Thread.Sleep(SendNum)
            Application.DoEvents()
            ' As in ForceReset, no pending bytes after the second wait ends the retries, with at
            ' most 10 passes.
            If fclsMain.SerialPort_BytesToRead(0) = 0 Then Listening = False
            KeepOnTrying -= 1

        End While

        StopReadingNetwork = False
    End Sub

    ''' <summary>
    ''' Resets only the comms card by sending a 12-byte frame and then an 8-byte frame through the
    ''' main form's port wrappers. It makes at most two passes, with the same capped, delay-aware
    ''' wait as ForceEthernetReset. As in ResetInverterNow, the keep-alive timer is stopped and one
    ''' interval is waited before anything is sent.
    ''' </summary>
    Private Sub ForceResetAcc()
        ' Send this 
        ' 57 00 FF DF 00 00 AA 5C 55 B0 C4 18
        ' 51 00 00 A0 00 00 9D F9 (reset onlyhis unit, got it wrong, s/b 9D 4B
        Dim i As Integer
        Dim Listening As Boolean = True
        Dim ReceivedByte As Integer
        Dim KeepOnTrying As Integer = 2
        Dim SendNum As Integer = Math.Min(500 + SatelliteNetworkDelay, 5000)
        Dim ResetAccMsg(11) As Byte
        Dim ResetAccOnly(7) As Byte
        Dim ThisMessage As New clsMessage

        ResetAccMsg = New Byte() {&H57, &H0, &HFF, &HDF, &H0, &H0, &HAA, &H5C, &H55, &HB0, &HC4, &H18}
        ResetAccOnly = New Byte() {&H51, &H0, &H0, &HA0, &H0, &H0, &H9D, &H4B}

        Me.tmrKeepCommsAliveTimer.Enabled = False
        WaitAWhile(tmrKeepCommsAliveTimer.Interval, False)

        Try
            While Listening And KeepOnTrying > 0


                While fclsMain.SerialPort_BytesToRead(0) > 0
                    ReceivedByte = fclsMain.SerialPort_ReadByte(0)
                End While

                SocketReadData = Nothing
                ' Lengths are taken from the arrays themselves, so these writes send exactly 12
                ' and 8 bytes.
                fclsMain.SerialPort_Write(ResetAccMsg, 0, ResetAccMsg.Length)
                Application.DoEvents()

                System.Threading.Thread.Sleep(SendNum)
                Application.DoEvents()
                i = 0
                While fclsMain.SerialPort_BytesToRead(0) > 0 And i < 12
                    i = i + 1
                    ReceivedByte = fclsMain.SerialPort_ReadByte(0)
                End While
                fclsMain.SerialPort_Write(ResetAccOnly, 0, ResetAccOnly.Length)
                Application.DoEvents()
                System.Threading.Thread.Sleep(SendNum)
                Application.DoEvents()
                If fclsMain.SerialPort_BytesToRead(0) = 0 Then Listening = False
                KeepOnTrying -= 1

            End While

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Blanks every label for the firmware currently on the unit, including the tooltip on its
    ''' version label.
    ''' </summary>
    Private Sub ClearOldFirmwareDetailsFromScreen()
        lblOldVersionInfo.Text = ""
        ToolTip1.SetToolTip(lblOldVersionInfo, "")
        lblOldSisInfo.Text = ""
        lblOldModelInfo.Text = ""
        lblOldUnitSerialInfo.Text = ""
        lblOldControlPCASerialInfo.Text = ""
        lblOldCommsVersionInfo.Text = ""
        lblOldCommsSerialInfo.Text = ""
    End Sub

    ''' <summary>
    ''' Besides blanking the new-image labels, this resets UnifiedSis to 0 and disables the
    ''' programming, navigation and string-inverter controls, so none stays active for a cleared
    ''' image.
    ''' </summary>
    Private Sub ClearNewFirmwareDetailsFromScreen()
        lblVersionInfo.Text = ""
        lblSisInfo.Text = ""
        UnifiedSis = 0
        lblModelInfo.Text = ""
        lblSerialInfo.Text = ""
        lblCommsSerialInfo.Text = ""
        lblCommsVersionInfo.Text = ""
        lblFirmwareFileName.Text = ""
        btnNext.Enabled = False
        btnPrevious.Enabled = False
        btnIdentify.Enabled = False
        btnProgramSPPRO.Enabled = False
        chkAutoReset.Enabled = False
        btnProgramZmodem.Enabled = False

        rbPowador.Enabled = False
        rbABB.Enabled = False
        rbFronius.Enabled = False
        rbSelectSun.Enabled = False
        chkSendToAll.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills the new-firmware labels from a loaded image's header. Object type 0 fills the SP PRO
    ''' labels, 1 fills the comms card labels, and any other type changes no label. Sub types 0 to 4
    ''' decide whether the image is for all units or locked to a model, a serial or both, and any
    ''' other sub type shows "Bad file read".
    ''' </summary>
    Private Sub UpdateNewFirmwareDetailsToScreen(ByVal ThisBinaryAsUShorts() As UInt16)

        Select Case ThisBinaryAsUShorts(8) 'type of object
            Case 0
                ' spro software or firmware
                Select Case ThisBinaryAsUShorts(6) ' sub type
                    Case 0, 1, 2, 3, 4
                        ' spro firmware or complete software, any serial or single serial number targeted
                        lblVersionInfo.Text = mDataConvert.fnConvertSoftwareVersionAndSringInverterSupportValueToString(ThisBinaryAsUShorts(2), ThisBinaryAsUShorts(7))
                        Dim tmpSis As UInt16
                        tmpSis = ThisBinaryAsUShorts(7)
                        ' From SP PRO version 1421 the image's SIS word is not used; the marker
                        ' UInt16.MaxValue - 1 replaces it, and a comms card image at 421 or later
                        ' can set the real value below. Example: version 1420 with SIS word 3
                        ' shows 3, while version 1421 shows the marker's text.
                        If ThisBinaryAsUShorts(2) >= 1421 Then
                            tmpSis = UInt16.MaxValue - 1
                        End If
                        lblSisInfo.Text = mDataConvert.fnConvertStringInverterSupportValueToString(ThisBinaryAsUShorts(2), tmpSis)
                        UnifiedSpproVersion = ThisBinaryAsUShorts(2)
                        UnifiedSis = tmpSis

                    Case Else
                        lblVersionInfo.Text = "Bad file read"
                        lblSisInfo.Text = "Bad file read"
                End Select

                ' now work with the sub types
                Select Case ThisBinaryAsUShorts(6) ' sub type
                    Case 0
                        ' spro firmware or complete software, any serial or single serial number targeted
                        lblModelInfo.Text = "All models"
                        lblSerialInfo.Text = "All serial numbers"
                    Case 1
                        ' ACC firmware apparently, could be complete software that works for ACC
                        lblModelInfo.Text = "All models"
                        lblSerialInfo.Text = "All serial numbers"
                    Case 2
                        ' spro firmware or complete software, any serial or single serial number targeted
                        lblModelInfo.Text = "All models"
                        lblSerialInfo.Text = "Locked to serial number - " & mDataConvert.fnConvert32BitSerialNumberValueToString(ThisBinaryAsUShorts(4), ThisBinaryAsUShorts(5))
                    Case 3
                        ' spro firmware or complete software, any serial or single serial number targeted
                        lblModelInfo.Text = "Locked to - " & mDataConvert.fnConvertInverterModelValueToModelNumberString(ThisBinaryAsUShorts(3), False) & ", " & mDataConvert.fnConvertInverterModelValueToModelDescriptionString(ThisBinaryAsUShorts(3), FirmwareGlobals.CurrentUnitRevisionNumber)
                        lblSerialInfo.Text = "All serial numbers"
                    Case 4
                        ' spro firmware or complete software, any serial or single serial number targeted
                        lblModelInfo.Text = "Locked to - " & mDataConvert.fnConvertInverterModelValueToModelNumberString(ThisBinaryAsUShorts(3), False) & ", " & mDataConvert.fnConvertInverterModelValueToModelDescriptionString(ThisBinaryAsUShorts(3), FirmwareGlobals.CurrentUnitRevisionNumber)
                        lblSerialInfo.Text = "Locked to serial number - " & mDataConvert.fnConvert32BitSerialNumberValueToString(ThisBinaryAsUShorts(4), ThisBinaryAsUShorts(5))
                    Case Else
                        lblModelInfo.Text = "Bad file read"
                        lblSerialInfo.Text = "Bad file read"
                End Select


            Case 1

                ' acc firmware or software
                Select Case ThisBinaryAsUShorts(6) ' sub type
                    Case 0, 1, 2, 3, 4
                        lblCommsVersionInfo.Text = mDataConvert.fnConvertSoftwareVersionNumberValueToString(ThisBinaryAsUShorts(2), 2)
                        If InverterCommsCardAttached = False Then
                            lblCommsVersionInfo.Text &= " (Not Applicable)"
                        End If

                        ' The comms card's SIS word becomes the unified value only when both
                        ' versions pass their thresholds. Loading an SP PRO image at 1421 or later
                        ' afterwards puts the marker back into UnifiedSis.
                        If ThisBinaryAsUShorts(2) >= 421 Then
                            UnifiedAccVersion = ThisBinaryAsUShorts(2)
                            If UnifiedSpproVersion >= 1421 Then
                                UnifiedSis = ThisBinaryAsUShorts(7)
                                lblSisInfo.Text = mDataConvert.fnConvertStringInverterSupportValueToString(UnifiedSpproVersion, UnifiedSis)
                            End If
                        End If
                    Case Else
                        lblCommsVersionInfo.Text = "Bad file read"
                End Select

                Select Case ThisBinaryAsUShorts(6) ' sub type
                    Case 0
                        lblCommsSerialInfo.Text = "All serial numbers"
                    Case 1
                        lblCommsSerialInfo.Text = "All serial numbers"
                    Case 2
                        lblCommsSerialInfo.Text = "Locked to serial number - " & mDataConvert.fnConvert32BitSerialNumberValueToString(ThisBinaryAsUShorts(4), ThisBinaryAsUShorts(5))
                    Case 3
                        lblCommsSerialInfo.Text = "All serial numbers"
                    Case 4
                        lblCommsSerialInfo.Text = "Locked to serial number - " & mDataConvert.fnConvert32BitSerialNumberValueToString(ThisBinaryAsUShorts(4), ThisBinaryAsUShorts(5))
                    Case Else
                        lblCommsSerialInfo.Text = "Bad file read"
                End Select
                ' Appended after the serial text so every sub type, including "Bad file read",
                ' gets the suffix when no comms card is attached.
                If InverterCommsCardAttached = False Then
                    lblCommsSerialInfo.Text &= " (Not Applicable)"
                End If

            Case Else
        End Select
        lblVersionHeading.Enabled = (Not lblVersionInfo.Text Is "")
        lblSisHeading.Enabled = (Not lblSisInfo.Text Is "")
        lblModelHeading.Enabled = (Not lblModelInfo.Text Is "")
        lblSerialHeading.Enabled = (Not lblSerialInfo.Text Is "")
        lblCommsVersionHeading.Enabled = (Not lblCommsVersionInfo.Text Is "")
        lblCommsSerialHeading.Enabled = (Not lblCommsSerialInfo.Text Is "")

        ' With SP PRO at 1421 or later and comms card at 421 or later, support comes from the
        ' images, so the manual group is disabled and its choices cleared. Otherwise the group is
        ' left for the user.
        If UnifiedSpproVersion >= 1421 And UnifiedAccVersion >= 421 Then
            gbStringInverterSupport.Enabled = False
            rbPowador.Checked = False
            rbABB.Checked = False
            rbFronius.Checked = False
            rbSelectSun.Checked = False
        Else
            gbStringInverterSupport.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the image's lock against the connected unit. Sub types 0 and 1 always pass, 2
    ''' compares the 32-bit serial built from words 4 and 5 with the control PCA serial, 3 compares
    ''' word 3 with the model, and 4 needs both to match. On failure ReturnMessage names what
    ''' differed; for example, a sub type 4 image with the right model but another serial gives
    ''' "Serial Numbers do not match!".
    ''' </summary>
    Private Function CheckSerialAndModelMatchFirmware(ByVal NewModel As UInt16, ByVal NewSerial As UInt32, ByVal ThisBinary() As UInt16, ByRef ReturnMessage As String) As Boolean
        Dim EmbeddedModel As UInt16
        Dim EmbeddedSerial As UInt32
        EmbeddedModel = ThisBinary(3)
        EmbeddedSerial = mLowLevelDataManipulation.fnConvert2UShortsInto1Uint(ThisBinary(4), ThisBinary(5))

        Select Case ThisBinary(6)
            Case 0
                ReturnMessage = ""   ' checks pass
                Return True
            Case 1
                ReturnMessage = ""   ' checks pass
                Return True
            Case 2
                If EmbeddedSerial = FirmwareGlobals.CurrentControlPCASerialNumber Then
                    ReturnMessage = ""   ' checks pass
                    Return True
                Else
                    ReturnMessage = "Serial Numbers do not match!"
                    Return False
                End If
            Case 3
                If EmbeddedModel = FirmwareGlobals.CurrentModelNumber Then
                    ReturnMessage = ""
                    Return True
                Else
                    ReturnMessage = "Models do not match!"
                    Return False
                End If
            Case 4
                If EmbeddedModel = FirmwareGlobals.CurrentModelNumber And EmbeddedSerial = FirmwareGlobals.CurrentControlPCASerialNumber Then
                    ReturnMessage = ""
                    Return True
                ElseIf EmbeddedModel <> FirmwareGlobals.CurrentModelNumber And EmbeddedSerial = FirmwareGlobals.CurrentControlPCASerialNumber Then
                    ReturnMessage = "Models do not match!"
                    Return False
                ElseIf EmbeddedModel = FirmwareGlobals.CurrentModelNumber And EmbeddedSerial <> FirmwareGlobals.CurrentControlPCASerialNumber Then
                    ReturnMessage = "Serial Numbers do not match!"
                    Return False
                ElseIf EmbeddedModel <> FirmwareGlobals.CurrentModelNumber And EmbeddedSerial <> FirmwareGlobals.CurrentControlPCASerialNumber Then
                    ReturnMessage = "Model and Serial Numbers do not match!"
                    Return False
                End If
        End Select

    End Function

#End Region

End Class
