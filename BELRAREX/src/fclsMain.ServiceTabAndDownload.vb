''' <summary>
''' The service tab's buttons and the Download menu. Each service button writes the new value
''' beside it through mServiceTab to the units its setting belongs to; the clock is read at connect
''' and on the service tab, and set from the PC or by hand; the Download menu hands the chosen
''' logged data, dates and phases to mRawDataDownload.
''' </summary>
Partial Public Class fclsMain

#Region "Service tab"
    ''' <summary>
    ''' Writes one service setting. The settings of the unit's own hardware go to this unit; those
    ''' the service tab offers only on L1 go to L1; the grid and export settings go to every phase,
    ''' and the AC-coupled control constants to every unit of the array. The export limits and the
    ''' expansion card ask for the passcode first, as mServiceTab's own examples have it (smart card
    ''' enable, self export), and a changed expansion card needs a restart.
    ''' </summary>
    Private Sub btnServiceSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFanType.Click, btnResetFanLife.Click, btnFanControlTestRpm.Click, btnKacoLinkReset.Click, btnSetACInputSafetyMonitorState.Click, btnSetExpansionState.Click, btnSetInitialSoC.Click, btnChangeEqualiseState_InServiceTab.Click, btnSetChargeEfficiencyIndex.Click, btnMpptID.Click, btnResetSchedule.Click, btnExportLimit.Click, btnBatteryPlusKacoSupportLimit.Click, btnCsipDefaultExportLimit.Click, btnCsipDefaultExportLimitRampRate.Click, btnAllowPowerOverride.Click, btnIndependentGridDisconnect.Click, btnAemoRideThrough.Click, btnActivePowerDisconnect.Click, btnSynchOverloadShutdownCountTrips.Click, btnEmulatedInductancePercent.Click, btnActiveAntiIslandingSensitivityPercent.Click, btnAcSolarFilterRisingSync.Click, btnAcSolarFilterFallingSync.Click, btnAcSolarFilterRisingStandalone.Click, btnAcSolarFilterFallingStandalone.Click
        Dim Action As String
        Dim Address As UInt32
        Dim Values() As UInt16
        Dim Target As enServiceSettingTarget = enServiceSettingTarget.ThisInverterOnly
        Dim PasscodeRequired As Boolean = False
        Dim RestartRequired As Boolean = False

        If sender Is btnFanType Then
            Action = "Fan Type" : Address = If(InverterRemoteServiceSettingsVersionNumber >= 12, AddFanType_SS12, AddFanType) : Values = {fnRawValue(nudFanType)}
        ElseIf sender Is btnResetFanLife Then
            Action = "Fan Life Reset" : Address = AddResetFanLife : Values = {1US}
        ElseIf sender Is btnFanControlTestRpm Then
            Action = "Fan Test Speed" : Address = AddFanControlTestTargetRpm : Values = {fnRawValue(nudFanControlTestRpm)}
        ElseIf sender Is btnKacoLinkReset Then
            Action = "AC Coupled Link Counters Reset" : Address = AddResetKacoCountersAcc : Values = {1US}
        ElseIf sender Is btnSetACInputSafetyMonitorState Then
            Action = "AC Input Disconnection Monitor" : Address = AddACInputDisconnectionMonitor : Values = {CUShort(cbACInputDisconnection.SelectedIndex)}
        ElseIf sender Is btnSetExpansionState Then
            Action = "Expansion Card" : Address = AddExpansionCardEnabled : Values = {CUShort(cbNewExpansionCardEnabled.SelectedIndex)}
            PasscodeRequired = True : RestartRequired = True
        ElseIf sender Is btnSetInitialSoC Then
            ' Whole percent, as the firmware update writes it after a restart.
            Action = "Initial SoC" : Address = AddInitialSoC : Values = {CUShort(Math.Round(nudInitialSoC.Value))} : Target = enServiceSettingTarget.L1_Only
        ElseIf sender Is btnChangeEqualiseState_InServiceTab Then
            Action = "Equalise State" : Address = AddChangeEqualiseStateFlag : Values = {1US} : Target = enServiceSettingTarget.L1_Only
        ElseIf sender Is btnSetChargeEfficiencyIndex Then
            Action = "Charge Efficiency Index" : Address = AddEfficiencyIndex : Values = {fnRawValue(nudChargeEfficiencySS)} : Target = enServiceSettingTarget.L1_Only
        ElseIf sender Is btnMpptID Then
            Action = "MPPT ID" : Address = AddMpptNumber : Values = {fnRawValue(nudMpptID)} : Target = enServiceSettingTarget.L1_Only
        ElseIf sender Is btnResetSchedule Then
            ' Enabled, then the time of day in minutes, as the settings tabs keep times.
            Action = "Reset Schedule" : Address = AddEnableScheduledReset : Values = {1US, CUShort(dtpResetSchedule.Value.Hour * 60 + dtpResetSchedule.Value.Minute)} : Target = enServiceSettingTarget.AllPhases
        ElseIf sender Is btnExportLimit Then
            Action = "Export Limit" : Address = AddInstallerSetExportLimit : Values = {fnRawValue(nudExportLimit)} : Target = enServiceSettingTarget.AllPhases : PasscodeRequired = True
        ElseIf sender Is btnBatteryPlusKacoSupportLimit Then
            Action = "Battery Plus AC Coupled Support Limit" : Address = AddBatteryPlusKacoSupportLimit : Values = {fnRawValue(nudBatteryPlusKacoSupportLimit)} : Target = enServiceSettingTarget.AllPhases : PasscodeRequired = True
        ElseIf sender Is btnCsipDefaultExportLimit Then
            Action = "Default Export Limit" : Address = AddDefaultExportLimit : Values = {fnRawValue(nudCsipDefaultExportLimit)} : Target = enServiceSettingTarget.AllPhases : PasscodeRequired = True
        ElseIf sender Is btnCsipDefaultExportLimitRampRate Then
            Action = "Default Export Limit Ramp Rate" : Address = AddDefaultExportLimitRampRate : Values = {fnRawValue(nudCsipDefaultExportLimitRampRate)} : Target = enServiceSettingTarget.AllPhases : PasscodeRequired = True
        ElseIf sender Is btnAllowPowerOverride Then
            Action = "Allow Power Override" : Address = AddAllowPowerOverride : Values = {CUShort(cbAllowPowerOverride.SelectedIndex)} : Target = enServiceSettingTarget.AllPhases
        ElseIf sender Is btnIndependentGridDisconnect Then
            ' The choices stand in code order: Disabled, Enabled, Enabled by Backup Select.
            Action = NameOfIndependentGridSync : Address = AddIndependentGridDisconnect : Values = {CUShort(cbIndependentGridDisconnect.SelectedIndex)} : Target = enServiceSettingTarget.AllPhases
        ElseIf sender Is btnAemoRideThrough Then
            Action = "AEMO Ride Through" : Address = AddAemoRideThrough : Values = {CUShort(cbAemoRideThrough.SelectedIndex)} : Target = enServiceSettingTarget.AllPhases
        ElseIf sender Is btnActivePowerDisconnect Then
            Action = "Active Power Disconnect" : Address = AddActivePowerDisconnect : Values = {fnRawValue(nudActivePowerDisconnect)} : Target = enServiceSettingTarget.AllPhases
        ElseIf sender Is btnSynchOverloadShutdownCountTrips Then
            ' Normal, Poor, Unmonitored: the top of each band that
            ' ReturnSynchOverloadShutdownCountTripDisplayString reads back.
            Dim Trips() As UInt16 = {50, 100, 500}
            Action = "Synch Overload Shutdown Count" : Address = AddSynchOverloadShutdownCountTrips : Values = {Trips(Math.Max(0, cbSynchOverloadShutdownCountTrips.SelectedIndex))} : Target = enServiceSettingTarget.AllPhases
        ElseIf sender Is btnEmulatedInductancePercent Then
            Action = "Emulated Inductance" : Address = AddEmulatedInductanceRatio : Values = {fnRawValue(nudEmulatedInductancePercent)} : Target = enServiceSettingTarget.EntireArray
        ElseIf sender Is btnActiveAntiIslandingSensitivityPercent Then
            Action = "Active Anti-Islanding Sensitivity" : Address = AddActiveAntiIslandingSensitivityPercent : Values = {fnRawValue(nudActiveAntiIslandingSensitivityPercent)} : Target = enServiceSettingTarget.EntireArray
        ElseIf sender Is btnAcSolarFilterRisingSync Then
            Action = "AC Solar Filter Rising (Sync)" : Address = AddAcSolarFilterRisingSync : Values = {fnRawValue(nudAcSolarFilterRisingSync)} : Target = enServiceSettingTarget.EntireArray
        ElseIf sender Is btnAcSolarFilterFallingSync Then
            Action = "AC Solar Filter Falling (Sync)" : Address = AddAcSolarFilterFallingSync : Values = {fnRawValue(nudAcSolarFilterFallingSync)} : Target = enServiceSettingTarget.EntireArray
        ElseIf sender Is btnAcSolarFilterRisingStandalone Then
            Action = "AC Solar Filter Rising (Standalone)" : Address = AddAcSolarFilterRisingStandalone : Values = {fnRawValue(nudAcSolarFilterRisingStandalone)} : Target = enServiceSettingTarget.EntireArray
        Else
            Action = "AC Solar Filter Falling (Standalone)" : Address = AddAcSolarFilterFallingStandalone : Values = {fnRawValue(nudAcSolarFilterFallingStandalone)} : Target = enServiceSettingTarget.EntireArray
        End If

        mServiceTab.subSetServiceSetting(PasscodeRequired, Target, Action, Address, Values, RestartRequired)
    End Sub

    ''' <summary>The word a value box stands for: its value with the decimals it shows, 1.25 at two places is 125.</summary>
    Private Function fnRawValue(ByVal Box As NumericUpDown) As UInt16
        Return CUShort(Box.Value * CDec(10 ^ Box.DecimalPlaces))
    End Function

    ''' <summary>A new passcode is written only when both boxes hold the same number.</summary>
    Private Sub btnSetPasscode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetPasscode.Click
        Dim NewPasscode As UInt16
        If tbNewPasscode.Text <> tbNewPasscodeReTyped.Text Or Not UInt16.TryParse(tbNewPasscode.Text, NewPasscode) Then
            MessageBox.Show("Type the same new passcode, a number from 0 to 65535, in both boxes.", SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        mServiceTab.subSetServiceSetting(True, enServiceSettingTarget.L1_Only, "Passcode", AddPassword, {NewPasscode})
    End Sub

    Private Sub btnZeroShunt_InServiceTab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZeroShunt1_InServiceTab.Click, btnZeroShunt2_InServiceTab.Click
        If sender Is btnZeroShunt1_InServiceTab Then
            mServiceTab.subZeroShuntServiceSetting(False, "Zeroing shunt 1", "Shunt 1 zeroed", AddResetShunt1, AddShunt1Amps)
        Else
            mServiceTab.subZeroShuntServiceSetting(False, "Zeroing shunt 2", "Shunt 2 zeroed", AddResetShunt2, AddShunt2Amps)
        End If
    End Sub

    Private Sub btnACInputSafetyMonitorGetState_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnACInputSafetyMonitorGetState.Click
        Dim State As UInt16 = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddACInputSafetyMonitorStatus, State) Then tbStateOfACInputSafetyMonitorSwitch.Text = ReturnEnabledSlashDisabledDisplayString(State)
    End Sub

    ''' <summary>Sets the unit's clock to the PC's time plus the offset chosen, or to the date and time entered.</summary>
    Private Sub btnSetInverterTime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetInverterTime.Click
        If rbManualTime.Checked Then
            mServiceTab.SetInverterTime(dtpInverterDate.Value.Date + dtpInverterTime.Value.TimeOfDay)
        Else
            Dim Offset As TimeSpan
            TimeSpan.TryParse(cbOffset.Text, Offset)
            mServiceTab.SetInverterTime(Now + Offset)
        End If
    End Sub

    ''' <summary>The offset or the date and time boxes open with the way of setting the clock chosen.</summary>
    Private Sub rbTime_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbComputerTime.CheckedChanged, rbManualTime.CheckedChanged
        If ConnectionStatus = enConnectionStatus.Connected Then mServiceTab.SetState(ConnectionStatus)
    End Sub

    ''' <summary>Automatic clock setting, turned back on, checks the clock at once.</summary>
    Private Sub cbDisableAutoTimeSetting_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbDisableAutoTimeSetting.CheckedChanged
        If Not cbDisableAutoTimeSetting.Checked Then mServiceTab.CheckTime()
    End Sub

    ''' <summary>
    ''' The unit's clock from its seven words (AddReadDateAndTime), each a BCD byte in the low byte:
    ''' seconds, minutes, hours, day of week, day, century bit 7 with the month, year in the century.
    ''' </summary>
    Friend Function fnClockWordsToDate(ByVal W() As UInt16) As Date
        Dim Bcd As Func(Of Integer, Integer) = Function(Index) ((W(Index) >> 4) And &HF) * 10 + (W(Index) And &HF)
        Return New Date(2000 + ((W(5) >> 7) And 1) * 100 + Bcd(6), ((W(5) >> 4) And 1) * 10 + (W(5) And &HF), Bcd(4), Bcd(2), Bcd(1), Bcd(0))
    End Function
#End Region

#Region "Logged-data download"
    ''' <summary>
    ''' The data sets, dates and phases chosen in diaCustomDownloadConfig; a date range runs from
    ''' the start of its first day to the end of its last.
    ''' </summary>
    Private Sub mnuDownloadCustom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDownloadCustom.Click
        Dim Choice As New diaCustomDownloadConfig
        If Choice.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Dim StartDate As Date = Date.MinValue
        Dim EndDate As Date = Date.MinValue
        If Choice.rbDateSelect.Checked Then
            StartDate = Choice.dtpStartDate.Value.Date
            EndDate = Choice.dtpEndDate.Value.Date.AddDays(1).AddSeconds(-1)
        End If
        mRawDataDownload.subDownloadRawDataOfType(Me, Choice.DownloadType, StartDate, EndDate, CType(Choice.GetDownloadPhasesFromGUI, mRawDataDownload.enDownloadPhase), Choice.chkIncludeSlaves.Checked)
    End Sub

    ''' <summary>Every data set of every phase and its workers, for the week or month up to the unit's clock.</summary>
    Private Sub mnuDownloadLastWeekOrMonth_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDownloadLastWeek.Click, mnuDownloadLastMonth.Click
        Dim StartDate As Date = If(sender Is mnuDownloadLastWeek, InverterTime.AddDays(-7), InverterTime.AddMonths(-1))
        mRawDataDownload.subDownloadRawDataOfType(Me, mRawDataDownload.enDownloadType.All, StartDate, InverterTime, mRawDataDownload.enDownloadPhase.All, MultiPhase_SlavesInUse)
    End Sub
#End Region

End Class
