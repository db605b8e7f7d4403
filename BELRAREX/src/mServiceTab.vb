''' <summary>
''' Drives the service tab of the main form fclsMain and the traffic behind it. SetState enables,
''' disables and blanks the tab's controls from a state byte and the unit's firmware version
''' numbers. The other routines queue read and write requests on TXBuffer and wait for them: they
''' add a clsMessage, then poll TXBuffer.IsInBuffer with short sleeps and Application.DoEvents on
''' the calling thread until the request has left the buffer, and they stop early when
''' ConnectionStatus shows the connection is unusable. In a multi-phase structure the target unit is
''' switched by ID or serial, and PreviousMultiPhaseBelraRexGatewayID is used to reselect the user's
''' unit afterwards. Results come back through shared state such as FirmwareBackupServiceSettings,
''' ValueUsedForZeroingShunt and OneOrMoreServiceSettingWasOutOfRange.
''' </summary>
Module mServiceTab

    ''' <summary>
    ''' This is the date on which the next InstallerOnlySS code expires
    ''' </summary>
    ''' <remarks>This date is updated as SoC code expires and the EnableOrDisableSingleSetting(...) function is called again</remarks>
    Friend InstallerOnlySsExpiryDate As Date

    ''' <summary>
    ''' First of two code strings 142857
    ''' </summary>
    ''' <remarks>This fixed code (along with it partner code 142857999 enables a 5 minute timer that allows installer only ss code to be entered and edited</remarks>
    Friend Const InstallerOnlySS_Code As String = "142857"

    ''' <summary>
    ''' Second of two code strings 142857999
    ''' </summary>
    ''' <remarks>This fixed code (along with it partner code 142857 enables a 5 minute timer that allows installer only ss code to be entered and edited</remarks>
    Friend Const InstallerOnlySS_Code2 As String = "142857999"

    ''' <summary>
    ''' This is the File ID we put before the date the file was saved as (BelrarexID_ServiceSettings_2013-09-01_1234.csv)
    ''' </summary>
    Friend Const ServiceSettingsFileID As String = "_ServiceSettings_"

    ''' <summary>
    ''' This is the File extension that we save ServiceSettings files with (BelrarexID_ServiceSettings_2013-09-01_1234.CSV)
    ''' </summary>
    Friend Const ServiceSettingsFileIDExtension As String = "CSV"

    ''' <summary>
    ''' Label text chosen by SetNameOfIndependentGridDisconnect. Service settings versions 7 to 10
    ''' get one wording and every other version gets the other. The same text is also copied into
    ''' the group box caption, so whatever this holds is what the user last saw on the tab.
    ''' </summary>
    Friend NameOfIndependentGridSync As String

    Friend InverterRunHoursForInstallerOnlyServiceSettings As Single = 4

    Friend InstallerOnlySS_Enabled As Boolean = False

    Friend InstallerOnlySS2_Enabled As Boolean = False

#Region "Show L1ordy settings"

    ''' <summary>
    ''' Decides whether settings that only make sense on the L1 unit may be edited. It returns True
    ''' for a single-unit structure or when the selected unit has gateway ID 0. For example,
    ''' structure 2 with gateway ID 1 selected gives False, so SetState greys out time, SoC,
    ''' password, passcode and the other L1-only inputs.
    ''' </summary>
    Public Function showL1OnlySettings() As Boolean

        ' A structure value of 0 means there is no multi-phase arrangement, so the one connected
        ' unit is treated as L1 whatever its gateway ID.
        If ActualSP_PROMultiPhaseStructure = 0 Then Return True

        ' Gateway ID 0 is the L1 unit here, matching the ChangeDestinationSPProByID(0, ...) calls
        ' used elsewhere in this module to select L1.
        Return CurrentMultiPhaseBelrarexGatewayID = 0

    End Function

#End Region

#Region "setState"

    ''' <summary>
    ''' 'Set State
    ''' </summary>
    Public Sub SetState(ByVal state As Byte)

        ' State 3 enables controls according to version numbers and the selected phase. State 6
        ' and state 4 disable the inputs and blank the readings, and state 4 also drops pending
        ' service-tab reads from TXBuffer. Any other state value only runs the tooltip block
        ' below.
        With fclsMain

            ' This tooltip block runs for every state value. The L1-only explanation appears only
            ' in state 3 on a non-L1 unit; any other state, or state 3 on L1, clears those six
            ' tooltips. Version checks further down can then overwrite some of them with a
            ' firmware message, because a later SetToolTip on the same control replaces the
            ' earlier text.
            If state = 3 And Not showL1OnlySettings() Then
                'if on other than L1 in Multiphase structure, explain why the L1 only settings are disabled
                .ToolTip1.SetToolTip(.gbSetDateTime, "This feature is only available when L1 phase is selected")
                .ToolTip1.SetToolTip(.gbResetSoC, "This feature is only available when L1 phase is selected")
                .ToolTip1.SetToolTip(.gbUserPassword, "This feature is only available when L1 phase is selected")
                .ToolTip1.SetToolTip(.gbSettingsPasscode, "This feature is only available when L1 phase is selected")
                .ToolTip1.SetToolTip(.gbEqualiseRequest, "This feature is only available when L1 phase is selected")
                .ToolTip1.SetToolTip(.gbChargeEfficiencyIndexSS, "This feature is only available when L1 phase is selected")
            Else
                .ToolTip1.SetToolTip(.gbSetDateTime, "")
                .ToolTip1.SetToolTip(.gbResetSoC, "")
                .ToolTip1.SetToolTip(.gbUserPassword, "")
                .ToolTip1.SetToolTip(.gbSettingsPasscode, "")
                .ToolTip1.SetToolTip(.gbEqualiseRequest, "")
                .ToolTip1.SetToolTip(.gbChargeEfficiencyIndexSS, "")
            End If

            If state = 3 Then

                'Fan Types
                'only allow Analogue ("0") Fan Type for SP Pro's before D01.06. It applies to single phase and Multi Phase
                If InverterRemoteServiceSettingsVersionNumber >= 12 Then
                    ' Remote service settings version 12 or later allows fan type 0 or 1. The
                    ' label and the numeric maximum are changed together so the displayed range
                    ' always matches what can be entered.
                    .lblFanTypeNewRange.Text = "[0 - 1]"
                    SafelySetNudMaximum(.nudFanType, 1)
                Else
                    .lblFanTypeNewRange.Text = "[0 - 0]"
                    ' On older firmware the maximum is lowered to 0, so only 0 can be chosen.
                    SafelySetNudMaximum(.nudFanType, 0)
                End If

                ' Both time-source radio buttons can only be switched on L1; on other phases they
                ' stay visible but cannot be clicked.
                .rbComputerTime.Enabled = showL1OnlySettings()
                .rbManualTime.Enabled = showL1OnlySettings()

                ' The checked radio button picks which inputs are live: computer time uses the
                ' offset combo, and manual time uses the date and time pickers. The labels stay
                ' enabled on every phase, while the inputs also depend on showL1OnlySettings. If
                ' neither button is checked, this block changes nothing and the controls keep
                ' their previous state.
                If .rbComputerTime.Checked = True Then
                    .lblOffset.Enabled = True
                    .lblOffsetRange.Enabled = True
                    .cbOffset.Enabled = showL1OnlySettings()

                    .lblInverterDate.Enabled = False
                    .lblInverterDateRange.Enabled = False
                    .dtpInverterDate.Enabled = False
                    .lblInverterTime.Enabled = False
                    .lblInverterTimeRange.Enabled = False
                    .dtpInverterTime.Enabled = False

                ElseIf .rbManualTime.Checked = True Then
                    .lblOffset.Enabled = False
                    .lblOffsetRange.Enabled = False
                    .cbOffset.Enabled = False

                    .lblInverterDate.Enabled = True
                    .lblInverterDateRange.Enabled = True
                    .dtpInverterDate.Enabled = showL1OnlySettings()
                    .lblInverterTime.Enabled = True
                    .lblInverterTimeRange.Enabled = True
                    .dtpInverterTime.Enabled = showL1OnlySettings()
                End If
                ' The Set Time button depends only on the phase, not on which time source is
                ' chosen.
                .btnSetInverterTime.Enabled = showL1OnlySettings()

                ' Initial SoC, login password and settings passcode can all be written only while
                ' L1 is selected.
                .btnSetInitialSoC.Enabled = showL1OnlySettings()
                .nudInitialSoC.Enabled = showL1OnlySettings()
                .tbNewPassword.Enabled = showL1OnlySettings()
                .btnSetLoginPassword.Enabled = showL1OnlySettings()
                .tbNewPasscode.Enabled = showL1OnlySettings()
                .tbNewPasscodeReTyped.Enabled = showL1OnlySettings()
                .btnSetPasscode.Enabled = showL1OnlySettings()

                .btnFanType.Enabled = True
                .btnResetFanLife.Enabled = True

                ' The fan RPM test needs memory map version 29 or later. There is no Else, so on
                ' older firmware these controls keep whatever state 6 or 4 last gave them.
                If InverterMemoryMapVersionNumber >= 29 Then
                    .nudFanControlTestRpm.Enabled = True
                    .btnFanControlTestRpm.Enabled = True
                    .tbFanControlTestRpm.Enabled = True
                End If

                .btnZeroShunt1_InServiceTab.Enabled = True
                .btnZeroShunt2_InServiceTab.Enabled = True
                .btnSetACInputSafetyMonitorState.Enabled = True
                ' Reading the switch state is only offered once
                ' MultiPhaseListOfACISMonitorSwitchStates has been created.
                .btnACInputSafetyMonitorGetState.Enabled = (MultiPhaseListOfACISMonitorSwitchStates IsNot Nothing)

                .mscUnitModStatus.Enabled = True
                .mscControlBoardPcaModStatus.Enabled = True
                .mscPowerModule1PcaModStatus.Enabled = True
                .mscPowerModule2PcaModStatus.Enabled = True

                .btnSetExpansionState.Enabled = True

                .btnInstallerOnlySS.Enabled = True

                ' The equalise button needs memory map version above 10 and L1 selected. Below
                ' that it is left as it was.
                If InverterMemoryMapVersionNumber > 10 Then
                    .btnChangeEqualiseState_InServiceTab.Enabled = showL1OnlySettings()
                End If

                .cbNewExpansionCardEnabled.Enabled = True
                .nudFanType.Enabled = True
                .cbACInputDisconnection.Enabled = True
                .tbBattSocPercent_inServiceTab.Enabled = True
                .tbPresentExpansionCardEnabled.Enabled = True

                .tbInverterDate.Enabled = True
                .tbInverterTime.Enabled = True

                .tbIShunt1InServiceTab.Enabled = True
                .tbIShunt2InServiceTab.Enabled = True
                .tbFanType.Enabled = True
                .tbFanLifeInServiceTab.Enabled = True

                .tbPresentACInputDisconnection.Enabled = True
                .tbStateOfACInputSafetyMonitorSwitch.Enabled = True
                .tbPresentEqualiseStatus.Enabled = True
                .tbInstallerOnlySS.Enabled = True

                ' Called after the installer-only text box and button are enabled, and before the
                ' advanced group box is set from the version number.
                .EnableOrDisableInstallerOnlyServiceSettings()

                ' The If() here yields exactly the result of the comparison, so the advanced group
                ' is enabled from service settings version 9 upwards.
                .gbInstallerOnlySSAdvanced.Enabled = If(InverterServiceSettingsVersionNumber >= 9, True, False)

                ' Version 6 is the threshold for four groups: emulated inductance, anti-islanding
                ' sensitivity, export limit, and the BatteryPlusKaco support limit. At 6 or above
                ' their tooltips are cleared and every label, text box, numeric box and button is
                ' enabled. Below 6 each group gets the later-firmware tooltip and all its controls
                ' are disabled.
                If InverterServiceSettingsVersionNumber >= 6 Then

                    .ToolTip1.SetToolTip(.gbEmulatedInductancePercent, "")
                    .lblEmulatedInductancePercentPresent.Enabled = True
                    .lblEmulatedInductancePercentNew.Enabled = True
                    .lblEmulatedInductancePercentNewRange.Enabled = True
                    .tbEmulatedInductancePercent.Enabled = True
                    .nudEmulatedInductancePercent.Enabled = True
                    .btnEmulatedInductancePercent.Enabled = True

                    .ToolTip1.SetToolTip(.gbActiveAntiIslandingSensitivityPercent, "")

                    .lblActiveAntiIslandingSensitivityPercentPresent.Enabled = True
                    .lblActiveAntiIslandingSensitivityPercentNew.Enabled = True
                    .lblActiveAntiIslandingSensitivityPercentNewRange.Enabled = True
                    .tbActiveAntiIslandingSensitivityPercent.Enabled = True
                    .nudActiveAntiIslandingSensitivityPercent.Enabled = True
                    .btnActiveAntiIslandingSensitivityPercent.Enabled = True

                    .ToolTip1.SetToolTip(.gbExportLimit, "")

                    .lblExportLimitPresent.Enabled = True
                    .lblExportLimitNew.Enabled = True
                    .lblExportLimitNewRange.Enabled = True
                    .tbExportLimit.Enabled = True
                    .nudExportLimit.Enabled = True
                    .btnExportLimit.Enabled = True

                    .ToolTip1.SetToolTip(.gbBatteryPlusKacoSupportLimit, "")

                    .lblBatteryPlusKacoSupportLimitPresent.Enabled = True
                    .lblBatteryPlusKacoSupportLimitNew.Enabled = True
                    .lblBatteryPlusKacoSupportLimitNewRange.Enabled = True
                    .tbBatteryPlusKacoSupportLimit.Enabled = True
                    .nudBatteryPlusKacoSupportLimit.Enabled = True
                    .btnBatteryPlusKacoSupportLimit.Enabled = True

                Else

                    .ToolTip1.SetToolTip(.gbEmulatedInductancePercent, "This feature requires the SP PRO have a later firmware")
                    .lblEmulatedInductancePercentPresent.Enabled = False
                    .lblEmulatedInductancePercentNew.Enabled = False
                    .lblEmulatedInductancePercentNewRange.Enabled = False
                    .tbEmulatedInductancePercent.Enabled = False
                    .nudEmulatedInductancePercent.Enabled = False
                    .btnEmulatedInductancePercent.Enabled = False

                    .ToolTip1.SetToolTip(.gbActiveAntiIslandingSensitivityPercent, "This feature requires the SP PRO have a later firmware")
                    .lblActiveAntiIslandingSensitivityPercentPresent.Enabled = False
                    .lblActiveAntiIslandingSensitivityPercentNew.Enabled = False
                    .lblActiveAntiIslandingSensitivityPercentNewRange.Enabled = False
                    .tbActiveAntiIslandingSensitivityPercent.Enabled = False
                    .nudActiveAntiIslandingSensitivityPercent.Enabled = False
                    .btnActiveAntiIslandingSensitivityPercent.Enabled = False

                    .ToolTip1.SetToolTip(.gbExportLimit, "This feature requires the SP PRO have a later firmware")
                    .lblExportLimitPresent.Enabled = False
                    .lblExportLimitNew.Enabled = False
                    .lblExportLimitNewRange.Enabled = False
                    .tbExportLimit.Enabled = False
                    .nudExportLimit.Enabled = False
                    .btnExportLimit.Enabled = False

                    .ToolTip1.SetToolTip(.gbBatteryPlusKacoSupportLimit, "This feature requires the SP PRO have a later firmware")
                    .lblBatteryPlusKacoSupportLimitPresent.Enabled = False
                    .lblBatteryPlusKacoSupportLimitNew.Enabled = False
                    .lblBatteryPlusKacoSupportLimitNewRange.Enabled = False
                    .tbBatteryPlusKacoSupportLimit.Enabled = False
                    .nudBatteryPlusKacoSupportLimit.Enabled = False
                    .btnBatteryPlusKacoSupportLimit.Enabled = False
                End If

                ' Configuration settings version 24 or later enables the overload trip controls.
                ' Below it only the tooltip is set, and the controls keep the state they already
                ' had.
                If InverterConfigurationSettingsVersionNumber >= 24 Then
                    .tbSynchOverloadShutdownCountTrips.Enabled = True
                    .cbSynchOverloadShutdownCountTrips.Enabled = True
                    .btnSynchOverloadShutdownCountTrips.Enabled = True
                Else
                    .ToolTip1.SetToolTip(.gbSynchOverloadShutdownCountTrips, "This feature requires the SP PRO have a later firmware")
                End If

                ' The link reset button needs configuration settings version 25. There is no Else
                ' branch.
                If InverterConfigurationSettingsVersionNumber >= 25 Then
                    .btnKacoLinkReset.Enabled = True
                End If

                ' Configuration settings version 26 enables the charge efficiency controls. The
                ' reading box is enabled on any phase, but the new value and its button only on
                ' L1. Below 26 the firmware tooltip replaces any L1 tooltip set at the top of this
                ' method.
                If InverterConfigurationSettingsVersionNumber >= 26 Then

                    .tbChargeEfficiencySS.Enabled = True
                    .nudChargeEfficiencySS.Enabled = showL1OnlySettings()
                    .btnSetChargeEfficiencyIndex.Enabled = showL1OnlySettings()
                Else
                    .ToolTip1.SetToolTip(.gbChargeEfficiencyIndexSS, "This feature requires the SP PRO have a later firmware")
                End If

                ' Both firmware levels must be met. For example, memory map 31 with comms card
                ' version 499 still fails and only the tooltip is set.
                If InverterMemoryMapVersionNumber >= 30 And InverterCommsCardSoftwareVersion >= 500 Then

                    .ToolTip1.SetToolTip(.gbMpptID, "")
                    .nudMpptID.Enabled = showL1OnlySettings()
                    .btnMpptID.Enabled = showL1OnlySettings()

                Else
                    .ToolTip1.SetToolTip(.gbMpptID, "This feature requires supporting firmware in both SP PRO and Comms Card")
                End If

                'Call SetNameOfIndependentGridDisconnect to change the name of the button depending on the fw version
                Call SetNameOfIndependentGridDisconnect()

                ' SetNameOfIndependentGridDisconnect has just relabelled this group for the
                ' firmware. Version 7 and above then enables the power override and independent
                ' grid groups together; below 7 both get the tooltip and are disabled.
                If InverterServiceSettingsVersionNumber >= 7 Then

                    .ToolTip1.SetToolTip(.gbAllowPowerOverride, "")
                    .lblAllowPowerOverridePresent.Enabled = True
                    .lblAllowPowerOverrideNew.Enabled = True
                    .lblAllowPowerOverrideNewRange.Enabled = True
                    .tbAllowPowerOverride.Enabled = True
                    .cbAllowPowerOverride.Enabled = True
                    .btnAllowPowerOverride.Enabled = True

                    .ToolTip1.SetToolTip(.gbIndependentGridDisconnect, "")
                    .lblIndependentGridDisconnectPresent.Enabled = True
                    .lblIndependentGridDisconnectNew.Enabled = True
                    .lblIndependentGridDisconnectNewRange.Enabled = True
                    .tbIndependentGridDisconnect.Enabled = True
                    .cbIndependentGridDisconnect.Enabled = True
                    .btnIndependentGridDisconnect.Enabled = True
                Else
                    .ToolTip1.SetToolTip(.gbAllowPowerOverride, "This feature requires the SP PRO have a later firmware")
                    .lblAllowPowerOverridePresent.Enabled = False
                    .lblAllowPowerOverrideNew.Enabled = False
                    .lblAllowPowerOverrideNewRange.Enabled = False
                    .tbAllowPowerOverride.Enabled = False
                    .cbAllowPowerOverride.Enabled = False
                    .btnAllowPowerOverride.Enabled = False

                    .ToolTip1.SetToolTip(.gbIndependentGridDisconnect, "This feature requires the SP PRO have a later firmware")
                    .lblIndependentGridDisconnectPresent.Enabled = False
                    .lblIndependentGridDisconnectNew.Enabled = False
                    .lblIndependentGridDisconnectNewRange.Enabled = False
                    .tbIndependentGridDisconnect.Enabled = False
                    .cbIndependentGridDisconnect.Enabled = False
                    .btnIndependentGridDisconnect.Enabled = False

                End If

                ' Ride-through controls need service settings version 10 or later. Below that they
                ' are disabled with an explanatory tooltip.
                If InverterServiceSettingsVersionNumber >= 10 Then

                    .ToolTip1.SetToolTip(.gbAemoRideThrough, "")
                    .lblAemoRideThroughPresent.Enabled = True
                    .lblAemoRideThroughNew.Enabled = True
                    .lblAemoRideThroughNewRange.Enabled = True
                    .tbAemoRideThrough.Enabled = True
                    .cbAemoRideThrough.Enabled = True
                    .btnAemoRideThrough.Enabled = True
                Else
                    .ToolTip1.SetToolTip(.gbAemoRideThrough, "This feature requires the SP PRO have a later firmware")
                    .lblAemoRideThroughPresent.Enabled = False
                    .lblAemoRideThroughNew.Enabled = False
                    .lblAemoRideThroughNewRange.Enabled = False
                    .tbAemoRideThrough.Enabled = False
                    .cbAemoRideThrough.Enabled = False
                    .btnAemoRideThrough.Enabled = False

                End If

                ' The active power disconnect group needs service settings version 13 or later.
                If InverterServiceSettingsVersionNumber >= 13 Then

                    .ToolTip1.SetToolTip(.gbActivePowerDisconnect, "")
                    .lblActivePowerDisconnectPresent.Enabled = True
                    .lblActivePowerDisconnectNew.Enabled = True
                    .lblActivePowerDisconnectNewRange.Enabled = True
                    .tbActivePowerDisconnect.Enabled = True
                    .nudActivePowerDisconnect.Enabled = True
                    .btnActivePowerDisconnect.Enabled = True
                Else
                    .ToolTip1.SetToolTip(.gbActivePowerDisconnect, "This feature requires the SP PRO have a later firmware")
                    .lblActivePowerDisconnectPresent.Enabled = False
                    .lblActivePowerDisconnectNew.Enabled = False
                    .lblActivePowerDisconnectNewRange.Enabled = False
                    .tbActivePowerDisconnect.Enabled = False
                    .nudActivePowerDisconnect.Enabled = False
                    .btnActivePowerDisconnect.Enabled = False

                End If

                ' Version 14 gates all four solar filter settings at once: rising and falling,
                ' each for sync and standalone operation.
                If InverterServiceSettingsVersionNumber >= 14 Then

                    .ToolTip1.SetToolTip(.gbAcSolarFilter, "")
                    .lblAcSolarFilterSync.Enabled = True
                    .lblAcSolarFilterRisingSync.Enabled = True
                    .tbAcSolarFilterRisingSync.Enabled = True
                    .nudAcSolarFilterRisingSync.Enabled = True
                    .btnAcSolarFilterRisingSync.Enabled = True
                    .lblAcSolarFilterFallingSync.Enabled = True
                    .tbAcSolarFilterFallingSync.Enabled = True
                    .nudAcSolarFilterFallingSync.Enabled = True
                    .btnAcSolarFilterFallingSync.Enabled = True
                    .lblAcSolarFilterStandalone.Enabled = True
                    .lblAcSolarFilterRisingStandalone.Enabled = True
                    .tbAcSolarFilterRisingStandalone.Enabled = True
                    .nudAcSolarFilterRisingStandalone.Enabled = True
                    .btnAcSolarFilterRisingStandalone.Enabled = True
                    .lblAcSolarFilterFallingStandalone.Enabled = True
                    .tbAcSolarFilterFallingStandalone.Enabled = True
                    .nudAcSolarFilterFallingStandalone.Enabled = True
                    .btnAcSolarFilterFallingStandalone.Enabled = True

                Else

                    .ToolTip1.SetToolTip(.gbAcSolarFilter, "This feature requires the SP PRO have a later firmware")

                    .lblAcSolarFilterSync.Enabled = False
                    .lblAcSolarFilterRisingSync.Enabled = False
                    .tbAcSolarFilterRisingSync.Enabled = False
                    .nudAcSolarFilterRisingSync.Enabled = False
                    .btnAcSolarFilterRisingSync.Enabled = False
                    .lblAcSolarFilterFallingSync.Enabled = False
                    .tbAcSolarFilterFallingSync.Enabled = False
                    .nudAcSolarFilterFallingSync.Enabled = False
                    .btnAcSolarFilterFallingSync.Enabled = False
                    .lblAcSolarFilterStandalone.Enabled = False
                    .lblAcSolarFilterRisingStandalone.Enabled = False
                    .tbAcSolarFilterRisingStandalone.Enabled = False
                    .nudAcSolarFilterRisingStandalone.Enabled = False
                    .btnAcSolarFilterRisingStandalone.Enabled = False
                    .lblAcSolarFilterFallingStandalone.Enabled = False
                    .tbAcSolarFilterFallingStandalone.Enabled = False
                    .nudAcSolarFilterFallingStandalone.Enabled = False
                    .btnAcSolarFilterFallingStandalone.Enabled = False
                End If

                ' These default export limit settings need service settings version 15 and comms
                ' card version 522 or later. If either is lower, every control in the group is
                ' disabled.
                If InverterServiceSettingsVersionNumber >= 15 And InverterCommsCardSoftwareVersion >= 522 Then

                    .ToolTip1.SetToolTip(.gbSS_CSIPLimits, "")
                    .lblCsipDefaultExportLimitRampRate.Enabled = True
                    .lblCsipDefaultExportLimit.Enabled = True
                    .tbCsipDefaultExportLimitRampRate.Enabled = True
                    .tbCsipDefaultExportLimit.Enabled = True
                    .btnCsipDefaultExportLimitRampRate.Enabled = True
                    .btnCsipDefaultExportLimit.Enabled = True
                    .nudCsipDefaultExportLimitRampRate.Enabled = True
                    .nudCsipDefaultExportLimit.Enabled = True
                    .lblCsipDefaultExportLimitRampRateNote.Enabled = True
                Else
                    .ToolTip1.SetToolTip(.gbSS_CSIPLimits, "This feature requires supporting firmware in both SP PRO and Comms Card")
                    .lblCsipDefaultExportLimitRampRate.Enabled = False
                    .lblCsipDefaultExportLimit.Enabled = False
                    .tbCsipDefaultExportLimitRampRate.Enabled = False
                    .tbCsipDefaultExportLimit.Enabled = False
                    .btnCsipDefaultExportLimitRampRate.Enabled = False
                    .btnCsipDefaultExportLimit.Enabled = False

                    .nudCsipDefaultExportLimitRampRate.Enabled = False
                    .nudCsipDefaultExportLimit.Enabled = False
                    .lblCsipDefaultExportLimitRampRateNote.Enabled = False

                End If

                'Reset Schedule time
                .tbPresentResetSchedule.Enabled = True
                ' The reset schedule controls are enabled in state 3 whatever the firmware
                ' versions.
                .btnResetSchedule.Enabled = True
                .dtpResetSchedule.Enabled = True

            ElseIf state = 6 Then

                ' State 6 disables every editable control on the tab, blanks the readings and
                ' disables whole installer-only group boxes. Unlike state 4, it leaves queued
                ' reads in TXBuffer.
                .btnSetInverterTime.Enabled = False

                .btnSetInitialSoC.Enabled = False

                .btnFanType.Enabled = False

                .btnResetFanLife.Enabled = False

                .nudFanControlTestRpm.Enabled = False
                .btnFanControlTestRpm.Enabled = False

                .btnZeroShunt1_InServiceTab.Enabled = False
                .btnZeroShunt2_InServiceTab.Enabled = False

                .btnSetPasscode.Enabled = False

                .btnSetACInputSafetyMonitorState.Enabled = False
                .btnACInputSafetyMonitorGetState.Enabled = False
                .mscUnitModStatus.Enabled = False
                .mscControlBoardPcaModStatus.Enabled = False
                .mscPowerModule1PcaModStatus.Enabled = False
                .mscPowerModule2PcaModStatus.Enabled = False


                .btnSetExpansionState.Enabled = False
                .btnChangeEqualiseState_InServiceTab.Enabled = False
                .btnSetLoginPassword.Enabled = False
                .tbNewPassword.Enabled = False
                .nudInitialSoC.Enabled = False


                'disable all combos above the satate machine and within the userGroupBox
                .cbNewExpansionCardEnabled.Enabled = False
                ' Passcode, fan type, AC input, offset, date and time inputs are all disabled
                ' here, together with the two time-source radio buttons.
                .tbNewPasscode.Enabled = False
                .tbNewPasscodeReTyped.Enabled = False
                .nudFanType.Enabled = False
                .cbACInputDisconnection.Enabled = False
                .lblOffset.Enabled = False
                .lblOffsetRange.Enabled = False
                .cbOffset.Enabled = False
                .lblInverterDate.Enabled = False
                .lblInverterDateRange.Enabled = False
                .dtpInverterDate.Enabled = False
                .lblInverterTime.Enabled = False
                .lblInverterTimeRange.Enabled = False
                .dtpInverterTime.Enabled = False
                .rbComputerTime.Enabled = False
                .rbManualTime.Enabled = False

                .tbSynchOverloadShutdownCountTrips.Enabled = False
                .cbSynchOverloadShutdownCountTrips.Enabled = False
                .btnSynchOverloadShutdownCountTrips.Enabled = False
                ' The link reset button is switched off here, unlike state 4, which never touches
                ' it.
                .btnKacoLinkReset.Enabled = False

                .tbChargeEfficiencySS.Enabled = False
                .nudChargeEfficiencySS.Enabled = False
                .btnSetChargeEfficiencyIndex.Enabled = False

                .tbPresentResetSchedule.Enabled = False
                .btnResetSchedule.Enabled = False
                .dtpResetSchedule.Enabled = False

                'blank all text boxes in state machine
                .tbInverterDate.Text = " "
                ' Readings are blanked with a single space rather than an empty string, and the
                ' same is done in state 4.
                .tbInverterTime.Text = " "
                .tbBattSocPercent_inServiceTab.Text = " "
                .tbPresentExpansionCardEnabled.Text = " "
                .tbIShunt1InServiceTab.Text = " "
                .tbIShunt2InServiceTab.Text = " "
                .tbFanType.Text = " "
                .tbFanLifeInServiceTab.Text = " "
                .tbFanControlTestRpm.Text = " "

                .tbPresentACInputDisconnection.Text = " "
                .tbStateOfACInputSafetyMonitorSwitch.Text = " "
                .tbPresentEqualiseStatus.Text = " "
                .tbPresentUnitRevision.Text = " "
                .tbKacoLink1.Text = " "
                .tbKacoLink2.Text = " "
                .tbKacoLink3.Text = " "
                .tbKacoLink4.Text = " "
                .tbKacoLink5.Text = " "
                .tbSynchOverloadShutdownCountTrips.Text = " "
                .tbChargeEfficiencySS.Text = " "
                .tbPresentResetSchedule.Text = " "

                ' The four mod-status controls are cleared as well as disabled, so no stale status
                ' remains from the unit that was shown before.
                .mscUnitModStatus.Clear()
                .mscControlBoardPcaModStatus.Clear()
                .mscPowerModule1PcaModStatus.Clear()
                .mscPowerModule2PcaModStatus.Clear()

                'disable all text boxes in the state machine
                .tbBattSocPercent_inServiceTab.Enabled = False
                .tbPresentExpansionCardEnabled.Enabled = False

                .tbInverterDate.Enabled = False
                .tbInverterTime.Enabled = False

                .tbIShunt1InServiceTab.Enabled = False
                .tbIShunt2InServiceTab.Enabled = False
                .tbFanType.Enabled = False
                .tbFanLifeInServiceTab.Enabled = False
                .tbFanControlTestRpm.Enabled = False
                .tbPresentACInputDisconnection.Enabled = False
                .tbStateOfACInputSafetyMonitorSwitch.Enabled = False
                .tbPresentEqualiseStatus.Enabled = False
                .tbPresentResetSchedule.Enabled = False

                .tbInstallerOnlySS.Enabled = False
                .btnInstallerOnlySS.Enabled = False

                'disable components in the Install Only Ss Form
                .gbActiveAntiIslandingSensitivityPercent.Enabled = False
                ' Disabling the group boxes disables every control inside them, whatever those
                ' controls' own Enabled values are, until the group is enabled again.
                .gbExportLimit.Enabled = False
                .gbBatteryPlusKacoSupportLimit.Enabled = False
                .gbAllowPowerOverride.Enabled = False
                .gbIndependentGridDisconnect.Enabled = False
                .gbAemoRideThrough.Enabled = False
                .gbActivePowerDisconnect.Enabled = False
                .gbAcSolarFilter.Enabled = False
                .gbSS_CSIPLimits.Enabled = False
                .gbInstallerOnlySSAdvanced.Enabled = False

                ' These labels are given Enabled = True while their inputs are disabled and the
                ' reading blanked. For groups disabled just above, the group's own state still
                ' greys the labels.
                .lblEmulatedInductancePercentPresent.Enabled = True
                .lblEmulatedInductancePercentNew.Enabled = True
                .lblEmulatedInductancePercentNewRange.Enabled = True
                .tbEmulatedInductancePercent.Enabled = False
                .tbEmulatedInductancePercent.Text = " "
                .nudEmulatedInductancePercent.Enabled = False
                .btnEmulatedInductancePercent.Enabled = False

                .lblActiveAntiIslandingSensitivityPercentPresent.Enabled = True
                .lblActiveAntiIslandingSensitivityPercentNew.Enabled = True
                .lblActiveAntiIslandingSensitivityPercentNewRange.Enabled = True
                .tbActiveAntiIslandingSensitivityPercent.Enabled = False
                .tbActiveAntiIslandingSensitivityPercent.Text = " "
                .nudActiveAntiIslandingSensitivityPercent.Enabled = False
                .btnActiveAntiIslandingSensitivityPercent.Enabled = False

                .lblExportLimitPresent.Enabled = True
                .lblExportLimitNew.Enabled = True
                .lblExportLimitNewRange.Enabled = True
                .tbExportLimit.Enabled = False
                .tbExportLimit.Text = " "
                .nudExportLimit.Enabled = False
                .btnExportLimit.Enabled = False

                .lblBatteryPlusKacoSupportLimitPresent.Enabled = True
                .lblBatteryPlusKacoSupportLimitNew.Enabled = True
                .lblBatteryPlusKacoSupportLimitNewRange.Enabled = True
                .tbBatteryPlusKacoSupportLimit.Enabled = False
                .tbBatteryPlusKacoSupportLimit.Text = " "
                .nudBatteryPlusKacoSupportLimit.Enabled = False
                .btnBatteryPlusKacoSupportLimit.Enabled = False

                .tbAllowPowerOverride.Enabled = False
                .cbAllowPowerOverride.Enabled = False
                .btnAllowPowerOverride.Enabled = False

                ' The group is relabelled for the current firmware even in state 6, so its caption
                ' stays correct while it is disabled.
                Call SetNameOfIndependentGridDisconnect()
                .tbIndependentGridDisconnect.Enabled = False
                .cbIndependentGridDisconnect.Enabled = False
                .btnIndependentGridDisconnect.Enabled = False


                .tbAemoRideThrough.Enabled = False
                .cbAemoRideThrough.Enabled = False
                .btnAemoRideThrough.Enabled = False

                .tbActivePowerDisconnect.Enabled = False
                .nudActivePowerDisconnect.Enabled = False
                .btnActivePowerDisconnect.Enabled = False

                .lblAcSolarFilterSync.Enabled = False
                .lblAcSolarFilterRisingSync.Enabled = False
                .tbAcSolarFilterRisingSync.Enabled = False
                .nudAcSolarFilterRisingSync.Enabled = False
                .btnAcSolarFilterRisingSync.Enabled = False
                .lblAcSolarFilterFallingSync.Enabled = False
                .tbAcSolarFilterFallingSync.Enabled = False
                .nudAcSolarFilterFallingSync.Enabled = False
                .btnAcSolarFilterFallingSync.Enabled = False
                .lblAcSolarFilterStandalone.Enabled = False
                .lblAcSolarFilterRisingStandalone.Enabled = False
                .tbAcSolarFilterRisingStandalone.Enabled = False
                .nudAcSolarFilterRisingStandalone.Enabled = False
                .btnAcSolarFilterRisingStandalone.Enabled = False
                .lblAcSolarFilterFallingStandalone.Enabled = False
                .tbAcSolarFilterFallingStandalone.Enabled = False
                .nudAcSolarFilterFallingStandalone.Enabled = False
                .btnAcSolarFilterFallingStandalone.Enabled = False


                .lblCsipDefaultExportLimitRampRate.Enabled = False
                .lblCsipDefaultExportLimit.Enabled = False
                .tbCsipDefaultExportLimitRampRate.Enabled = False
                .tbCsipDefaultExportLimit.Enabled = False
                .btnCsipDefaultExportLimitRampRate.Enabled = False
                .btnCsipDefaultExportLimit.Enabled = False
                .nudCsipDefaultExportLimitRampRate.Enabled = False
                .nudCsipDefaultExportLimit.Enabled = False
                .lblCsipDefaultExportLimitRampRateNote.Enabled = False

                ' The MPPT ID controls are disabled last, in state 6 as in state 4, whatever
                ' firmware is present.
                .nudMpptID.Enabled = False
                .btnMpptID.Enabled = False

            ElseIf state = 4 Then

                'On Commissioned (state 4) disable the read servicetab commands so that new ones can be called when chanign from nto cmmissioned to commissioned state
                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_AllSettings)

                ' Each call passes one read tag. Together these cover settings, fan type,
                ' readings, error counts, efficiency index, AC input safety monitor display,
                ' equalise display and reset schedule, so reads queued before commissioning do not
                ' deliver stale values once the tab is refreshed.
                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_FanType_SS12)

                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_Readings1)
                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_KacoErrorCounts)
                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_EfficiencyIndex)

                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_ACInputSafetyMonitorSwitch_ForDisplay)

                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_EqualiseStateForDisplay)
                TXBuffer.RemoveRequests(enFrom.Read_ServiceTab_ResetSchedule)

                'enable/disable components
                .btnSetInverterTime.Enabled = False

                ' From here state 4 disables the same inputs as state 6. Unlike state 6 it leaves
                ' the installer-only group boxes' own Enabled values unchanged and does not
                ' relabel the independent grid group.
                .btnSetInitialSoC.Enabled = False

                .btnFanType.Enabled = False

                .btnResetFanLife.Enabled = False

                .nudFanControlTestRpm.Enabled = False
                .btnFanControlTestRpm.Enabled = False

                .btnZeroShunt1_InServiceTab.Enabled = False
                .btnZeroShunt2_InServiceTab.Enabled = False

                .btnSetPasscode.Enabled = False

                .btnSetACInputSafetyMonitorState.Enabled = False
                .btnACInputSafetyMonitorGetState.Enabled = False
                .mscUnitModStatus.Enabled = False
                .mscControlBoardPcaModStatus.Enabled = False
                .mscPowerModule1PcaModStatus.Enabled = False
                .mscPowerModule2PcaModStatus.Enabled = False


                .btnSetExpansionState.Enabled = False
                .btnChangeEqualiseState_InServiceTab.Enabled = False
                .btnSetLoginPassword.Enabled = False
                .tbNewPassword.Enabled = False
                .nudInitialSoC.Enabled = False

                'disable all combos above the satate machine and within the userGroupBox
                .cbNewExpansionCardEnabled.Enabled = False
                .tbNewPasscode.Enabled = False
                .tbNewPasscodeReTyped.Enabled = False
                .nudFanType.Enabled = False
                .cbACInputDisconnection.Enabled = False
                .lblOffset.Enabled = False
                .lblOffsetRange.Enabled = False
                .cbOffset.Enabled = False
                .lblInverterDate.Enabled = False
                .lblInverterDateRange.Enabled = False
                .dtpInverterDate.Enabled = False
                .lblInverterTime.Enabled = False
                .lblInverterTimeRange.Enabled = False
                .dtpInverterTime.Enabled = False
                .rbComputerTime.Enabled = False
                .rbManualTime.Enabled = False

                ' Reading text boxes are disabled here and blanked just below.
                .tbBattSocPercent_inServiceTab.Enabled = False
                .tbPresentExpansionCardEnabled.Enabled = False

                .tbInverterDate.Enabled = False
                .tbInverterTime.Enabled = False
                .tbIShunt1InServiceTab.Enabled = False
                .tbIShunt2InServiceTab.Enabled = False

                .tbFanType.Enabled = False
                .tbFanLifeInServiceTab.Enabled = False
                .tbFanControlTestRpm.Enabled = False
                .tbPresentACInputDisconnection.Enabled = False
                .tbStateOfACInputSafetyMonitorSwitch.Enabled = False
                .tbPresentEqualiseStatus.Enabled = False

                .tbBattSocPercent_inServiceTab.Text = " "
                .tbPresentExpansionCardEnabled.Text = " "
                .tbInverterDate.Text = " "
                .tbInverterTime.Text = " "
                .tbIShunt1InServiceTab.Text = " "
                .tbIShunt2InServiceTab.Text = " "

                .tbFanType.Text = " "
                .tbFanLifeInServiceTab.Text = " "
                .tbFanControlTestRpm.Text = " "
                .tbPresentEqualiseStatus.Text = " "

                ' The shunt name labels are blanked only in state 4; states 3 and 6 leave them as
                ' they are.
                .lblShunt1Name_InServiceTab.Text = " "
                .lblShunt2Name_InServiceTab.Text = " "

                ' The trip count reading is blanked and its combo and button disabled together.
                .tbSynchOverloadShutdownCountTrips.Text = " "
                .tbSynchOverloadShutdownCountTrips.Enabled = False
                .cbSynchOverloadShutdownCountTrips.Enabled = False

                .btnSynchOverloadShutdownCountTrips.Enabled = False

                .tbChargeEfficiencySS.Text = " "
                .tbChargeEfficiencySS.Enabled = False
                .nudChargeEfficiencySS.Enabled = False
                .btnSetChargeEfficiencyIndex.Enabled = False

                .tbPresentResetSchedule.Text = " "
                .tbPresentResetSchedule.Enabled = False
                .dtpResetSchedule.Enabled = False
                .btnResetSchedule.Enabled = False

                ' The installer-only entry box and its button are disabled, as in state 6.
                .tbInstallerOnlySS.Enabled = False
                .btnInstallerOnlySS.Enabled = False


                ' Each installer-only setting has its reading blanked and its input and button
                ' disabled. Its labels are not changed in this state.
                .tbEmulatedInductancePercent.Text = " "
                .tbEmulatedInductancePercent.Enabled = False
                .nudEmulatedInductancePercent.Enabled = False
                .btnEmulatedInductancePercent.Enabled = False


                .tbActiveAntiIslandingSensitivityPercent.Text = " "
                .tbActiveAntiIslandingSensitivityPercent.Enabled = False
                .nudActiveAntiIslandingSensitivityPercent.Enabled = False
                .btnActiveAntiIslandingSensitivityPercent.Enabled = False


                .tbExportLimit.Text = " "
                .tbExportLimit.Enabled = False
                .nudExportLimit.Enabled = False
                .btnExportLimit.Enabled = False

                .tbBatteryPlusKacoSupportLimit.Text = " "
                .tbBatteryPlusKacoSupportLimit.Enabled = False
                .nudBatteryPlusKacoSupportLimit.Enabled = False
                .btnBatteryPlusKacoSupportLimit.Enabled = False

                .tbAllowPowerOverride.Text = " "
                .tbAllowPowerOverride.Enabled = False
                .cbAllowPowerOverride.Enabled = False
                .btnAllowPowerOverride.Enabled = False


                .tbIndependentGridDisconnect.Text = " "
                .tbIndependentGridDisconnect.Enabled = False
                .cbIndependentGridDisconnect.Enabled = False
                .btnIndependentGridDisconnect.Enabled = False


                .tbAemoRideThrough.Text = " "
                .tbAemoRideThrough.Enabled = False
                .cbAemoRideThrough.Enabled = False
                .btnAemoRideThrough.Enabled = False


                .tbActivePowerDisconnect.Text = " "
                .tbActivePowerDisconnect.Enabled = False
                .nudActivePowerDisconnect.Enabled = False
                .btnActivePowerDisconnect.Enabled = False

                .lblAcSolarFilterSync.Enabled = False
                .lblAcSolarFilterRisingSync.Enabled = False
                .tbAcSolarFilterRisingSync.Enabled = False
                .nudAcSolarFilterRisingSync.Enabled = False
                .btnAcSolarFilterRisingSync.Enabled = False
                .lblAcSolarFilterFallingSync.Enabled = False
                .tbAcSolarFilterFallingSync.Enabled = False
                .nudAcSolarFilterFallingSync.Enabled = False
                .btnAcSolarFilterFallingSync.Enabled = False
                .lblAcSolarFilterStandalone.Enabled = False
                .lblAcSolarFilterRisingStandalone.Enabled = False
                .tbAcSolarFilterRisingStandalone.Enabled = False
                .nudAcSolarFilterRisingStandalone.Enabled = False
                .btnAcSolarFilterRisingStandalone.Enabled = False
                .lblAcSolarFilterFallingStandalone.Enabled = False
                .tbAcSolarFilterFallingStandalone.Enabled = False
                .nudAcSolarFilterFallingStandalone.Enabled = False
                .btnAcSolarFilterFallingStandalone.Enabled = False


                .lblCsipDefaultExportLimitRampRate.Enabled = False
                .lblCsipDefaultExportLimit.Enabled = False
                .tbCsipDefaultExportLimitRampRate.Enabled = False
                .tbCsipDefaultExportLimit.Enabled = False
                .btnCsipDefaultExportLimitRampRate.Enabled = False
                .btnCsipDefaultExportLimit.Enabled = False
                .nudCsipDefaultExportLimitRampRate.Enabled = False
                .nudCsipDefaultExportLimit.Enabled = False
                .lblCsipDefaultExportLimitRampRateNote.Enabled = False


                ' The MPPT ID controls are disabled last in state 4 too.
                .nudMpptID.Enabled = False
                .btnMpptID.Enabled = False
            End If


        End With

    End Sub

#End Region

#Region "Initialise the service Tab"

    ''' <summary>
    ''' Gives each pulldown a starting text, so the tab shows a sensible default before any value
    ''' has been read from the unit.
    ''' </summary>
    Public Sub subInitServiceTab()

        'these combos have pulldown lists (used to be a CB on txtbox
        fclsMain.cbOffset.Text = "00:00"
        fclsMain.cbACInputDisconnection.Text = "Enabled"
        fclsMain.cbNewExpansionCardEnabled.Text = "Enabled"

        fclsMain.cbSynchOverloadShutdownCountTrips.Text = "Normal"

        fclsMain.cbAllowPowerOverride.Text = "Disabled"
        fclsMain.cbIndependentGridDisconnect.Text = "Disabled"
        fclsMain.cbAemoRideThrough.Text = "Disabled"

    End Sub
#End Region

#Region "SpecialService Settings File"


#Region "Save SP PRO Current BackupSettings in RAM to .CSV worksheet"

    ''' <summary>
    ''' This function reads all technical data from the SP PRO, and when readings 
    ''' are complete, the data is compiled or formatted into the correct format 
    ''' and then written to the file specified by "Filename" return true is 
    ''' successful. This code progressively fills up the array FirmwareBackupServiceSettings()
    ''' </summary>
    ''' <param name="FilenameAndPathOfFileToCreate">The path and name of file that user has chosen to save data as</param>
    Public Function DownloadAndSaveAllServiceSettings(ByVal FilenameAndPathOfFileToCreate As String) As Boolean
        'used when saving ServicaSettings for troubleshooting purposes or making recordsof present settings

        FirmwareBackupServiceSettings = New UInt16(3, 41) {} 'declare array and size it to match the number of service settings (one row per phase)
        ' FirmwareBackupServiceSettings, created just above, holds 4 rows by 42 columns: one row
        ' per phase from L1 to L4, and one column per setting from index 0 to 41. Rows for phases
        ' that are not read stay all zero.
        Dim ProgrammingSettingParameters(,) As String

        ' Set whenever switching to a phase's unit fails. It is checked once per loop pass, so one
        ' failure ends the save before anything is written to disk.
        Dim ConnectionWasLostWhileReading As Boolean 'flag to indicate a connection problem occurred during the reading of the firmware

        'if a Multiphase config is present do the following.
        If ActualSP_PROMultiPhaseStructure > 1 Then
            ' This runs before the phase loop, because the loop reads MultiPhase_L2InUse,
            ' MultiPhase_L3InUse and MultiPhase_L4InUse to decide which phases to visit.
            Call UpdateWhichPhasesAreInUse(ActualSP_PROMultiPhaseStructure) 'from the MPPT ID numbers, determine if there are any missing.
            ' The gateway ID is saved so that every exit path below can reselect the unit the user
            ' had before the save.
            PreviousMultiPhaseBelraRexGatewayID = CurrentMultiPhaseBelrarexGatewayID
            ConnectionWasLostWhileReading = False

            ' CurrentMultiPhaseConfigPhase is not a local variable.
            ' DownloadOneInvertersServiceSettings uses its value as the row index when it stores
            ' the fan type, so the loop and that routine must stay in step.
            For CurrentMultiPhaseConfigPhase = 0 To 3

                Select Case CurrentMultiPhaseConfigPhase

                    ' L1 is always visited and is selected by the first serial in its list box.
                    Case 0
                        'single phase so change currently operating L1 phase to the "main inverter" - or L1 phase
                        If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL1.Items(0).ToString) Then
                            ConnectionWasLostWhileReading = True
                        End If

                        ' A negative gateway ID after switching is treated like a failed switch.
                        ' This check is made only for L1.
                        If CurrentMultiPhaseBelrarexGatewayID < 0 Then
                            ConnectionWasLostWhileReading = True
                        End If

                    Case 1
                        ' Phases not in use are skipped, which also skips the failure check and
                        ' the download at the bottom of the loop, so their rows keep zeros.
                        If Not MultiPhase_L2InUse Then Continue For
                        ' If the list box is empty, the phase is skipped rather than indexing an
                        ' item that is not there.
                        If fclsMain.ListBoxMasterL2.Items.Count = 0 Then Continue For 'just in case we get to processing L2InUse before L1
                        If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL2.Items(0).ToString) Then
                            ConnectionWasLostWhileReading = True
                        End If


                    Case 2
                        ' L3 follows the same rules as L2: skipped when not in use or when its
                        ' list box is still empty.
                        If Not MultiPhase_L3InUse Then Continue For
                        If fclsMain.ListBoxMasterL3.Items.Count = 0 Then Continue For 'just in case we get to processing L2InUse before L1
                        If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL3.Items(0).ToString) Then
                            ConnectionWasLostWhileReading = True

                        End If

                    Case 3
                        ' L4 follows the same rules and is the last row, row 3 of the backup
                        ' array.
                        If Not MultiPhase_L4InUse Then Continue For
                        If fclsMain.ListBoxMasterL4.Items.Count = 0 Then Continue For 'just in case we get to processing L2InUse before L1

                        If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL4.Items(0).ToString) Then
                            ConnectionWasLostWhileReading = True

                        End If

                End Select

                ' Once one phase cannot be selected, the unit selected before the save is
                ' selected again and False is returned without writing a file, so rows that were
                ' not read are never saved as settings.
                If ConnectionWasLostWhileReading Then
                    ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                    TXBuffer.Open = True
                    Return False
                Else
                    ' A lost connection while downloading one phase ends the save the same way.
                    ' For any other result TXBuffer.Open is set back to True and the next phase is
                    ' still tried.
                    Dim DownloadResult As enGetConfigResult = DownloadOneInvertersServiceSettings()
                    ' A result other than OK or LOST_CONNECTION reopens TXBuffer and moves on to
                    ' the next phase. The row for that phase keeps whatever had been stored in it.
                    If DownloadResult <> enGetConfigResult.OK Then
                        'if connection was lost (or other problem)
                        TXBuffer.Open = True
                        ' Only a lost connection abandons the whole save, after reselecting the
                        ' user's unit.
                        If DownloadResult = enGetConfigResult.LOST_CONNECTION Then
                            ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                            Return False
                        End If
                    End If

                End If

            Next

            ' Runs after every phase has been handled, so the unit selected before the save is
            ' selected again.
            ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
            ' TXBuffer is reopened after the loop, once every phase has been handled.
            TXBuffer.Open = True

        Else
            'if NOT a Multiphase config is present do the following.
            CurrentMultiPhaseConfigPhase = 0
            ' A single unit always uses row 0. Only LOST_CONNECTION stops the save; any other
            ' result still goes on to write the file.
            Select Case DownloadOneInvertersServiceSettings()

                Case enGetConfigResult.LOST_CONNECTION
                    Return False
            End Select

        End If

        ' Array.Clone makes a shallow copy. Strings cannot be changed in place, so assigning cells
        ' below leaves DefaultSettingsTemplate's own array unchanged.
        ProgrammingSettingParameters = DefaultSettingsTemplate.ServiceSettingsDefaultFile.Clone

        'Prepare file to be written to disk
        ReDim Preserve ProgrammingSettingParameters(ProgrammingSettingParameters.GetLength(0) - 1, 4)
        ' The ReDim Preserve above keeps every row and widens the array to columns 0 to 4. Column
        ' 0 holds the setting name from the template, and columns 1 to 4 hold the L1 to L4 values.
        ' Only the last dimension of an array can be changed with Preserve.
        ProgrammingSettingParameters(0, 1) = "BELRAREX Ver. " & FullSoftwareVersion 'this is a description line to confirm which version of CSV file this is.

        ' Row 1, column 1 always gets the text "15", whatever the connected unit reported.
        ProgrammingSettingParameters(1, 1) = CUShort(15).ToString

        Dim ii As Integer
        Dim jj As Integer
        ' Rows 0 to 2 are header rows, so setting ii goes to row ii + 3. For example, setting 0
        ' (the fan type) lands in row 3 and setting 41 in row 44, so the template needs at least
        ' 45 rows.
        jj = 3 'start copying values into programmingSettingParameters at row 3
        ' All 42 columns of the backup array are visited, one per setting index.
        For ii = 0 To 41
            'for each of the service setting parameters ...

            If ProgrammingSettingParameters(jj, 0) <> "" Then
                ' Template rows with an empty name are skipped, but jj still advances, so later
                ' settings keep their rows. Str puts a leading space before non-negative numbers,
                ' so a value of 5 is written as " 5".
                ProgrammingSettingParameters(jj, 1) = Str(FirmwareBackupServiceSettings(0, ii))
                ' Columns for phases not in use keep the template's text instead of a zero from
                ' the backup array.
                If MultiPhase_L2InUse Then ProgrammingSettingParameters(jj, 2) = Str(FirmwareBackupServiceSettings(1, ii))
                If MultiPhase_L3InUse Then ProgrammingSettingParameters(jj, 3) = Str(FirmwareBackupServiceSettings(2, ii))
                If MultiPhase_L4InUse Then ProgrammingSettingParameters(jj, 4) = Str(FirmwareBackupServiceSettings(3, ii))
            End If
            ' The row counter moves on for every setting, filled in or not.
            jj += 1

        Next

        ' The result of writing the file becomes this function's result, so True means the
        ' downloads and the write both got this far.
        Return subCreateAndWriteToCSVFile(FilenameAndPathOfFileToCreate, ProgrammingSettingParameters) 'write configuration to file. 

    End Function

    ''' <summary>
    ''' Request all service settings from the currently selected SP PRO and wait until they have been received
    ''' </summary>
    Private Function DownloadOneInvertersServiceSettings() As enGetConfigResult

        ' Asks the selected unit for its service settings, waits until the request has left
        ' TXBuffer, then stores the fan type in column 0 of row CurrentMultiPhaseConfigPhase. The
        ' caller must already have set ConnectionStatus to Connected_BusyDownloading; with any
        ' other status the wait returns LOST_CONNECTION at once.
        Dim OneInvertersServiceSettingsRequest As clsMessage
        OneInvertersServiceSettingsRequest = New clsMessage
        'create a request for the SP PRO to send back the service settings. It will send the entire range of ServiceSettings that it supports, not just what the Version of this 
        'software expects. 
        OneInvertersServiceSettingsRequest.SetWithCreatedReadRequest(49665, 41, enFrom.Read_ServiceTab_DownloadAllSettings)
        ' The request is added at the end of the queue, so anything already queued is handled
        ' first and the wait below includes that time.
        TXBuffer.AddRequestToEnd(OneInvertersServiceSettingsRequest) 'add the request to the TX buffer

        ' The loop has no time limit. It ends only when the request leaves the buffer or the
        ' connection status changes.
        Do
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then Return enGetConfigResult.LOST_CONNECTION 'if connection is lost, exit the sub
            If TXBuffer.IsInBuffer(OneInvertersServiceSettingsRequest.GetRequest) = False Then
                Exit Do 'once the request is successful, exit the loop
            Else
                ' The wait runs on the UI thread. Sleep keeps the loop from spinning, and DoEvents
                ' keeps the form responsive while the request is handled.
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()
            End If
        Loop

        'read the fan type into the first row of the backup if the SP PRO supports it
        If InverterServiceSettingsVersionNumber >= 12 Or ActualSP_PROMultiPhaseStructure > 0 Then
            ' The fan type read runs for service settings version 12 or later, or for any
            ' multi-phase structure. It starts at 0, so if the call leaves it untouched, 0 is
            ' stored.
            Dim FanTypeValue As UInt16 = 0
            ' Reads one value from the selected unit; FanTypeValue is passed to receive it.
            Call MultiPhaseRemoteInverterGetOneValue(51734, FanTypeValue)

            'H'FFFF and H'FFFE are returned while the value is unknown or being initialised, so store zero instead
            If FanTypeValue = 65535 Then FanTypeValue = 0
            If FanTypeValue = 65534 Then FanTypeValue = 0
            ' This overwrites column 0 of the current phase's row. For example, a fan type of 1
            ' read while on L3 goes into row 2, column 0.
            FirmwareBackupServiceSettings(CurrentMultiPhaseConfigPhase, 0) = FanTypeValue
        End If

    End Function

#End Region

#End Region

#Region "Adjust ServiceTab Computer's DateTime Offset from Inverter time"

    ''' <summary>
    ''' Compare inverterTime and ComputerTime without offset. If ComputerTime is within 2 min to 15 min of inverter time, then leave as is. 
    ''' if the Computer's time (without offset) is >15 min from the Inverter's time, the adjust the inverter's time so that computer and inverter 
    ''' times match
    ''' </summary>
    Public Sub CheckTime()
        'This code should read the PC time and time Zone then calculate a time offset. It should pass this time to the subroutine below for setting the inverter to

        If fclsMain.cbDisableAutoTimeSetting.Checked Then Exit Sub 'if user ticked installerOnlyservice.Setting to prevent auto time setting of SP PRO. 

        ' DateDiff counts interval boundaries crossed rather than whole elapsed periods. 10:00:59
        ' against 10:01:00 gives 1 minute, and 09:59 against 10:00 gives 1 hour. Both values are
        ' made positive, so it does not matter which clock is ahead.
        Dim minutesOffset As Long
        minutesOffset = Math.Abs(DateDiff(DateInterval.Minute, Now, InverterTime)) 'when time zones are accurate, this value should be small or zero.
        Dim hoursOffset As Long = Math.Abs(DateDiff(DateInterval.Hour, Now, InverterTime)) 'how many hours the Inverter's time (TimeZone and clock) differs from the Computer's current time setting
        Dim AutoSetUserInverterTime As Boolean = False 'flag to indicate the SP PRO should have its clock setting changed to match the Computer's time and offset if user approves.
        ' Nothing happens unless the status is plain Connected, so a busy download or a lost
        ' connection skips the check.
        If ConnectionStatus = enConnectionStatus.Connected Then
            ' When started with the TimeSync or site-file download command-line option, the
            ' question is never shown. TimeSync still sets the time through the condition below.
            If Not (FoundCLI_TimeSync Or FoundCLI_Download_SiteFile) Then
                ' The usual splash is hidden while the question is up and is put back once it has
                ' been answered or dismissed.
                fclsMain.GetRidOfSplashScreen()


                ' The user is asked only for a gap from 15 minutes up to 23 hour boundaries. For
                ' example, a unit 90 minutes behind gives 90 minutes and 1 or 2 hours, so the
                ' question appears.
                If (minutesOffset >= 15) And (hoursOffset <= 23) Then
                    'if time difference is >=15 minutes but <= 23 hours then
                    'Askthe user if they would like to use this time. Also Disable auto increment of time.
                    Dim splashAskUserToSetTime As New splashShowProgress
                    ' The progress splash is reused as a question dialog by hiding everything
                    ' except the two buttons and the texts.
                    splashAskUserToSetTime.pbProgressBar.Hide()
                    splashAskUserToSetTime.btnOpenDwnldFolder.Hide()
                    splashAskUserToSetTime.btnLaunchPerformanceViewer.Hide()
                    splashAskUserToSetTime.btnCancel.Show()
                    splashAskUserToSetTime.btnOk.Show()
                    splashAskUserToSetTime.tbPassword.Hide()
                    splashAskUserToSetTime.chkbCheckbox.Hide()
                    splashAskUserToSetTime.lblHeadingText.Text = "SP PRO's time is different from the computer's time"
                    splashAskUserToSetTime.lblSmallText.Text = "Would you like to set the SP PRO's time?"
                    ' In R&D mode the raw minute and hour differences and the unit's time are
                    ' added for debugging.
                    If RAndDModeEnabled Then
                        splashAskUserToSetTime.lblSmallText.Text &= vbNewLine & "Debug: Diff in min = " & minutesOffset & "  " & InverterTime.ToString & vbNewLine & "Diff in hours = " & hoursOffset
                    End If

                    ' Shown modeless, with the main form as owner, so the loop below can poll the
                    ' answer and the connection at the same time.
                    splashAskUserToSetTime.Show(fclsMain)

                    'loop until the Ok button is pushed, the splash screen is closed or the connection is lost

                    While Not splashAskUserToSetTime.OkButtonWasPushed And splashAskUserToSetTime.Visible
                        ' The loop ends when OK is pressed, when the dialog is no longer visible
                        ' (closed or cancelled), or when the connection drops, in which case the
                        ' dialog is closed here.
                        System.Threading.Thread.Sleep(50)
                        Application.DoEvents()
                        If ConnectionStatus <> enConnectionStatus.Connected Then
                            splashAskUserToSetTime.Close()
                            Exit While
                        End If
                    End While

                    ' Only OK sets the flag; Cancel, closing the dialog or a lost connection leave
                    ' the time unchanged.
                    If splashAskUserToSetTime.OkButtonWasPushed Then

                        AutoSetUserInverterTime = True
                        splashAskUserToSetTime.Close()
                    End If
                    fclsMain.PutBackSplashScreen()

                End If
            End If

            ' And binds tighter than Or, so this means: (2 to 14 minutes) or more than 23 hours or
            ' user approval or TimeSync. A 5 minute gap is set without asking, a 1 minute gap is
            ' left alone, and a 30 hour gap is set without asking. A 30 minute gap that the user
            ' declined is left alone.
            If (minutesOffset < 15) And (minutesOffset >= 2) Or (hoursOffset > 23) Or AutoSetUserInverterTime Or FoundCLI_TimeSync Then
                'if time diff is < 15 min (but > 2 mins) or is >= 23 hours, wite time/date to the SP PRO with offset 0 (gmt). SP PRO local time zone = GMT
                'This is done automatically 
                'Also do so if the user agreed to the option to do so when greater than the 15 min and < 23 hours
                'Also do so if the user has run the CommandLine "TimeSync" option

                SetInverterTime(Now)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Queues the write of the unit's clock (L1's, the one the service tab sets) to timeData, as
    ''' seven BCD words. CheckTime sets it to the PC's time; the Set Time button to the time chosen.
    ''' </summary>
    Friend Sub SetInverterTime(ByVal timeData As Date)
        'convert time and date into BCD coded array to be send over Canbus
        Dim timeAndDateArray(13) As Byte

        ' Each field is packed as BCD, with tens in the high nibble and units in the low one. For
        ' example, 47 seconds gives 4 and 7, so (4 << 4) Or 7 = &H47 = 71.
        Dim tensSec As Byte = timeData.Second \ 10 'sec
        Dim unitsSec As Byte = timeData.Second Mod 10 'sec in two byte format
        ' Values go only at odd indexes. The even index before each stays 0, so the 14 bytes form
        ' seven two-byte words: seconds, minutes, hours, weekday, day, month and year.
        timeAndDateArray(1) = (tensSec << 4) Or unitsSec

        Dim tensMin As Byte = timeData.Minute \ 10
        Dim unitsMin As Byte = timeData.Minute Mod 10
        timeAndDateArray(3) = (tensMin << 4) Or unitsMin

        Dim tensHour As Byte = timeData.Hour \ 10
        Dim unitsHour As Byte = timeData.Hour Mod 10
        timeAndDateArray(5) = (tensHour << 4) Or unitsHour

        ' The weekday is stored as its plain .NET number, Sunday 0 to Saturday 6. No BCD is needed
        ' because it is a single digit.
        timeAndDateArray(7) = timeData.DayOfWeek

        Dim TensDay As Byte = timeData.Day \ 10
        Dim unitsDay As Byte = timeData.Day Mod 10
        timeAndDateArray(9) = (TensDay << 4) Or unitsDay

        Dim tensMonth As Byte = timeData.Month \ 10
        Dim unitsMonth As Byte = timeData.Month Mod 10

        ' The hundreds digit within the millennium goes into bit 7 of the month byte: 2024 gives
        ' (24 \ 100) = 0, and 2124 gives 1. Shift binds tighter than Or. December 2024 therefore
        ' gives 0 Or (1 << 4) Or 2 = &H12 = 18.
        Dim millenniumYear As Byte = (timeData.Year Mod 1000) \ 100
        If millenniumYear > 100 Then millenniumYear = 100
        timeAndDateArray(11) = millenniumYear << 7 Or tensMonth << 4 Or unitsMonth

        ' Only the last two digits of the year are sent: 2024 gives tens 2 and units 4, so the
        ' byte is &H24 = 36.
        Dim tensYear As Byte = (timeData.Year Mod 100) \ 10
        Dim unitsYear As Byte = timeData.Year Mod 10
        If millenniumYear = 100 Then
            If tensYear > 20 Then tensYear = 20
        End If
        timeAndDateArray(13) = (tensYear << 4) Or unitsYear

        ' The seven words are sent as one write request tagged as a service setting write,
        ' addressed to the clock setting.
        Dim oneinvertersServiceSetting As New clsMessage
        'create a request for the SP PRO to write the date and time
        oneinvertersServiceSetting.SetWithCreatedWriteRequest(1900561, fnConvertByteArrayToUShortArray_LittleEndian(timeAndDateArray), enFrom.Write_ServiceTab_WriteServiceSetting)
        ' The write is only queued. This returns without waiting, so a connection lost
        ' before the write is sent is not reported here.
        TXBuffer.AddRequestToEnd(oneinvertersServiceSetting)

    End Sub


#End Region

#Region "Set the name of the Independent Grid Disconnect text and button"

    ''' <summary>
    ''' Relabels the independent grid group, its button and its range text, and changes the third
    ''' pulldown option to suit the firmware. Both SetState branches that call it run it on every
    ''' call, so the labels follow the unit currently selected.
    ''' </summary>
    Private Sub SetNameOfIndependentGridDisconnect()
        With fclsMain
            ' Versions 7 to 10 offer only Enabled and Disabled, and the backup option is removed.
            ' Every other version, including those below 7, offers the backup option at index 2.
            ' For example, version 9 gets "Independent Grid Sync" and version 11 gets "Sync L1
            ' Phase Only".
            If InverterServiceSettingsVersionNumber >= 7 And InverterServiceSettingsVersionNumber < 11 Then
                NameOfIndependentGridSync = "Independent Grid Sync"
                .gbIndependentGridDisconnect.Text = NameOfIndependentGridSync
                .btnIndependentGridDisconnect.Text = "Set Independent Sync"

                .lblIndependentGridDisconnectNewRange.Text = "[Enabled, Disabled]"
                .cbIndependentGridDisconnect.RemoveItem("Enabled by Backup Select")

            Else
                NameOfIndependentGridSync = "Sync L1 Phase Only"
                .gbIndependentGridDisconnect.Text = NameOfIndependentGridSync
                .btnIndependentGridDisconnect.Text = "Set L1 Phase Sync"

                .lblIndependentGridDisconnectNewRange.Text = "[Enabled, Disabled, Backup]"
                .cbIndependentGridDisconnect.InsertItem("Enabled by Backup Select", 2)

            End If
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Writes 1 to the commissioned-state address, then reads the state back into
    ''' ActualSP_PROIsCommissioned. fnWriteServiceSetting sets the status to
    ''' Connected_BusyDownloading, which fnVerifyCommissionedState requires, so the two calls must
    ''' stay in this order. True means both steps completed, with any defined state read back.
    ''' </summary>
    Friend Function fnCommissionInverter() As Boolean

        Dim WriteAddress As Integer = 51720
        Dim ValueToWrite(0) As UInt16 'value must be 1
        ValueToWrite(0) = 1
        ' A lost connection during the write returns False before the read-back is attempted.
        If Not fnWriteServiceSetting(CUInt(WriteAddress), ValueToWrite, enFrom.Write_InverterCommissionedState) Then Return False

        ' ActualSP_PROIsCommissioned is passed ByRef. As a field it is passed by reference, so the
        ' verify loop sees updates made to it while it waits.
        If Not fnVerifyCommissionedState(51720, enFrom.Read_InverterCommissionedState, ActualSP_PROIsCommissioned) Then Return False

        Return True

    End Function


    'Set Inverter Service Settings

    Public Function SetSingleServiceSetting(ByVal Action As String, _
                                    ByVal AdddressToWriteValueTo As UInteger, _
                                    ByVal ValueToWriteToInverter() As UInt16) As Boolean

        ' Queues one write to the selected unit and waits for it to leave TXBuffer. The caller
        ' must have set ConnectionStatus to Connected_BusyDownloading, as subSetServiceSetting
        ' does, or False comes back at once. False then means either a lost connection or a
        ' rejection reported through OneOrMoreServiceSettingWasOutOfRange.
        Dim oneinvertersServiceSetting As New clsMessage

        'create a request for the SP PRO to write the service setting
        oneinvertersServiceSetting.SetWithCreatedWriteRequest(AdddressToWriteValueTo, ValueToWriteToInverter, enFrom.Write_ServiceTab_WriteServiceSetting)
        TXBuffer.AddRequestToEnd(oneinvertersServiceSetting) 'add the request to the TX buffer

        Do
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then Return False 'if connection is lost, exit the sub
            If TXBuffer.IsInBuffer(oneinvertersServiceSetting.GetRequest) = False Then
                ' The out-of-range flag is read but not cleared here. Callers clear it after
                ' showing the rejection message, which is how they tell a rejection from a lost
                ' connection.
                If OneOrMoreServiceSettingWasOutOfRange Then Return False
                Return True
            Else
                Application.DoEvents()
                ' DoEvents runs before the sleep in this loop so queued UI and message work is
                ' handled on each pass.
                System.Threading.Thread.Sleep(10)
            End If
        Loop

    End Function


    ''' <summary>
    ''' This sub loops through each of the inverters to write to the resepctive inverters
    ''' </summary>
    Public Sub subSetServiceSetting(ByVal PasscodeRequired As Boolean, _
                                    ByVal ServiceSettingTarget As enServiceSettingTarget, _
                                    ByVal Action As String, _
                                    ByVal AdddressToWriteValueTo As UInteger, _
                                    ByVal ValueToWriteToInverter() As UInt16, _
                                    Optional ByVal RestartRequired As Boolean = False)

        ' Writes one service setting to the units chosen by ServiceSettingTarget, showing progress
        ' and the result on a splash. It saves the selected unit, sets the busy status, optionally
        ' checks the passcode on L1, writes, deactivates the passcode, and then restores the
        ' status, the selected unit and TXBuffer.Open. Single units, ThisInverterOnly and L1_Only
        ' share one write path at the end. EntireArray and AllPhases loop over the multi-phase
        ' units.
        Dim InitialUserCheckWasSuccessful As Boolean
        Dim SingleServiceSettingWriteOccurredSuccessfully As Boolean
        ' This stays True throughout, so the success message below appears whenever the common
        ' write succeeds.
        InitialUserCheckWasSuccessful = True

        ' Saved before anything switches units, so the user's selection can be restored at the
        ' end.
        PreviousMultiPhaseBelraRexGatewayID = CurrentMultiPhaseBelrarexGatewayID
        ' The busy status is what the wait loop in SetSingleServiceSetting requires.
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        Dim splashConfigProgress As New splashShowProgress 'this splash screen will display the progress of STD request messaging over the network
        Dim ConfigProgressMessage As String
        Dim ConfigSuccessMessage As String
        Dim ConfigFailMessage As String
        Dim ConfigFailReason As String
        Dim ConfigFailMultiPhaseReason As String

        ' The splash only shows messages here; its progress bar, buttons and password box are
        ' hidden.
        splashConfigProgress.pbProgressBar.Hide()
        splashConfigProgress.btnCancel.Hide()
        splashConfigProgress.btnOk.Hide()
        splashConfigProgress.tbPassword.Hide()

        ' Because this is True, an L1_Only call never exits here. In a multi-phase structure it
        ' always selects unit 0 before writing.
        Dim ThisInverterIsL1Phase As Boolean = True
        'if, for some reason the user had changed from L1 phase to another phase for reading data, set the L1 as the target of the service setting
        If ServiceSettingTarget = enServiceSettingTarget.L1_Only Then
            If Not ThisInverterIsL1Phase Then
                Exit Sub
            Else
                If ActualSP_PROMultiPhaseStructure > 0 Then
                    Call ChangeDestinationSPProByID(0, False)
                End If
            End If
        End If

        splashConfigProgress.Show(fclsMain)

        ' The passcode is always checked on L1. If the check fails, the user's unit is reselected
        ' and the sub returns without writing anything.
        If PasscodeRequired Then
            If ActualSP_PROMultiPhaseStructure > 0 Then Call ChangeDestinationSPProByID(0, False)
            If Not fclsMain.fnAskForAndVerifyPasscode(splashConfigProgress) Then
                ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                Exit Sub
            End If
        End If

        ' Action is used only to build these texts, so it should name the setting as the user
        ' knows it.
        ConfigProgressMessage = "Please wait... setting " & Action 'just used for service settings 
        ConfigSuccessMessage = "Setting " & Action & " succeeded"
        ConfigFailMessage = "Setting " & Action & " failed"
        ConfigFailReason = "SP PRO deemed the setting out of range." & vbNewLine & "Setting has been rejected."
        ' Shown when an AllPhases write finds a phase with no serial number listed.
        ConfigFailMultiPhaseReason = "One or more of the serial numbers identifying the Phase Structure is not present."

        ' The splash shows the progress text before any write is queued.
        splashConfigProgress.ReportConfigOrServiceSettingProgress(ConfigProgressMessage, "", 20)

        ' The passcode step may have moved to L1, so ThisInverterOnly goes back to the unit the
        ' user had selected.
        If ServiceSettingTarget = enServiceSettingTarget.ThisInverterOnly Then
            Call ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
        End If

        If ActualSP_PROMultiPhaseStructure > 0 Then
            'set all inverters in the multi phase configuration
            If ServiceSettingTarget = enServiceSettingTarget.EntireArray Then
                SingleServiceSettingWriteOccurredSuccessfully = True
                ' Units are written by index from the last to 0, so L1 (ID 0) is written last. For
                ' example, three serials give IDs 2, 1, 0. OrElse skips the write when the switch
                ' fails, and the first failure ends the whole operation.
                For ii As Integer = MultiPhaseListOfSerials.Length - 1 To 0 Step -1
                    ' A unit that cannot be switched to fails like a lost write, instead of the
                    ' previous unit being written again in its place.
                    If Not ChangeDestinationSPProByID(ii, False) OrElse Not SetSingleServiceSetting(Action, AdddressToWriteValueTo, ValueToWriteToInverter) Then

                        'if an individual service setting attempted to set a value that was out of range, then display a specific message
                        If OneOrMoreServiceSettingWasOutOfRange Then
                            OneOrMoreServiceSettingWasOutOfRange = False
                            splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, ConfigFailReason)
                        Else
                            splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, "The Connection has been lost")
                        End If
                        Call ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                        TXBuffer.Open = True
                        Exit Sub
                    End If
                Next

            ElseIf ServiceSettingTarget = enServiceSettingTarget.AllPhases Then

                'only write when the serial numbers of all phases of the structure are present
                Dim OkToContinueWithWrite As Boolean = False
                ' Each structure value lists the phases whose master list box must hold a serial.
                ' For example, structure 3 needs L1, L2 and L3, and structure 5 needs L1 and L4. A
                ' value not listed leaves the flag False, so the write is refused.
                Select Case ActualSP_PROMultiPhaseStructure
                    Case 0
                        OkToContinueWithWrite = True

                    Case 1
                        OkToContinueWithWrite = fclsMain.ListBoxMasterL1.Items.Count > 0

                    Case 2
                        OkToContinueWithWrite = (fclsMain.ListBoxMasterL1.Items.Count > 0) And (fclsMain.ListBoxMasterL2.Items.Count > 0)

                    Case 3
                        OkToContinueWithWrite = (fclsMain.ListBoxMasterL1.Items.Count > 0) And (fclsMain.ListBoxMasterL2.Items.Count > 0) And (fclsMain.ListBoxMasterL3.Items.Count > 0)

                    Case 4
                        OkToContinueWithWrite = (fclsMain.ListBoxMasterL1.Items.Count > 0) And (fclsMain.ListBoxMasterL2.Items.Count > 0) And (fclsMain.ListBoxMasterL3.Items.Count > 0) And fclsMain.ListBoxMasterL4.Items.Count > 0

                    Case 5
                        OkToContinueWithWrite = (fclsMain.ListBoxMasterL1.Items.Count > 0) And (fclsMain.ListBoxMasterL4.Items.Count > 0)

                End Select

                ' A refusal ends the sub before any unit is switched or written.
                If Not OkToContinueWithWrite Then
                    splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, ConfigFailMultiPhaseReason)
                    Call ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                    TXBuffer.Open = True
                    Exit Sub
                End If
                Dim OneOrMorePhaseWasSetSuccessfully As Boolean = False
                SingleServiceSettingWriteOccurredSuccessfully = True

                ' Phases are written from L4, shown as the split phase, down to L1. Phases not in
                ' use are skipped, and the first failed switch or write ends the loop with the
                ' failure flag cleared.
                For ii As Integer = 3 To 0 Step -1
                    If ii = 3 Then
                        If Not MultiPhase_L4InUse Then Continue For
                        splashConfigProgress.ReportConfigOrServiceSettingProgress(ConfigProgressMessage, "Setting Split phase", 20)
                        ' AndAlso means a failed switch counts as a failed write, and nothing is
                        ' written to the unit that was selected before.
                        If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL4.Items(0).ToString) AndAlso SetSingleServiceSetting(Action, AdddressToWriteValueTo, ValueToWriteToInverter) Then
                            OneOrMorePhaseWasSetSuccessfully = True
                        Else
                            OneOrMorePhaseWasSetSuccessfully = False
                            SingleServiceSettingWriteOccurredSuccessfully = False
                            Exit For
                        End If
                    End If

                    If ii = 2 Then
                        If Not MultiPhase_L3InUse Then Continue For
                        splashConfigProgress.ReportConfigOrServiceSettingProgress(ConfigProgressMessage, "Setting L3 phase", 20)
                        If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL3.Items(0).ToString) AndAlso SetSingleServiceSetting(Action, AdddressToWriteValueTo, ValueToWriteToInverter) Then
                            OneOrMorePhaseWasSetSuccessfully = True

                        Else
                            SingleServiceSettingWriteOccurredSuccessfully = False
                            Exit For
                        End If
                    End If

                    If ii = 1 Then
                        If Not MultiPhase_L2InUse Then Continue For
                        splashConfigProgress.ReportConfigOrServiceSettingProgress(ConfigProgressMessage, "Setting L2 phase", 20)
                        If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL2.Items(0).ToString) AndAlso SetSingleServiceSetting(Action, AdddressToWriteValueTo, ValueToWriteToInverter) Then
                            OneOrMorePhaseWasSetSuccessfully = True

                        Else
                            SingleServiceSettingWriteOccurredSuccessfully = False
                            Exit For
                        End If
                    End If

                    If ii = 0 Then
                        ' L1 is selected by ID 0 rather than by serial, and its progress text
                        ' appears only in a multi-phase structure.
                        If ActualSP_PROMultiPhaseStructure > 0 Then splashConfigProgress.ReportConfigOrServiceSettingProgress(ConfigProgressMessage, "Setting L1 phase", 20)
                        If ChangeDestinationSPProByID(0, False) AndAlso SetSingleServiceSetting(Action, AdddressToWriteValueTo, ValueToWriteToInverter) Then
                            OneOrMorePhaseWasSetSuccessfully = True

                        Else
                            SingleServiceSettingWriteOccurredSuccessfully = False
                            Exit For
                        End If
                    End If

                Next
                ' The rejection message takes priority. The flag is cleared after it is used so
                ' the next write starts clean.
                If SingleServiceSettingWriteOccurredSuccessfully Then
                    splashConfigProgress.ReportConfigOrServiceSettingSuccess(ConfigSuccessMessage, "", 1000)
                ElseIf OneOrMoreServiceSettingWasOutOfRange Then
                    OneOrMoreServiceSettingWasOutOfRange = False
                    splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, ConfigFailReason)
                Else
                    splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, "The Connection has been lost")
                End If

            ElseIf ServiceSettingTarget = enServiceSettingTarget.L1_Only Then
                ' Reselecting ID 0 here means the common write below always goes to L1, even if
                ' the passcode step was skipped.
                ChangeDestinationSPProByID(0, False)
            End If

        End If

        ' This write path is shared by single-unit structures, ThisInverterOnly and L1_Only. In
        ' multi-phase, EntireArray and AllPhases have already done their writing above.
        If ActualSP_PROMultiPhaseStructure = 0 Or ServiceSettingTarget = enServiceSettingTarget.ThisInverterOnly Or ServiceSettingTarget = enServiceSettingTarget.L1_Only Then

            ' One write to whichever unit is currently selected.
            SingleServiceSettingWriteOccurredSuccessfully = SetSingleServiceSetting(Action, AdddressToWriteValueTo, ValueToWriteToInverter)

            ' A rejected setting is reported with the out-of-range reason and the flag is cleared;
            ' any other failure is reported as a lost connection.
            If SingleServiceSettingWriteOccurredSuccessfully = False Then
                If OneOrMoreServiceSettingWasOutOfRange Then
                    OneOrMoreServiceSettingWasOutOfRange = False
                    splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, ConfigFailReason)
                Else
                    splashConfigProgress.ReportConfigOrServiceSettingFailure(ConfigFailMessage, "The Connection has been lost")
                End If

            ElseIf SingleServiceSettingWriteOccurredSuccessfully = InitialUserCheckWasSuccessful Then
                ' Reached whenever the single write succeeded, because
                ' InitialUserCheckWasSuccessful is always True.
                splashConfigProgress.ReportConfigOrServiceSettingSuccess("Setting " & Action & " succeeded", "", 1000)
            End If

        End If
        If ServiceSettingTarget = enServiceSettingTarget.L1_Only Then
            'if the user had originally selected a non L1 inverter but only needed to write to L1 then, go back to the original inverter
        End If

        'if the user requires a passcode to Change the setting for example:  Smart Card Enable, Self export enabled/disable request
        If PasscodeRequired Then
            'deactivate the passcode on the L1 phase immediately after sending the setting
            If ActualSP_PROMultiPhaseStructure > 0 And CurrentMultiPhaseBelrarexGatewayID > 0 Then Call ChangeDestinationSPProByID(0, False)
            ' Writing 0 to the passcode address on L1 is only queued and not awaited, so it may
            ' still be pending when the status returns to Connected below.
            TXBuffer.AddWriteRequestToEnd(40962, New UInt16() {0}, enFrom.PasscodeDeactivation)
        End If

        'restore connection status. Either to connection lost, connected with minor fault, mahjor fault
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
        'always change back to the multiPhaseL1UnitOriginal (if L1 or single phase was not selected) when exiting this sub
        If ActualSP_PROMultiPhaseStructure > 0 Then
            ' The user's unit is reselected only if it differs from the one now selected, which
            ' avoids a needless switch.
            If Not (CurrentMultiPhaseBelrarexGatewayID = PreviousMultiPhaseBelraRexGatewayID) Then
                Call ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
            End If
        End If

        ' TXBuffer is reopened on this normal exit path whatever the write results were.
        TXBuffer.Open = True
        'if required, inform the user that a restart is required
        If RestartRequired And SingleServiceSettingWriteOccurredSuccessfully Then
            ' The restart question appears only if a restart is needed and the last write
            ' succeeded. For EntireArray the flag stays True from before its loop unless that loop
            ' exits early.
            If splashConfigProgress.AskYesNo("Setting " & Action & " succeeded", "The SP PRO must be restarted for the setting to take effect.", "Restart Now", "Later") = splashShowProgress.YesNoAnswer.Yes Then

                ' On Yes the reset is requested, the splash is closed and the sub returns. Later
                ' falls through to the normal close.
                fclsFirmwareUpdate.ResetInverterNow(True)
                splashConfigProgress.Close()
                Exit Sub

            End If
        End If
        splashConfigProgress.Close()

    End Sub

    ''' <summary>
    ''' Zeroes one current shunt in two steps. It first reads the shunt's present value into
    ''' ValueUsedForZeroingShunt, then refuses if the reading is too large. Otherwise it queues a
    ''' write of 1 to the zero address. Which shunt is affected depends only on the two addresses
    ''' the caller passes.
    ''' </summary>
    Public Sub subZeroShuntServiceSetting(ByVal PasscodeRequired As Boolean, _
                                    ByVal ActionMessage As String, _
                                    ByVal SuccessMessage As String, _
                                    ByVal AdddressToWriteValueTo As UInteger, _
                                    ByVal AddressToReadValueFrom As UInteger)
        'Used to Zero the Shunts, which requires 1) to read the current value of the shunt and 2) to write an offset value
        'to the shunt to set its value to zero
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        Dim splashConfigProgress As New splashShowProgress 'this splash screen will display the progress of STD request messaging over the network

        splashConfigProgress.pbProgressBar.Hide()
        splashConfigProgress.btnCancel.Hide()
        splashConfigProgress.btnOk.Hide()
        splashConfigProgress.tbPassword.Hide()
        splashConfigProgress.Show(fclsMain)
        ' A wrong or cancelled passcode ends the sub before anything is read or written.
        If PasscodeRequired Then
            If Not fclsMain.fnAskForAndVerifyPasscode(splashConfigProgress) Then
                Exit Sub
            End If
        End If
        ' The splash shows the caller's action text before the read is queued.
        splashConfigProgress.ReportConfigOrServiceSettingProgress(ActionMessage, "", 20)

        Dim ReadCurrentShuntValueRequest As clsMessage
        ReadCurrentShuntValueRequest = New clsMessage
        'create a request for the SP PRO to read the present value of the selected shunt
        ReadCurrentShuntValueRequest.SetWithCreatedReadRequest(AddressToReadValueFrom, 0, enFrom.Read_ServiceTab_ValueUsedForZeroingShunt)
        ' The read uses length 0, like the other single-value reads in this module.
        TXBuffer.AddRequestToEnd(ReadCurrentShuntValueRequest) 'add the request to the TX buffer

        Do
            ' A lost connection only leaves the loop here; the check just after it reports the
            ' failure.
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then Exit Do 'if connection is lost, exit the sub
            If TXBuffer.IsInBuffer(ReadCurrentShuntValueRequest.GetRequest) = False Then
                Application.DoEvents()
                Exit Do 'once the request is successful, exit the loop
            Else
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            End If
        Loop

        ' The reading is used only if the connection stayed busy through the read.
        If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
            splashConfigProgress.ReportConfigOrServiceSettingFailure("The Connection has been lost", "")
            Exit Sub
        End If

        ' The raw value is taken as signed, so large readings in either direction count. For
        ' example, a reading of -2000 or 2000 aborts, while 100 or -100 goes ahead.
        If Math.Abs(fnConvertUshortToShort(ValueUsedForZeroingShunt)) > 1638 Then
            'abort zeroing shunt due to shunt reading greater than zero or an error to read current.
            Select Case AdddressToWriteValueTo
                ' The write address chooses which shunt the abort message names. Any other address
                ' shows no message.
                Case 41531
                    splashConfigProgress.ReportConfigOrServiceSettingFailure("Zeroing shunt aborted", "Shunt 1 is indicating that there is current flowing." & vbNewLine & _
                                                                         "Ensure no current is flowing through shunt and that shunt sense is wired correctly.")
                Case 41532
                    splashConfigProgress.ReportConfigOrServiceSettingFailure("Zeroing shunt aborted", "Shunt 2 is indicating that there is current flowing." & vbNewLine & _
                                                                         "Ensure no current is flowing through shunt and that shunt sense is wired correctly.")
            End Select
            ' After an abort the status goes back to Connected so other requests can run again.
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
            Exit Sub
        End If

        Dim ZeroCurrentShuntRequest As clsMessage
        ZeroCurrentShuntRequest = New clsMessage
        'create a request for the SP PRO to zero the selected shunt
        ZeroCurrentShuntRequest.SetWithCreatedWriteRequest(AdddressToWriteValueTo, New UInt16() {1}, enFrom.Write_ServiceTab_WriteServiceSetting)
        ' The write sends the single word 1, not the value that was read, so the zeroing itself
        ' happens on the unit.
        TXBuffer.AddRequestToEnd(ZeroCurrentShuntRequest) 'add the request to the TX buffer

        Do
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                splashConfigProgress.ReportConfigOrServiceSettingFailure("The Connection has been lost", "")
                Exit Sub
            Else
                If TXBuffer.IsInBuffer(ZeroCurrentShuntRequest.GetRequest) = False Then
                    ' Success is shown and the splash closed as soon as the write has left the
                    ' buffer.
                    splashConfigProgress.ReportConfigOrServiceSettingSuccess(SuccessMessage, "", 1000)
                    splashConfigProgress.Close()
                    Exit Do 'once the request is successful, exit the loop
                Else
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                End If
            End If

        Loop
        ' Connected is restored only if the status is still busy, so a lost-connection status set
        ' while waiting is kept.
        If ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
    End Sub

#Region "Write Single Service Setting and verify"

    'Save uManager value to CAN-BUS

    Friend Function fnWriteServiceSetting(ByVal Address As UInt32, ByVal ValueToWriteToInverter() As UInt16, ByVal enFromByte As enFrom) As Boolean

        ' Queues one write and waits until it leaves TXBuffer. It returns False only if the status
        ' stops being Connected_BusyDownloading, and it does not check
        ' OneOrMoreServiceSettingWasOutOfRange.
        Dim WriteLen As Integer = ValueToWriteToInverter.Length
        Dim RequestMessage As clsMessage
        RequestMessage = New clsMessage

        ' The busy status is set here and not restored on return. Verify calls made afterwards,
        ' such as in fnCommissionInverter, depend on it still being set.
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)
        RequestMessage.SetWithCreatedWriteRequest(Address, ValueToWriteToInverter, enFromByte)
        TXBuffer.AddRequestToEnd(RequestMessage)

        Do
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If TXBuffer.IsInBuffer(RequestMessage.GetRequest) = False Then
                Application.DoEvents()
                Exit Do
            End If

            Application.DoEvents()
            System.Threading.Thread.Sleep(10)

        Loop

        ' True only means the request left the buffer while the connection stayed busy; the caller
        ' must read the value back to confirm it.
        Return True

    End Function

    'Verify New Service Setting

    Friend Function fnVerifySingleServiceSettingUShort(ByVal Address As UInt32, ByVal enFromByte As enFrom, ByRef UShortValueAwaitingReturn As UInt16) As Boolean

        ' Reads one 16-bit value and waits for it to arrive in UShortValueAwaitingReturn. The
        ' caller must pass the field that response handling updates. A field is passed ByRef as a
        ' true reference, while a property would be copied in and out and never change during the
        ' wait.
        Dim RequestMessage As clsMessage
        RequestMessage = New clsMessage

        ' 65534 is the marker for "no value yet". The loop keeps waiting while it is present.
        UShortValueAwaitingReturn = 65534
        RequestMessage.SetWithCreatedReadRequest(Address, 0, enFromByte)
        TXBuffer.AddRequestToEnd(RequestMessage)

        Do
            ' Unlike the string and commissioned-state versions, this accepts both Connected and
            ' Connected_BusyDownloading, so it can be used without the busy status being set
            ' first.
            If ConnectionStatus <> enConnectionStatus.Connected And ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If TXBuffer.IsInBuffer(RequestMessage.GetRequest) = False Then
                ' If the request has been handled but the marker is still there, the same message
                ' is queued again. The loop therefore keeps asking until a value arrives or the
                ' connection drops.
                If UShortValueAwaitingReturn <> 65534 Then
                    Application.DoEvents()
                    Exit Do
                Else
                    RequestMessage.SetWithCreatedReadRequest(Address, 0, enFromByte)
                    TXBuffer.AddRequestToEnd(RequestMessage)
                End If
            End If

            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop

        ' True means a value other than the marker arrived; the caller compares it with what was
        ' written.
        Return True
    End Function

    ''' <summary>
    ''' Works like the 16-bit version, but for a string setting, with an empty string as the "not
    ''' yet received" marker.
    ''' </summary>
    Friend Function fnVerifySingleServiceSettingString(ByVal Address As UInt32, ByVal enFromByte As enFrom, ByRef StringValueAwaitingReturn As String) As Boolean

        Dim RequestMessage As clsMessage
        RequestMessage = New clsMessage

        ' The marker is set before queuing, so an old value cannot end the wait early.
        StringValueAwaitingReturn = ""
        RequestMessage.SetWithCreatedReadRequest(Address, 0, enFromByte)
        TXBuffer.AddRequestToEnd(RequestMessage)
        ' The status is set to busy after the request is queued. The loop below treats any other
        ' status as a lost connection.
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        Do
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If TXBuffer.IsInBuffer(RequestMessage.GetRequest) = False Then
                ' Any non-empty text ends the wait; a handled request with no text is sent again.
                If StringValueAwaitingReturn <> "" Then
                    Application.DoEvents()
                    Exit Do
                Else
                    RequestMessage.SetWithCreatedReadRequest(Address, 0, enFromByte)
                    TXBuffer.AddRequestToEnd(RequestMessage)
                End If
            End If

            Application.DoEvents()
            ' This loop and the commissioned-state loop wait 50 ms between checks, while the write
            ' and 16-bit loops wait 10 ms.
            System.Threading.Thread.Sleep(50)
        Loop

        Return True

    End Function

    ''' <summary>
    ''' Reads the commissioned state back after a write. It returns True once any state other than
    ''' StateUndefined has been stored through the ByRef argument, whichever state that is.
    ''' </summary>
    Friend Function fnVerifyCommissionedState(ByVal Address As UInt32, ByVal enFromByte As enFrom, ByRef CommissionedStateValueAwaitingReturn As enCommissionedState) As Boolean

        Dim RequestMessage As clsMessage
        RequestMessage = New clsMessage

        ' StateUndefined marks "no answer yet". The wait needs Connected_BusyDownloading, so this
        ' must follow a call that set it, as fnCommissionInverter does through
        ' fnWriteServiceSetting.
        CommissionedStateValueAwaitingReturn = enCommissionedState.StateUndefined
        RequestMessage.SetWithCreatedReadRequest(Address, 0, enFromByte)
        TXBuffer.AddRequestToEnd(RequestMessage)

        Do
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If TXBuffer.IsInBuffer(RequestMessage.GetRequest) = False Then
                If CommissionedStateValueAwaitingReturn <> enCommissionedState.StateUndefined Then
                    Application.DoEvents()
                    Exit Do
                Else
                    ' A request that was handled without a state arriving is sent again, so the
                    ' wait ends only with a defined state or a lost connection.
                    RequestMessage.SetWithCreatedReadRequest(Address, 0, enFromByte)
                    TXBuffer.AddRequestToEnd(RequestMessage)
                End If
            End If

            Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        Loop

        Return True

    End Function


#End Region

End Module
