' Manages the factory and R&D side of the program, driven by registry values. CheckRAndDModeRegKey
' decides RAndDModeEnabled from a permanent value or, failing that, a one-time value. The
' About-box click and EnableOneTimeRandDMode write that one-time value, and DisbleOneTimeRandDMode
' deletes it. ToggleFactoryModeGraphics and EnableFactoryExtraFeatures show or hide factory-only
' tabs and controls on fclsMain and widen the ranges they allow. GetFactoryPasscode and
' SetFactoryPasscode keep a stored passcode in step with its checkbox, and CheckForEntirelyFFFF
' counts Modbus payloads made up only of FFFF words.
Imports System.IO.Compression
Imports System.Text.Encoding
Imports System.IO.FileStream
Module mFactory

#Region " REGISTRY CONSTANTS AND VARIABLES "

    ''' <summary>
    ''' These constants are the registry value names read and written through GetRegistryValueDWord,
    ''' SetRegistryValue and DeleteRegistryValue.
    ''' </summary>
    Private Const RegRDMode As String = "JonesAndPatelCuttingCod"
    Private Const RegOneTimeRAndDMode As String = "OneTimeRAndDMode"
    Private Const RegFactoryPasscode As String = "AlwaysUsePasscode"
    Friend Const RegWelrivikDebugMode As String = "DebugModeOverWelrivik"
#End Region


#Region " COMPONENT VARIABLES "
#End Region

#Region " RANDOM FACTORY FUNCTIONS "

    Friend AttackingACC As Boolean = False

    ''' <summary>
    ''' RAndDModeEnabled is cleared first, so a missing or unexpected registry value can never leave
    ''' an earlier True in place.
    ''' </summary>
    Friend Sub CheckRAndDModeRegKey()

        RAndDModeEnabled = False

        Dim RValue As Integer = GetRegistryValueDWord(RegRDMode, 2, "")

        ' A value of 0 or 1 decides the mode directly. Any other value, for example 2, falls
        ' through to the one-time value.
        Select Case RValue

            Case 0
                RAndDModeEnabled = False

            Case 1
                RAndDModeEnabled = True

            Case Else
                ' The one-time value is honoured only when none of the three CLI flags is set; for
                ' example, with no site, config or quick-view file and a one-time value of 1, R&D
                ' mode is enabled and OneTimeRAndDMode is set.
                If FoundCLI_SiteFile = False And FoundCLI_ConfigFile = False And FoundCLI_QuickView = False Then
                    Dim OneTimeRAndDModeValue As Integer = GetRegistryValueDWord(RegOneTimeRAndDMode, 0, "")

                    If OneTimeRAndDModeValue = 1 Then
                        RAndDModeEnabled = True
                        OneTimeRAndDMode = True
                    End If

                End If


        End Select

    End Sub

    Friend Sub EnablePowerControlMode()
        MsgBox("This function is not compiled in!")
    End Sub

    Friend Sub DisablePowerControlMode()
        MsgBox("This function is not compiled in!")
    End Sub


    Friend Sub StartMemView()
        'this one enables the memory view in RAndDMOde repeated calls to welrivik will eventually reboot it.
        'need to call both functions in MainTimer so memory map is enabled/disabled
        Dim AllowMemmap As Boolean = True

        ' Welrivik connections get the memory map only when the debug-mode registry value is exactly
        ' 1; every other connection type passes.
        If GetCurrentConnectionType() = enConnectionType.Welrivik Then
            'for welrivik DDMC, we really want to avoid this traffic until needed.
            Dim WelrivikMemOverrideActive = GetRegistryValueDWord(mFactory.RegWelrivikDebugMode, 0, "")
            If WelrivikMemOverrideActive <> 1 Then
                AllowMemmap = False
            End If
        End If

        ' The checkbox is unchecked here so the UI does not show the memory view as active when
        ' the request was refused.
        If Not AllowMemmap Then
            'in this case, don't let us re-enable now.
            fclsMain.cbUseDebugMemory.Checked = False
            msgboxOnNewThread.show("This feature is not avaiable for this connection type.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The active flag is cleared before a single write of &HF00D to &HA003 is queued at the
        ' end of TXBuffer, tagged Write_EnableRandDReadDebug.
        RAndDDebugReadIsActive = False
        TXBuffer.AddWriteRequestToEnd(&HA003, {&HF00D}, enFrom.Write_EnableRandDReadDebug)

    End Sub

    Friend Sub EnableFactoryExtraFeatures()
        With fclsMain

            ' The factory baud list adds more rates than the usual set, and the resync delay below
            ' is widened to 1 to 600 seconds.
            ValidBaudRatesForDirectOrUSB = New Integer() {57600, 115200, 128000, 230400, 9600, 2400, 1200, 4800, 19200, 38400}
            DecimalPlacesInRDMode = GetRegistryValueDWord("DisplayDecimalsForPowerReadings", 2, "")
            .nudDecimalPlacesInRDMode.Value = DecimalPlacesInRDMode
            .nudResyncDelay.Minimum = 1
            .nudResyncDelay.Maximum = 600
            .lblResyncDelayRange.Text = "[1 - 600 s]"
            .chkDoNotLogin.Visible = True
            fclsMain.gbSiteMultiFactory.Visible = True

            GetFactoryPasscode()

            .lblAcSourcePower.Visible = True
            .tbAcSourcePower.Visible = True

            .lblAcSourceReactivePower.Visible = True
            .tbAcSourceReactivePower.Visible = True

            .lblCapacitorLifeConsumedFilter.Visible = True
            .tbCapacitorLifeConsumedFilter.Visible = True

            .lblLoadVoltsHighFrequencyRipple.Visible = True
            .tbLoadVoltsHighFrequencyRipple.Visible = True

            .lblACInverterRmsVolts_Tech.Visible = True
            .tbACInverterRmsVolts_Tech.Visible = True

            .lblCpuLoad.Visible = True
            .tbCpuLoad.Visible = True

            .nudCsipDefaultExportLimitRampRate.Visible = True
            .nudCsipDefaultExportLimit.Visible = True
            .btnCsipDefaultExportLimitRampRate.Visible = True
            .btnCsipDefaultExportLimit.Visible = True
            .lblCsipDefaultExportLimitRampRateNote.Visible = True

            .mnuHelpToggleFactoryModeTabs.Visible = True

        End With
        ' DoNotUseToken becomes True only when the registry value is exactly 1; any other value
        ' gives False.
        DoNotUseToken = GetRegistryValueDWord("DoNotUseToken", 0, "") = 1

    End Sub

    Friend Sub picbAboutProgIcon_Click(form As Form, lblVersion As Label, sender As Object, e As EventArgs)

        ' The modifiers must equal exactly Shift+Ctrl+Alt, so holding any other extra modifier
        ' takes the Else branch. The trailing period in the title is the only visible sign that
        ' the one-time mode was armed.
        If Control.ModifierKeys = (Keys.Shift Or Keys.Control Or Keys.Alt) Then
            form.Text = "About BELRAREX."

            EnableOneTimeRandDMode()
        Else
            form.Text = "About BELRAREX"
            ' Any other click deletes the one-time value and clears DoNotDeleteOneTimeRAndDMode,
            ' undoing what EnableOneTimeRandDMode set.
            DisbleOneTimeRandDMode()

            DoNotDeleteOneTimeRAndDMode = False
        End If
    End Sub

    Friend Sub ToggleFactoryModeGraphics(Visible As Boolean)

        With fclsMain

            ' Layout stays suspended until ResumeLayout at the end, so the many visibility changes
            ' are applied in one pass.
            .SuspendLayout()

            If Visible = True Then

                RAndDModeEnabledButHidden = False
                RAndDModeEnabled = True


                ' Each tab page is added only if it is absent and removed only if it is present,
                ' so repeated toggles never duplicate or fail on a page.
                If fclsMain.tabcontSettings.Contains(fclsMain.tabUnExposedSettings) = False Then
                    fclsMain.tabcontSettings.TabPages.Add(fclsMain.tabUnExposedSettings)
                End If

                If fclsMain.MainTabControl.Contains(fclsMain.tabRAndDOnlyMode) = False Then
                    fclsMain.MainTabControl.TabPages.Add(fclsMain.tabRAndDOnlyMode)
                End If

                If fclsMain.DataViewTabControl.Contains(fclsMain.tabRAndDOnlyData) = False Then
                    fclsMain.DataViewTabControl.TabPages.Add(fclsMain.tabRAndDOnlyData)
                End If

                DecimalPlacesInRDMode = GetRegistryValueDWord("DisplayDecimalsForPowerReadings", 2, "")

            Else

                RAndDModeEnabled = False
                RAndDModeEnabledButHidden = True

                If fclsMain.tabcontSettings.Contains(fclsMain.tabUnExposedSettings) = True Then
                    fclsMain.tabcontSettings.TabPages.Remove(fclsMain.tabUnExposedSettings)
                End If

                If fclsMain.MainTabControl.Contains(fclsMain.tabRAndDOnlyMode) = True Then
                    fclsMain.MainTabControl.TabPages.Remove(fclsMain.tabRAndDOnlyMode)
                End If

                If fclsMain.DataViewTabControl.Contains(fclsMain.tabRAndDOnlyData) = True Then
                    fclsMain.DataViewTabControl.TabPages.Remove(fclsMain.tabRAndDOnlyData)
                End If

                ' When hidden, power readings fall back to 2 decimal places whatever the registry
                ' holds.
                DecimalPlacesInRDMode = 2

            End If

            .lblHighBatteryTempProtectionLimit.Visible = Visible
            .lblHighBatteryTempProtectionLimitRange.Visible = Visible
            .nudHighBatteryTempProtectionLimit.Visible = Visible

            fclsCommunicationsSystemPerformance.lbMessages.Visible = Visible
            fclsCommunicationsSystemPerformance.btnCopy.Visible = Visible
            fclsCommunicationsSystemPerformance.chkAutoScroll.Visible = Visible
            If Visible Then
                fclsCommunicationsSystemPerformance.Size = New System.Drawing.Size(1365, 413)
            Else
                fclsCommunicationsSystemPerformance.Size = New System.Drawing.Size(600, 363)
            End If

            ' These two group boxes follow their own registry values, each shown only when its
            ' value is exactly 1, whatever Visible is.
            Dim EmulatedInductanceRegEntry As Integer = GetRegistryValueDWord("EnableEmulatedInductance", 0, "")
            If EmulatedInductanceRegEntry = 1 Then
                .gbEmulatedInductancePercent.Visible = True
            Else
                .gbEmulatedInductancePercent.Visible = False
            End If

            Dim ActivePowerDisconntectRegEntry As Integer = GetRegistryValueDWord("EnableActivePowerDisconnect", 0, "")
            If ActivePowerDisconntectRegEntry = 1 Then
                .gbActivePowerDisconnect.Visible = True
            Else
                .gbActivePowerDisconnect.Visible = False
            End If

            .mnuHelpToggleFactoryModeTabs.Visible = Visible

            .chkDoNotLogin.Visible = Visible

            ' A settings version below 31 locks the resync delay to 60 seconds in both modes; for
            ' example, version 30 gives a range of 60 to 60.
            If Not InverterConfigurationSettingsVersionNumber >= 31 Then

                .nudResyncDelay.Value = 60
                .nudResyncDelay.Minimum = 60
                .nudResyncDelay.Maximum = 60
                .lblResyncDelayRange.Text = "[60 - 60 s]"

            Else
                If Visible Then
                    .nudResyncDelay.Minimum = 1
                    .nudResyncDelay.Maximum = 600
                    .lblResyncDelayRange.Text = "[1 - 600 s]"
                Else
                    ' The hidden range of 60 to 300 seconds is applied through the SafelySetNud
                    ' helpers rather than direct assignment.
                    SafelySetNudMinimum(.nudResyncDelay, 60)
                    SafelySetNudMaximum(.nudResyncDelay, 300)
                    .lblResyncDelayRange.Text = "[60 - 300 s]"
                End If

            End If

            .chkAutoConnect.Visible = Visible
            .gbSiteMultiFactory.Visible = Visible
            ' Both download menu items are hidden in either mode.
            .mnuDownloadLastWeek.Visible = False
            .mnuDownloadLastMonth.Visible = False

            .lblAcSourcePower.Visible = Visible
            .tbAcSourcePower.Visible = Visible

            .lblAcSourceReactivePower.Visible = Visible
            .tbAcSourceReactivePower.Visible = Visible

            .lblCapacitorLifeConsumedFilter.Visible = Visible
            .tbCapacitorLifeConsumedFilter.Visible = Visible

            .lblLoadVoltsHighFrequencyRipple.Visible = Visible
            .tbLoadVoltsHighFrequencyRipple.Visible = Visible

            .lblACInverterRmsVolts_Tech.Visible = Visible
            .tbACInverterRmsVolts_Tech.Visible = Visible

            .lblCpuLoad.Visible = Visible
            .tbCpuLoad.Visible = Visible

            .ResumeLayout()
        End With

    End Sub

    ''' <summary>
    ''' Writing 1 here is what CheckRAndDModeRegKey picks up through its fall-through branch on a
    ''' later check.
    ''' </summary>
    Friend Sub EnableOneTimeRandDMode()

        SetRegistryValue(RegOneTimeRAndDMode, 1, "")
        SetRegistryValue("DisplayHelpOnStartUp", 1, "")

        DoNotDeleteOneTimeRAndDMode = True

    End Sub


    Friend Sub DisbleOneTimeRandDMode()

        DeleteRegistryValue(RegOneTimeRAndDMode, "")

    End Sub


    Friend Function CheckOneTimeRandDModePassword(ByVal password As String) As Boolean

        ' The input is lowercased first, so the match ignores case.
        If password.ToLower = "showtheunreleasedfeatures" Then Return True
        If password.ToLower = "factory64" Then Return True

        Return False

    End Function


    Friend Sub GetFactoryPasscode()

        Dim RegDwordWithFactoryPasscode As Integer = GetRegistryValueDWord(RegFactoryPasscode, 0, "")

        ' Only a positive stored value loads the passcode; zero or less leaves the checkbox and
        ' value untouched.
        If RegDwordWithFactoryPasscode > 0 Then
            fclsMain.chkFactoryPasscode.Checked = True
            fclsMain.nudFactoryPasscode.Value = RegDwordWithFactoryPasscode
        End If

    End Sub

    ''' <summary>
    ''' The checkbox decides the outcome: when checked the value is stored, and when unchecked the
    ''' value is deleted, so GetFactoryPasscode then finds no passcode.
    ''' </summary>
    Friend Sub SetFactoryPasscode()

        If fclsMain.chkFactoryPasscode.Checked Then
            SetRegistryDWORD(RegFactoryPasscode, CInt(fclsMain.nudFactoryPasscode.Value), "")

        Else
            DeleteRegistryValue(RegFactoryPasscode, "")
        End If

    End Sub

    Friend Sub YapThatFool()

        MsgBox("This function is not compiled in!")

    End Sub


    Friend Sub ResetACC()


        MsgBox("This function is not compiled in!")

    End Sub

    Friend Sub ReturnACCtoZero()

        MsgBox("This function is not compiled in!")

    End Sub

    ''' <summary>
    ''' Checks a Modbus payload array for entirely FFFF (FFFFFFFFFFFFFFFFFFFF), in which case, a message is written if it is
    ''' </summary>
    ''' <param name="ValueArray"></param>
    ''' <remarks></remarks>
    Friend Sub CheckForEntirelyFFFF(ByVal ValueArray() As UInt16, Optional ByVal Source As String = "")

        'check parameters
        If ValueArray Is Nothing Then Exit Sub
        ' Fewer than two words are ignored, because the first two are checked as a quick filter
        ' before the full scan.
        If ValueArray.Length < 2 Then Exit Sub

        'check for this readings being all FFFF
        If ValueArray(0) = &HFFFF And ValueArray(1) = &HFFFF Then

            'lets do a check to see if everything is FFFF, as it would have been good to catch mystery 0s from SIL3 before. Also catches mystery Fs from SIL4 in Operate mode sending 0s back for some reason.
            Dim AllFFFF As Boolean = True
            ' The scan keeps going after a mismatch, but the result is the same: one non-FFFF word
            ' makes AllFFFF False; for example, {FFFF, FFFF, 0001} logs nothing.
            For i As Integer = 0 To ValueArray.Length - 1
                If ValueArray(i) <> &HFFFF Then AllFFFF = False
            Next

            'if this whole reading is FFFF then add it to the messages box and also increment the tbPacketsFF textbox. we are investigating SIL4 sending all 0s when it is not locked to a SIL3
            If AllFFFF = True Then

                Dim msg As String = "DataReceived: Payload is all FFFF"
                If Source <> "" Then msg &= ", Source = " & Source
                fclsCommunicationsSystemPerformance.AddMessage(msg)
                ' The counter is kept as text in tbPacketsFF, so each hit parses it with CInt,
                ' adds 1 and writes it back.
                fclsCommunicationsSystemPerformance.tbPacketsFF.Text = CInt(fclsCommunicationsSystemPerformance.tbPacketsFF.Text) + 1

            End If
        End If
    End Sub

#End Region

End Module
