Imports System.IO

''' <summary>
''' The main window. The modules reach its controls through the default instance
''' (fclsMain.x); the routines below are the ones those modules call on it.
''' </summary>
Partial Public Class fclsMain

    Friend InverterIsInSync As Boolean
    Friend ConfigWizardHasCompleted As Boolean
    Friend ConfigWizardHasCompletedWithMultiphase As Boolean
    Friend ForceUSBCheck As Boolean
    Friend MigratedFromDirectToSerial As Boolean
    Friend InverterDoesNotSupportConfig As Boolean
    Friend cbShutdownTimeSchedule_Enabled As Boolean
    ''' <summary>Longest wait for a Select.live relay answer, in ms.</summary>
    Friend MaxWaitTimeSelectLive As Integer = 10000
    Friend mruManager As MRUManager
    Friend MyWelrivikEntry As mMyWelrivik.MyWelrivik
    Friend WithEvents SerialPort As New System.IO.Ports.SerialPort
    Friend acismMultiPhaseACISM As New clsACISM_Display(64)

#Region "Splash screen"
    Private SplashHiddenForMessage As Form

    ''' <summary>
    ''' Hides the start-up splash while a message box is up, so the splash does not cover it.
    ''' Safe to call when no splash shows.
    ''' </summary>
    Friend Sub GetRidOfSplashScreen()
        Dim Splash As Form = My.Application.SplashScreen
        If Splash Is Nothing OrElse Splash.IsDisposed OrElse Not Splash.Visible Then Exit Sub
        If Splash.InvokeRequired Then
            Splash.Invoke(New MethodInvoker(AddressOf Splash.Hide))
        Else
            Splash.Hide()
        End If
        SplashHiddenForMessage = Splash
    End Sub

    ''' <summary>
    ''' Shows again only a splash that GetRidOfSplashScreen hid, and not on a minimised start.
    ''' </summary>
    Friend Sub PutBackSplashScreen()
        Dim Splash As Form = SplashHiddenForMessage
        SplashHiddenForMessage = Nothing
        If Splash Is Nothing OrElse Splash.IsDisposed OrElse FoundCLI_Minimise Then Exit Sub
        If Splash.InvokeRequired Then
            Splash.Invoke(New MethodInvoker(AddressOf Splash.Show))
        Else
            Splash.Show()
        End If
    End Sub
#End Region

#Region "Connection"
    ''' <summary>
    ''' Records the link state, shows it in the status bar and hands it to every tab's SetState.
    ''' </summary>
    Friend Sub ChangeConnectionStatus(ByVal NewStatus As enConnectionStatus)
        ConnectionStatus = NewStatus
        Select Case NewStatus
            Case enConnectionStatus.Connecting_InitialisingConnection
                tsslConnectionStatus.Text = statusConnecting
            Case enConnectionStatus.Connecting_ObtainingLinkDelays, enConnectionStatus.Connecting_TestingConnection
                tsslConnectionStatus.Text = statusNegotiating
            Case enConnectionStatus.Connected
                tsslConnectionStatus.Text = statusConnected
            Case enConnectionStatus.Connected_BusyDownloading
                tsslConnectionStatus.Text = statusConnectedBusy
            Case enConnectionStatus.Disconnecting
                tsslConnectionStatus.Text = statusDisconnecting
            Case enConnectionStatus.Disconnected
                tsslConnectionStatus.Text = statusDisconnected
        End Select
        mnuConnect.Text = If(NewStatus = enConnectionStatus.Disconnected, "&Connect", "&Disconnect")
        mnuDownload.Enabled = (NewStatus = enConnectionStatus.Connected)
        mSite.SetState(NewStatus)
        mConfig.SetState(NewStatus)
        mDataDisplay.subSetState(NewStatus)
        mMultiPhase.SetState(NewStatus)
        mQuickView.subSetState(NewStatus)
        mServiceTab.SetState(NewStatus)
    End Sub

    Private KeepAwakeRenewed As DateTime

    ''' <summary>
    ''' Called again and again while a long download or firmware update runs, so that the PC does
    ''' not go idle or to sleep under it. Each call at least 30 s after the last holds a sleep and
    ''' idle inhibitor (systemd-inhibit) for the next minute, so the PC may sleep again a minute
    ''' after the job stops calling. Where there is no such inhibitor, nothing is held.
    ''' </summary>
    Friend Sub KeepComputerAwake()
        If (Now - KeepAwakeRenewed).TotalSeconds < 30 Then Exit Sub
        KeepAwakeRenewed = Now
        Try
            Process.Start(New ProcessStartInfo("systemd-inhibit", "--what=idle:sleep --who=" & SoftwareName & " --why=""Long job in progress"" sleep 60") With {.UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Catch
        End Try
    End Sub

    ''' <summary>Last press word read back from a front-panel button register.</summary>
    Friend ButtonPressAcknowledgment As UInt16
    Private ButtonPressStarted As DateTime
    Private Const LongPressInMs As Integer = 1500
    Private Const ButtonAcknowledgmentTimeoutInMs As Integer = 3000

    ''' <summary>
    ''' Presses an emulated front-panel button: writes the press (short or long) to the button's
    ''' register, then reads the register back until the unit has taken the press (it clears the
    ''' word to Success) or refused it. No answer in time counts as ignored.
    ''' </summary>
    Friend Sub CommunicateButtonPress(ByVal Address As UInt32, ByVal Press As mQuickView.enButtonPress, ByVal WriteFrom As enFrom, ByVal ReadFrom As enFrom, ByRef Result As mQuickView.enButtonPress)
        Result = mQuickView.enButtonPress.PressWasIgnored
        If ConnectionStatus <> enConnectionStatus.Connected Then Exit Sub
        TXBuffer.AddWriteRequestToEnd(Address, CUShort(Press), WriteFrom)
        Dim Started As DateTime = Now
        Do While (Now - Started).TotalMilliseconds < ButtonAcknowledgmentTimeoutInMs
            ButtonPressAcknowledgment = UnknownUShort
            TXBuffer.AddReadRequestToEnd(Address, 0, ReadFrom)
            Do While ButtonPressAcknowledgment = UnknownUShort AndAlso TXBuffer.IsInBuffer(ReadFrom)
                Application.DoEvents()
                Threading.Thread.Sleep(10)
                If ConnectionStatus <> enConnectionStatus.Connected Then Exit Sub
            Loop
            If ButtonPressAcknowledgment = mQuickView.enButtonPress.Success Or ButtonPressAcknowledgment = mQuickView.enButtonPress.PressWasIgnored Then
                Result = CType(ButtonPressAcknowledgment, mQuickView.enButtonPress)
                Exit Sub
            End If
            WaitAWhile(200)
        Loop
    End Sub

    Private Sub picbBUTTON_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picbBUTTON_Generator.MouseDown, picbBUTTON_OutputMode.MouseDown, picbBUTTON_AlarmSilence.MouseDown
        If e.Button = MouseButtons.Left Then ButtonPressStarted = Now
    End Sub

    ''' <summary>
    ''' A click on an emulated button: held for LongPressInMs or more it is a long press. The
    ''' port this link emulates picks the register (port 2's are three words on).
    ''' </summary>
    Private Sub picbBUTTON_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picbBUTTON_Generator.MouseUp, picbBUTTON_OutputMode.MouseUp, picbBUTTON_AlarmSilence.MouseUp
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim Press As mQuickView.enButtonPress = If((Now - ButtonPressStarted).TotalMilliseconds >= LongPressInMs, mQuickView.enButtonPress.LongPress, mQuickView.enButtonPress.ShortPress)
        Dim PortOffset As UInt32 = If(SP_PROComportWeAreEmulating = PRO_FrontPanelButtonClick.Com2, 3UI, 0UI)
        Dim Result As mQuickView.enButtonPress
        If sender Is picbBUTTON_Generator Then
            CommunicateButtonPress(AddGeneratorBtnPressPort1 + PortOffset, Press, enFrom.Write_QuickView_GeneratorBtnPushed, enFrom.Read_QuickView_GeneratorBtnAcknowledgment, Result)
        ElseIf sender Is picbBUTTON_OutputMode Then
            CommunicateButtonPress(AddOutputModeBtnPressPort1 + PortOffset, Press, enFrom.Write_QuickView_OutputModeBtnPushed, enFrom.Read_QuickView_OutputModeBtnAcknowledgment, Result)
        Else
            CommunicateButtonPress(AddAlarmSilenceBtnPressPort1 + PortOffset, Press, enFrom.Write_QuickView_AlarmSilenceBtnPushed, enFrom.Read_QuickView_AlarmSilenceBtnAcknowledgment, Result)
        End If
    End Sub

    ''' <summary>An emulated button shows greyed out while it cannot be pressed.</summary>
    Private Sub picbBUTTON_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles picbBUTTON_Generator.EnabledChanged, picbBUTTON_OutputMode.EnabledChanged, picbBUTTON_AlarmSilence.EnabledChanged
        picbBUTTON_Generator.Image = If(picbBUTTON_Generator.Enabled, bmpGenUp_Btn, bmpGenGreyedOut_Btn)
        picbBUTTON_OutputMode.Image = If(picbBUTTON_OutputMode.Enabled, bmpOutModeUp_Btn, bmpOutModeGreyedOut_Btn)
        picbBUTTON_AlarmSilence.Image = If(picbBUTTON_AlarmSilence.Enabled, bmpAlarmUp_Btn, bmpAlarmGreyedOut_Btn)
    End Sub

    ''' <summary>
    ''' An audible cue; the frequency and length of the Windows beep cannot be set here, so this
    ''' is the system's default sound.
    ''' </summary>
    Friend Sub Beep(ByVal Frequency As Integer, ByVal Duration As Integer)
        System.Media.SystemSounds.Beep.Play()
    End Sub

    ''' <summary>
    ''' Opens the unit's settings for writing, on the splash the caller shows. First the link logs
    ''' in (unless chkDoNotLogin is ticked): the 128-bit hash of the site's user access password
    ''' (DefaultLoginPassword when blank, padded to LoginPasswordSize), one byte a word, goes to
    ''' AddLoginHash and the unit answers at AddLoginStaus, 0 for refused. Then the settings
    ''' passcode goes to AddPassCodeStatus, where the unit answers 0 for refused, or else keeps the
    ''' settings open until 0 is written there. A passcode the unit took is sent again without
    ''' asking for LastPasscodeTimeout (registry RegLastPasscodeTimeout, seconds); otherwise the
    ''' user is asked. A refusal stays on the splash until its Ok, which, like Cancel, closes it and
    ''' sets a busy link back to Connected.
    ''' </summary>
    Friend Function fnAskForAndVerifyPasscode(ByVal Splash As splashShowProgress) As Boolean
        Dim Status As UInt16 = UnknownUShort
        If Not chkDoNotLogin.Checked Then
            Dim Password As String = If(tbUserAccessPassword.Text = "", DefaultLoginPassword, tbUserAccessPassword.Text).PadRight(LoginPasswordSize)
            Dim Hash() As Byte = Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.ASCII.GetBytes(Password))
            If Not WriteArrayToInverterAndWaitForReturn(AddLoginHash, Hash.Select(Function(B) CUShort(B)).ToArray) OrElse Not ReadValuefromInverterAndWaitForReturn(AddLoginStaus, Status) Then Return False
            If Status = 0 Then
                Splash.ReportConfigOrServiceSettingFailure("Login refused", "The site's user access password is not the SP PRO's login password.")
                Return False
            End If
        End If

        LastPasscodeTimeout = TimeSpan.FromSeconds(GetRegistryValueDWord(RegLastPasscodeTimeout, 300, ""))
        Dim AskUser As Boolean = Not PasscodeWasCorrect OrElse Now - LastPasscodeSentTime > LastPasscodeTimeout
        Do
            If AskUser Then
                Splash.OkButtonWasPushed = False
                Splash.CancelButtonWasPushed = False
                Splash.tbPassword.Text = ""
                Splash.AskForPasscode()
                Do Until Splash.OkButtonWasPushed Or Splash.CancelButtonWasPushed Or Not Splash.Visible Or Not (ConnectionStatus = enConnectionStatus.Connected Or ConnectionStatus = enConnectionStatus.Connected_BusyDownloading)
                    Threading.Thread.Sleep(10)
                    Application.DoEvents()
                Loop
                If Not Splash.OkButtonWasPushed Then Return False
                LastPasscodeSentToInverter = Splash.tbPassword.Text
                Splash.ReportConfigOrServiceSettingProgress("Checking the settings passcode", "", 1)
            End If
            Status = UnknownUShort
            If Not WriteArrayToInverterAndWaitForReturn(AddPassCodeStatus, {CUShort(Val(LastPasscodeSentToInverter))}) OrElse Not ReadValuefromInverterAndWaitForReturn(AddPassCodeStatus, Status) Then Return False
            LastPasscodeSentTime = Now
            PasscodeWasCorrect = (Status <> 0)
            If PasscodeWasCorrect Then Return True
            If AskUser Then
                Splash.ReportConfigOrServiceSettingFailure("Incorrect passcode", "The SP PRO refused the settings passcode.")
                Return False
            End If
            AskUser = True
        Loop
    End Function

    ''' <summary>
    ''' Sends the settings on the tabs to the unit (ConfigureInverter) while holding the write
    ''' token. A setting that shows Error stops it. Unless Silent, unsaved changes are first offered
    ''' for saving to the configuration file, and Cancel there sends nothing. AskFirst asks before
    ''' settings that were not read from the unit (ShowWarningOnConfigOfInverter) replace its own.
    ''' </summary>
    Friend Sub SetConfiguration(ByVal AskFirst As Boolean, ByVal Silent As Boolean)
        If Not CheckConfigurationIsOkBeforeSavingToArray() Then Exit Sub
        If Not Silent AndAlso Not fnWouldYouLikToSaveConfigChanges() Then Exit Sub
        If AskFirst And ShowWarningOnConfigOfInverter Then
            If MessageBox.Show("These settings were not read from this SP PRO." & vbCrLf & vbCrLf & "Send them and replace the SP PRO's configuration?", "BELRAREX", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        End If
        If Not fnTakeToken("The configuration was not sent.") Then Exit Sub
        ConfigureInverter()
        fnReturnToken()
    End Sub
#End Region

#Region "Site and configuration"
    ''' <summary>
    ''' Lists every known model in the model combo, keeping the chosen one when asked to.
    ''' </summary>
    Friend Sub LoadInverterModelsToInverterModelCombobox(ByVal KeepSelection As Boolean)
        Dim SelectedModel As String = cbInverterModel.Text
        cbInverterModel.Items.Clear()
        cbInverterModel.Items.AddRange(SP_PRO_ModelNumbers)
        If KeepSelection Then cbInverterModel.Text = SelectedModel
    End Sub

#End Region

#Region "Display"
    ''' <summary>
    ''' Opens the help viewer (a new one if it was closed) at the named section of the manual. In
    ''' R&amp;D mode the section's name is shown too, for the authors of the help.
    ''' </summary>
    Friend Sub DisplayHelpDoc(ByVal NamedDestination As String)
        If objHelpView Is Nothing OrElse objHelpView.IsDisposed Then objHelpView = New fclsPDFHelpViewer
        objHelpView.Show()
        objHelpView.BringToFront()
        objHelpView.DisplayDoc(NamedDestination)
        If RAndDModeEnabled Then fclsDisplayRightClickHelpLinkName.showNamedDestName(NamedDestination)
    End Sub

#End Region

End Class
