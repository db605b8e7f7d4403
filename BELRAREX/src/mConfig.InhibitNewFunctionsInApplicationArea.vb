' Brings the main form's configuration controls into line with the settings version in
' InverterConfigurationSettingsVersionNumber, together with the connection status, the application
' type text, the hardware revision and the R&D and installer flags. The work is a fixed sequence
' of feature blocks, each keyed to a version threshold from 14 to 47: below its threshold a block
' disables or hides its controls and usually forces their text or value to a fixed default, and at
' or above it re-enables them and leaves the user's current values alone. Other blocks change
' numeric limits with matching range labels, or add and remove combo box items. Later blocks read
' combo texts that earlier blocks may just have forced, and several controls are written by more
' than one block, so the last write wins and reordering blocks changes the result. After the lists
' settle, helper routines run and the offline shunt and KACO snapshot values are taken from the
' final control state.
Partial Module mConfig
    Public Sub InhibitNewFunctionsInApplicationArea()

        'Add or Remove config settings based on the settings config version

        With fclsMain

            '   Grid Capacity Limiting and AC Charger Lockout

            If InverterConfigurationSettingsVersionNumber < 14 Then
                ' Below version 14 both schedule groups are disabled and all eight schedule combos
                ' are forced to "Disabled", so no schedule from an older configuration stays
                ' active. The version 14 branch re-enables the groups but does not touch those
                ' texts, so whatever the combos hold is kept.
                .gbGridCapacitySchedule.Enabled = False
                .cbAcInputSchedule1.Text = "Disabled"
                .cbAcInputSchedule2.Text = "Disabled"
                .cbAcInputSchedule3.Text = "Disabled"
                .cbAcInputSchedule4.Text = "Disabled"

                .gbAcChargerLockoutSchedule.Enabled = False
                .cbAcChargerLockoutSchedule1.Text = "Disabled"
                .cbAcChargerLockoutSchedule2.Text = "Disabled"
                .cbAcChargerLockoutSchedule3.Text = "Disabled"
                .cbAcChargerLockoutSchedule4.Text = "Disabled"

                ' Labels here are greyed by setting ForeColor to GrayText rather than by disabling
                ' them. The other branch sets ControlText back, so the two branches must stay
                ' paired.
                .lblAllowExportInputEdge.ForeColor = SystemColors.GrayText
                .cbAllowExportInputEdge.Enabled = False
                .lblGridAvailableInputEdge.ForeColor = SystemColors.GrayText
                .cbGridAvailableInputEdge.Enabled = False
                .lblAllowExportInput.ForeColor = SystemColors.GrayText
                .cbAllowExportInput.Enabled = False

                ' Called at the same point in both branches, so it runs whatever the version. It
                ' always runs after the three input combos above have had their Enabled state set.
                .AllowGridBackupSettings()

                ' Each alternative AC limit is a label, a range label, a numeric box and a text
                ' box. All four are greyed or disabled together, here for versions below 14 and
                ' restored together in the version 14 branch.
                .lblAlternativeACVMin.ForeColor = SystemColors.GrayText
                .lblAlternativeACVMinRange.ForeColor = SystemColors.GrayText
                .nudAlternativeACVMin.Enabled = False
                .tbAlternativeACVMin.Enabled = False

                .lblAlternativeACVMax.ForeColor = SystemColors.GrayText
                .lblAlternativeACVMaxRange.ForeColor = SystemColors.GrayText
                .nudAlternativeACVMax.Enabled = False
                .tbAlternativeACVMax.Enabled = False

                .lblAlternativeACFreqMin.ForeColor = SystemColors.GrayText
                .lblAlternativeACFreqMinRange.ForeColor = SystemColors.GrayText
                .nudAlternativeACFreqMin.Enabled = False
                .tbAlternativeACFreqMin.Enabled = False

                .lblAlternativeACFreqMax.ForeColor = SystemColors.GrayText
                .lblAlternativeACFreqMaxRange.ForeColor = SystemColors.GrayText
                .nudAlternativeACFreqMax.Enabled = False
                .tbAlternativeACFreqMax.Enabled = False

            Else
                .gbGridCapacitySchedule.Enabled = True
                .gbAcChargerLockoutSchedule.Enabled = True

                .lblAllowExportInputEdge.ForeColor = SystemColors.ControlText
                .cbAllowExportInputEdge.Enabled = True
                .lblGridAvailableInputEdge.ForeColor = SystemColors.ControlText
                .cbGridAvailableInputEdge.Enabled = True
                .lblAllowExportInput.ForeColor = SystemColors.ControlText
                .cbAllowExportInput.Enabled = True

                .AllowGridBackupSettings()

                .lblAlternativeACVMin.ForeColor = SystemColors.ControlText
                .lblAlternativeACVMinRange.ForeColor = SystemColors.ControlText
                .nudAlternativeACVMin.Enabled = True
                .tbAlternativeACVMin.Enabled = True

                .lblAlternativeACVMax.ForeColor = SystemColors.ControlText
                .lblAlternativeACVMaxRange.ForeColor = SystemColors.ControlText
                .nudAlternativeACVMax.Enabled = True
                .tbAlternativeACVMax.Enabled = True

                .lblAlternativeACFreqMin.ForeColor = SystemColors.ControlText
                .lblAlternativeACFreqMinRange.ForeColor = SystemColors.ControlText
                .nudAlternativeACFreqMin.Enabled = True
                .tbAlternativeACFreqMin.Enabled = True

                .lblAlternativeACFreqMax.ForeColor = SystemColors.ControlText
                .lblAlternativeACFreqMaxRange.ForeColor = SystemColors.ControlText
                .nudAlternativeACFreqMax.Enabled = True
                .tbAlternativeACFreqMax.Enabled = True

            End If

            ' Periodic Recharge

            If InverterConfigurationSettingsVersionNumber < 15 Then
                ' Below version 15 periodic recharge and the grid fail beeper are forced to
                ' "Disabled". Unlike the labels in the first block, the combos, labels and numeric
                ' box are both disabled and greyed.
                .cbPeriodicRecharge.Text = "Disabled"
                .cbPeriodicRecharge.Enabled = False
                .cbPeriodicRecharge.ForeColor = SystemColors.GrayText
                .lblPeriodicRecharge.Enabled = False
                .lblPeriodicRecharge.ForeColor = SystemColors.GrayText
                .lblMaxDaysBetweenPeriodicRecharge.Enabled = False
                .lblMaxDaysBetweenPeriodicRecharge.ForeColor = SystemColors.GrayText
                .lblMaxDaysBetweenPeriodicRechargeRange.Enabled = False
                .lblMaxDaysBetweenPeriodicRechargeRange.ForeColor = SystemColors.GrayText
                .nudMaxDaysBetweenPeriodicRecharge.Enabled = False
                .nudMaxDaysBetweenPeriodicRecharge.ForeColor = SystemColors.GrayText

                .cbGridFailBeeper.Text = "Disabled"
                .cbGridFailBeeper.Enabled = False
                .cbGridFailBeeper.ForeColor = SystemColors.GrayText
                .lblGridFailBeeper.Enabled = False
                .lblGridFailBeeper.ForeColor = SystemColors.GrayText

                ' The lowest allowed AC voltage minimum depends on version: -15 percent below
                ' version 15 and -25 percent from 15. The range label text is rewritten with the
                ' same bound so that label and limit agree, for example "[-1 - -25 %]" at version
                ' 15.
                .nudACVMin.Minimum = -15
                .lblACVMinRange.Text = "[-1 - -15 %]"
                .nudAlternativeACVMin.Minimum = -15
                .lblAlternativeACVMinRange.Text = "[-1 - -15 %]"
            Else
                .cbPeriodicRecharge.Enabled = True
                .cbPeriodicRecharge.ForeColor = SystemColors.ControlText
                .lblPeriodicRecharge.Enabled = True
                .lblPeriodicRecharge.ForeColor = SystemColors.ControlText
                .lblMaxDaysBetweenPeriodicRecharge.Enabled = True
                .lblMaxDaysBetweenPeriodicRecharge.ForeColor = SystemColors.ControlText
                .lblMaxDaysBetweenPeriodicRechargeRange.Enabled = True
                .lblMaxDaysBetweenPeriodicRechargeRange.ForeColor = SystemColors.ControlText
                .nudMaxDaysBetweenPeriodicRecharge.Enabled = True
                .nudMaxDaysBetweenPeriodicRecharge.ForeColor = SystemColors.ControlText

                .cbGridFailBeeper.Enabled = True
                .cbGridFailBeeper.ForeColor = SystemColors.ControlText
                .lblGridFailBeeper.Enabled = True
                .lblGridFailBeeper.ForeColor = SystemColors.ControlText

                .nudACVMin.Minimum = -25
                .lblACVMinRange.Text = "[-1 - -25 %]"
                .nudAlternativeACVMin.Minimum = -25
                .lblAlternativeACVMinRange.Text = "[-1 - -25 %]"
            End If


            ' Power-Up Mode

            If InverterConfigurationSettingsVersionNumber < 16 Then
                ' Below version 16 power-up mode is forced to "Idle" and the KACO port to
                ' "Disabled". A disabled KACO port later makes OfflineNumberOfKacosConnected zero.
                .cbPowerUpMode.Text = "Idle"
                .gbPowerUpMode.Enabled = False

                .cbKacoPort.Text = "Disabled"
                .gbKacoMode.Enabled = False
            Else
                .gbPowerUpMode.Enabled = True
                ' VB's And evaluates every operand. KACO stays off only when multi-phase is not
                ' "Disabled", the version is at least 17 and the hardware revision is below 20.
                ' Version 16 always fails the middle test and keeps KACO enabled. This reads
                ' cbMultiplePhase.Text before the multi-phase block below may force it to
                ' "Disabled", so it sees the value from before this call.
                If .cbMultiplePhase.Text <> "Disabled" And InverterConfigurationSettingsVersionNumber >= 17 And InverterHardwareRevision < 20 Then
                    'Disable Kaco for multi-phase systems on hardware revisions < 20
                    .cbKacoPort.Text = "Disabled"
                    .gbKacoMode.Enabled = False
                Else
                    .gbKacoMode.Enabled = True
                End If
            End If
            'Multiple Chargers
            If InverterConfigurationSettingsVersionNumber < 17 Then
                ' Below version 17 the multiple chargers group is disabled and its combo is forced
                ' to "Disabled".
                .gbMultipleChargers.Enabled = False
                .cbMultipleChargers.Text = "Disabled"
            Else
                .gbMultipleChargers.Enabled = True
            End If
            'Multiple Phase
            If InverterConfigurationSettingsVersionNumber >= 40 And ConnectionStatus <> enConnectionStatus.Disconnected Then 'Remove it from the screen
                ' ConfigFeatureIsDropped is True only while the two assignments below run and is
                ' cleared straight after, so any code that reads it during those changes can tell
                ' them apart from ordinary edits.
                ConfigFeatureIsDropped = True
                .cbMultiplePhase.Enabled = False
                .cbMultiplePhase.Text = "Disabled"
                ConfigFeatureIsDropped = False
            ElseIf InverterConfigurationSettingsVersionNumber < 18 Then
                ' Below version 18 the combo is disabled and forced to "Disabled" before the AC
                ' coupled inverter controls are adjusted, so that routine sees the forced text.
                .cbMultiplePhase.Enabled = False
                .cbMultiplePhase.Text = "Disabled"
                .AllowAcCoupledInverterControlSettings()
            Else
                .cbMultiplePhase.Enabled = True
                .AllowAcCoupledInverterControlSettings()
            End If

            'ACExport Power Limit
            If InverterConfigurationSettingsVersionNumber < 20 Then
                ' Below version 20 the export limit combo is forced to "Disabled", the power
                ' override input to "None" and the charger lockout schedule mode to "Disabled".
                ' The KACO count box, its labels and those two inputs are disabled with it.
                .gbACExportPowerLimit.Enabled = False
                .cbExportCapacityLimitEnable.Text = "Disabled"
                .lblNumberOfKacosConnected.Enabled = False
                .lblNumberOfKacocsConnectedRange.Enabled = False
                .nudNumberOfKacosConnected.Enabled = False
                .nudNumberOfKacosConnected.ForeColor = SystemColors.GrayText

                .lblPowerOverrideInput.Enabled = False
                .cbPowerOverrideInput.Enabled = False
                .cbPowerOverrideInput.Text = "None"

                .lblAcChargerLockoutScheduleMode.Enabled = False
                .cbAcChargerLockoutScheduleMode.Enabled = False
                .cbAcChargerLockoutScheduleMode.Text = "Disabled"
            Else
                .gbACExportPowerLimit.Enabled = True
                .lblNumberOfKacosConnected.Enabled = True
                .lblNumberOfKacocsConnectedRange.Enabled = True
                .nudNumberOfKacosConnected.Enabled = True

                .lblPowerOverrideInput.Enabled = True
                .cbPowerOverrideInput.Enabled = True

                .lblAcChargerLockoutScheduleMode.Enabled = True
                .cbAcChargerLockoutScheduleMode.Enabled = True
            End If
            'Generic AC Coupling
            If InverterConfigurationSettingsVersionNumber < 22 Then
                ' For versions below 22 the now-status group and the charge status label and text
                ' box are hidden, not only disabled. The version 22 branch makes all three visible
                ' again.
                .cbGenericAcCoupling.Text = "Disabled"
                .gbGenericAcCoupling.Enabled = False
                .gbNow_SystemRegulationStatus.Visible = False
                .lblChargeStatusNow.Visible = False
                .tbChargeStatusNow.Visible = False

            Else
                .gbGenericAcCoupling.Enabled = True
                .gbNow_SystemRegulationStatus.Visible = True
                .lblChargeStatusNow.Visible = True
                .tbChargeStatusNow.Visible = True

            End If
            ' Parallel Connect
            If InverterConfigurationSettingsVersionNumber < 23 Then
                ' Below version 23 the parallel connect group is disabled and its mode is forced
                ' to "Disabled".
                .gbParallelConnectMode.Enabled = False
                .cbParallelConnectMode.Text = "Disabled"
            Else
                .gbParallelConnectMode.Enabled = True
            End If
            ' Visibility follows only RAndDModeEnabled, whatever the version. Outside R&D mode the
            ' group is hidden even when the branch above has enabled it.
            .gbParallelConnectMode.Visible = RAndDModeEnabled
            ' Synch overload shutdown count trips
            If InverterConfigurationSettingsVersionNumber < 24 Then
                ' Below version 24 the overload trip counting combo falls back to "Normal" instead
                ' of "Disabled".
                .gbSynchOverloadShutdownCountTrips.Enabled = False
                .cbSynchOverloadShutdownCountTrips.Text = "Normal"
            Else
                .gbSynchOverloadShutdownCountTrips.Enabled = True
            End If
            ' Kaco Link Test
            If InverterConfigurationSettingsVersionNumber < 25 Then
                ' Below version 25 the KACO link test group is disabled and KACO fallback is
                ' forced to "Disabled".
                .gbKacoLinkTest.Enabled = False
                .lblKacoFallback.Enabled = False
                .cbKacoFallback.Enabled = False
                .cbKacoFallback.Text = "Disabled"
            Else
                .gbKacoLinkTest.Enabled = True
                .lblKacoFallback.Enabled = True
                .cbKacoFallback.Enabled = True
            End If
            ' Charge efficiency index, source pretrip and islanding power limit
            If InverterConfigurationSettingsVersionNumber < 26 Then
                ' Below version 26 these controls are only disabled. No text or value is forced,
                ' so their stored settings remain as loaded.
                .gbChargeEfficiencyIndexSS.Enabled = False
                .gbDisableSourcePretrip.Enabled = False
                .lblIslandingPowerLimit.Enabled = False
                .lblIslandingPowerLimitRange.Enabled = False
                .nudIslandingPowerLimit.Enabled = False
                .cbIslandingPowerLimitUnits.Enabled = False
            Else
                .gbChargeEfficiencyIndexSS.Enabled = True
                .gbDisableSourcePretrip.Enabled = True
                .lblIslandingPowerLimit.Enabled = True
                .lblIslandingPowerLimitRange.Enabled = True
                .nudIslandingPowerLimit.Enabled = True
                .cbIslandingPowerLimitUnits.Enabled = True
            End If
            ' AC coupled alarm output, inverter lockout input and KACO export pre-trip power limit
            If InverterConfigurationSettingsVersionNumber < 29 Then
                ' Below version 29 the alarm output and lockout input are reset to "None" and the
                ' lockout edge to "Active High", then disabled.
                .cbAcCoupledAlarmOutput.Text = "None"
                .cbAcCoupledAlarmOutput.Enabled = False
                .lblAcCoupledAlarmOutput.Enabled = False
                .cbInverterLockoutInput.Text = "None"
                .cbInverterLockoutInput.Enabled = False
                .lblInverterLockoutInput.Enabled = False
                .cbInverterLockoutInputEdge.Text = "Active High"
                .cbInverterLockoutInputEdge.Enabled = False
                .lblInverterLockoutInputEdge.Enabled = False

                ' The pre-trip limit box's minimum, maximum and units combo are handed to
                ' ConvertInputPowerSetting with a fixed 5000 for versions below 29. The next call
                ' uses the scaled source power maximum for version 29 and above.
                ConvertInputPowerSetting(.nudKacoExportPreTripPowerLimit.Minimum, .nudKacoExportPreTripPowerLimit.Maximum, .cbKacoExportPreTripPowerLimitUnits, 5000)
            Else
                .cbAcCoupledAlarmOutput.Enabled = True
                .lblAcCoupledAlarmOutput.Enabled = True
                .cbInverterLockoutInput.Enabled = True
                .lblInverterLockoutInput.Enabled = True
                .cbInverterLockoutInputEdge.Enabled = True
                .lblInverterLockoutInputEdge.Enabled = True

                ' CUShort raises an OverflowException when ACSourcePowerMaxExtremeKW times 100 is
                ' negative or above 65535, and rounds fractions. For example 30 kW gives 3000. The
                ' range label written after this If is built from whatever limits and units text
                ' result, formatted "0.0". A minimum of 0, a maximum of 50 and units "kW" would
                ' read "[0.0 - 50.0 kW]".
                ConvertInputPowerSetting(.nudKacoExportPreTripPowerLimit.Minimum, .nudKacoExportPreTripPowerLimit.Maximum, .cbKacoExportPreTripPowerLimitUnits, CUShort(ACSourcePowerMaxExtremeKW * 100))
            End If
            ' KACO export pre-trip power limit range
            .lblKacoExportPreTripPowerLimitRange.Text = "[" + Format(.nudKacoExportPreTripPowerLimit.Minimum, "0.0") + " - " + Format(.nudKacoExportPreTripPowerLimit.Maximum, "0.0") + " " + .cbKacoExportPreTripPowerLimitUnits.Text + "]"



            ' The 10 minute disconnect trip is editable from version 27 up to but not including
            ' 44, and also at 44 or above while disconnected. For example version 45 is disabled
            ' when connected and enabled when disconnected, and version 26 is disabled in both
            ' cases.
            If InverterConfigurationSettingsVersionNumber >= 27 And (InverterConfigurationSettingsVersionNumber < 44 Or ConnectionStatus = enConnectionStatus.Disconnected) Then
                .lblSourceRmsVoltage10MinDisconnectTrip.Enabled = True
                .lblSourceRmsVoltage10MinDisconnectTripRange.Enabled = True
                .nudSourceRmsVoltage10MinDisconnectTrip.Enabled = True
            Else
                .lblSourceRmsVoltage10MinDisconnectTrip.Enabled = False
                .lblSourceRmsVoltage10MinDisconnectTripRange.Enabled = False
                .nudSourceRmsVoltage10MinDisconnectTrip.Enabled = False
            End If
            If InverterConfigurationSettingsVersionNumber < 27 Then
                .gbKacoExportPreTrip.Enabled = False
                ' Below version 27 the pre-trip limit is pinned to its maximum. The maximum was
                ' computed above, so this must stay after the ConvertInputPowerSetting calls. Both
                ' power factors become 1 lagging and the correction mode gets its fixed p.f. text.
                .nudKacoExportPreTripPowerLimit.Value = .nudKacoExportPreTripPowerLimit.Maximum
                .nudSupportPowerFactor.Value = 1
                .nudChargePowerFactor.Value = 1
                .cbSupportPowerFactor.Text = "Lagging"
                .cbChargePowerFactor.Text = "Lagging"
                .lblPowerFactorCorrectionMode.Enabled = False
                .cbPowerFactorCorrectionMode.Enabled = False
                .cbPowerFactorCorrectionMode.Text = "Fixed AC Inverter p.f."
            Else
                .gbKacoExportPreTrip.Enabled = True
                .lblPowerFactorCorrectionMode.Enabled = True
                .cbPowerFactorCorrectionMode.Enabled = True
            End If

            ' Runs after the correction mode text and enable state are final for this version, so
            ' the power factor controls follow the forced mode below version 27.
            .EnableOrDisablePowerFactorSettings()

            If InverterConfigurationSettingsVersionNumber < 34 Then
                ' Below version 34 a ramp time below 1 is raised to 1 before the minimum becomes
                ' 1. From 34 the minimum drops to 0, and both label texts keep the 20 minute
                ' ceiling.
                If .nudExportRampTime.Value < 1 Then
                    .nudExportRampTime.Value = 1
                End If
                .nudExportRampTime.Minimum = 1
                .lblExportRampTimeRange.Text = "[1 - 20 min]"
            Else
                .nudExportRampTime.Minimum = 0
                .lblExportRampTimeRange.Text = "[0 - 20 min]"
            End If
            ' This forces 60 s below version 30. The resync block further down forces 60 s again
            ' for every version below 31 and also pins both limits to 60.
            If InverterConfigurationSettingsVersionNumber < 30 Then
                .nudResyncDelay.Value = 60
            End If
            ' The frequency group needs version 30 or above and exactly "Solar Hybrid (On Grid)".
            ' For any other type, including AS4777.2:2020, both reduction modes are forced to
            ' "Disabled" here. Later blocks may write them again.
            If InverterConfigurationSettingsVersionNumber >= 30 And .cbApplicationType.Text = "Solar Hybrid (On Grid)" Then
                .gbPowerQualityFrequency.Enabled = True
            Else
                .gbPowerQualityFrequency.Enabled = False

                .cbChargeReductionMode.Text = "Disabled"
                .cbExportReductionMode.Text = "Disabled"
            End If

            'Power Quality Voltage
            If InverterConfigurationSettingsVersionNumber >= 30 And (.cbApplicationType.Text = "Solar Hybrid (On Grid)" Or .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)") Then
                ' The ramp rate, minimum charge voltage and resync controls accept either Solar
                ' Hybrid type from version 30, a wider test than the frequency group above.
                .gbPowerQualityRampRate.Enabled = True
                .gbPowerQualityMinChargeV.Enabled = True
                .nudResyncDelay.Enabled = True
                .lblResyncDelay.Enabled = True
                .lblResyncDelayRange.Enabled = True
            Else
                .gbPowerQualityRampRate.Enabled = False
                .gbPowerQualityMinChargeV.Enabled = False
                .nudResyncDelay.Enabled = False
                .lblResyncDelay.Enabled = False
                .lblResyncDelayRange.Enabled = False
            End If

            ' Versions 44 and above widen the voltage ranges. For example the 0 percent charging
            ' voltage becomes 180 to 230, while below 44 it is pinned to 207 with minimum and
            ' maximum both 207. Each label is written with the same bounds as its box, and the
            ' minimum is set before the maximum.
            If InverterConfigurationSettingsVersionNumber >= 44 Then
                .lblVacBatteryCharging100PercentRange.Text = "[180.0 - 230.0]"
                SafelySetNudMinimum(.nudVacBatteryCharging100Percent, 180)
                SafelySetNudMaximum(.nudVacBatteryCharging100Percent, 230)
                .lblVacBatteryCharging0PercentRange.Text = "[180.0 - 230.0]"
                SafelySetNudMinimum(.nudVacBatteryCharging0Percent, 180)
                SafelySetNudMaximum(.nudVacBatteryCharging0Percent, 230)


                .lblVoltWattVoltageStartRange.Text = "[230.0 - 265.0]"
                SafelySetNudMinimum(.nudVoltWattVoltageStart, 230)
                SafelySetNudMaximum(.nudVoltWattVoltageStart, 265)
                .lblVoltWattVoltageStopRange.Text = "[230.0 - 265.0]"
                SafelySetNudMinimum(.nudVoltWattVoltageStop, 230)
                SafelySetNudMaximum(.nudVoltWattVoltageStop, 265)

            Else

                .lblVacBatteryCharging100PercentRange.Text = "[216.0 - 230.0]"
                SafelySetNudMinimum(.nudVacBatteryCharging100Percent, 216)
                SafelySetNudMaximum(.nudVacBatteryCharging100Percent, 230)
                .lblVacBatteryCharging0PercentRange.Text = "[207.0 - 207.0]"
                SafelySetNudMinimum(.nudVacBatteryCharging0Percent, 207)
                SafelySetNudMaximum(.nudVacBatteryCharging0Percent, 207)

                ' Below version 44 volt-watt start and stop get different windows, 230 to 255 and
                ' 240 to 265, where version 44 gives both 230 to 265.
                .lblVoltWattVoltageStartRange.Text = "[230.0 - 255.0]"
                SafelySetNudMinimum(.nudVoltWattVoltageStart, 230)
                SafelySetNudMaximum(.nudVoltWattVoltageStart, 255)
                .lblVoltWattVoltageStopRange.Text = "[240.0 - 265.0]"
                SafelySetNudMinimum(.nudVoltWattVoltageStop, 240)
                SafelySetNudMaximum(.nudVoltWattVoltageStop, 265)
            End If

            ' This branch runs for version 30 and above with either Solar Hybrid type, and the
            ' Else branch covers all other cases. The three flags start at True, False and True.
            ' Only the version 39 and AS4777 44 paths reload them from combo texts, so versions 30
            ' to 38 keep the starting values.
            If InverterConfigurationSettingsVersionNumber >= 30 And (.cbApplicationType.Text = "Solar Hybrid (On Grid)" Or .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)") Then
                Dim bEnableVoltageConfigs As Boolean = True
                Dim bEnableVoltWattConfigs As Boolean = False
                Dim bEnableFrequencyConfigs As Boolean = True
                ' For AS4777.2:2020 at version 44 or above the mode labels are always enabled, but
                ' the mode combos are editable only when InstallerOnlySS_Enabled is set.
                If InverterConfigurationSettingsVersionNumber >= 44 And .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)" Then
                    .lblVoltageReductionMode.Enabled = True
                    .cbVoltageReductionMode.Enabled = InstallerOnlySS_Enabled
                    .lblVoltWattMode.Enabled = True
                    .cbVoltWattMode.Enabled = InstallerOnlySS_Enabled

                    ' Each flag is True only when its combo text is exactly "Enabled"; any other
                    ' text, including empty, gives False.
                    bEnableVoltageConfigs = (.cbVoltageReductionMode.Text = "Enabled")
                    bEnableVoltWattConfigs = (.cbVoltWattMode.Text = "Enabled")
                    .lblExportReductionMode.Enabled = True
                    .cbExportReductionMode.Enabled = InstallerOnlySS_Enabled
                    bEnableFrequencyConfigs = (.cbExportReductionMode.Text = "Enabled")
                ElseIf InverterConfigurationSettingsVersionNumber >= 39 Then
                    .lblVoltageReductionMode.Enabled = True
                    .cbVoltageReductionMode.Enabled = True
                    bEnableVoltageConfigs = (.cbVoltageReductionMode.Text = "Enabled")
                    .lblVoltWattMode.Enabled = True
                    .cbVoltWattMode.Enabled = True
                    bEnableVoltWattConfigs = (.cbVoltWattMode.Text = "Enabled")
                    .lblExportReductionMode.Enabled = True
                    .cbExportReductionMode.Enabled = True
                    bEnableFrequencyConfigs = (.cbExportReductionMode.Text = "Enabled")
                Else
                    .lblVoltageReductionMode.Enabled = False
                    .cbVoltageReductionMode.Enabled = False
                    .cbVoltageReductionMode.Text = "Enabled"
                    .lblExportReductionMode.Enabled = False
                    .cbExportReductionMode.Enabled = False
                    .cbExportReductionMode.Text = "Enabled"
                End If
                ' This repeats the AS4777 version 44 test from above, so the installer-restricted
                ' layout applies only on that path. Here labels follow the mode flags alone, while
                ' the numeric and text boxes also need InstallerOnlySS_Enabled.
                If InverterConfigurationSettingsVersionNumber >= 44 And .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)" Then
                    .lblVacBatteryCharging0Percent.Enabled = bEnableVoltageConfigs
                    .lblVacBatteryCharging0PercentRange.Enabled = bEnableVoltageConfigs
                    .nudVacBatteryCharging0Percent.Enabled = bEnableVoltageConfigs And InstallerOnlySS_Enabled

                    .lblVacBatteryCharging100Percent.Enabled = bEnableVoltageConfigs
                    .lblVacBatteryCharging100PercentRange.Enabled = bEnableVoltageConfigs
                    .nudVacBatteryCharging100Percent.Enabled = bEnableVoltageConfigs And InstallerOnlySS_Enabled

                    .lblChargePowerEndPercent.Enabled = bEnableVoltageConfigs
                    .tbChargePowerEndPercent.Enabled = bEnableVoltageConfigs And InstallerOnlySS_Enabled

                    .lblVoltWattVoltageStart.Enabled = bEnableVoltWattConfigs
                    .lblVoltWattVoltageStartRange.Enabled = bEnableVoltWattConfigs
                    .nudVoltWattVoltageStart.Enabled = bEnableVoltWattConfigs And InstallerOnlySS_Enabled

                    .lblVoltWattVoltageStop.Enabled = bEnableVoltWattConfigs
                    .lblVoltWattVoltageStopRange.Enabled = bEnableVoltWattConfigs
                    .nudVoltWattVoltageStop.Enabled = bEnableVoltWattConfigs And InstallerOnlySS_Enabled

                    ' On the AS4777 version 44 path the four digital control inputs are removed
                    ' from the AC input power level list. The other path calls InsertItem with the
                    ' same four names at indexes 0 to 3, in order.
                    .cbAcInputPowerLevelInput.RemoveItem("Digital Control Input 1")
                    .cbAcInputPowerLevelInput.RemoveItem("Digital Control Input 2")
                    .cbAcInputPowerLevelInput.RemoveItem("Digital Control Input 3")
                    .cbAcInputPowerLevelInput.RemoveItem("Digital Control Input 4")
                Else
                    ' This covers versions 30 to 43 of either type and version 44 On Grid. Only
                    ' this path sets the high frequency ramp end from the frequency flag, and it
                    ' leaves tbChargePowerEndPercent unchanged.
                    .nudVacBatteryCharging0Percent.Enabled = bEnableVoltageConfigs
                    .lblVacBatteryCharging0Percent.Enabled = bEnableVoltageConfigs
                    .lblVacBatteryCharging0PercentRange.Enabled = bEnableVoltageConfigs
                    .nudVacBatteryCharging100Percent.Enabled = bEnableVoltageConfigs
                    .lblVacBatteryCharging100Percent.Enabled = bEnableVoltageConfigs
                    .lblVacBatteryCharging100PercentRange.Enabled = bEnableVoltageConfigs

                    .lblVoltWattVoltageStart.Enabled = bEnableVoltWattConfigs
                    .lblVoltWattVoltageStartRange.Enabled = bEnableVoltWattConfigs
                    .nudVoltWattVoltageStart.Enabled = bEnableVoltWattConfigs
                    .lblVoltWattVoltageStop.Enabled = bEnableVoltWattConfigs
                    .lblVoltWattVoltageStopRange.Enabled = bEnableVoltWattConfigs
                    .nudVoltWattVoltageStop.Enabled = bEnableVoltWattConfigs
                    .nudExportHighFrequencyRampEnd.Enabled = bEnableFrequencyConfigs
                    .lblExportHighFrequencyRampEnd.Enabled = bEnableFrequencyConfigs
                    .lblExportHighFrequencyRampEndRange.Enabled = bEnableFrequencyConfigs
                    .cbAcInputPowerLevelInput.InsertItem("Digital Control Input 1", 0)
                    .cbAcInputPowerLevelInput.InsertItem("Digital Control Input 2", 1)
                    .cbAcInputPowerLevelInput.InsertItem("Digital Control Input 3", 2)
                    .cbAcInputPowerLevelInput.InsertItem("Digital Control Input 4", 3)


                End If
            Else
                If .cbApplicationType.Text = "Solar Hybrid (On Grid)" Then
                    .cbVoltageReductionMode.Text = "Enabled"
                    .cbExportReductionMode.Text = "Enabled"
                Else
                    .cbVoltageReductionMode.Text = "Disabled"
                    .cbExportReductionMode.Text = "Disabled"
                End If
                .lblVoltageReductionMode.Enabled = False
                .cbVoltageReductionMode.Enabled = False
                .lblExportReductionMode.Enabled = False
                .cbExportReductionMode.Enabled = False
                ' 207 and 220 lie inside both range sets written above: 207 is the pinned value
                ' below version 44 and within 180 to 230 at 44. 220 is within both 216 to 230 and
                ' 180 to 230. The high frequency ramp end is set to 52 by a plain Value
                ' assignment.
                SafelySetNudValue(.nudVacBatteryCharging0Percent, 207)
                .nudVacBatteryCharging0Percent.Enabled = False
                .lblVacBatteryCharging0Percent.Enabled = False
                .lblVacBatteryCharging0PercentRange.Enabled = False
                SafelySetNudValue(.nudVacBatteryCharging100Percent, 220)
                .nudVacBatteryCharging100Percent.Enabled = False
                .lblVacBatteryCharging100Percent.Enabled = False
                .lblVacBatteryCharging100PercentRange.Enabled = False
                .nudExportHighFrequencyRampEnd.Value = 52
                .nudExportHighFrequencyRampEnd.Enabled = False
                .lblExportHighFrequencyRampEnd.Enabled = False
                .lblExportHighFrequencyRampEndRange.Enabled = False

            End If

            ' The ramp time is editable only for On Grid at version 30 or above, and then only
            ' below version 39 or while disconnected. For example version 35 connected is
            ' editable, while version 40 is editable only when disconnected.
            If InverterConfigurationSettingsVersionNumber >= 30 And .cbApplicationType.Text = "Solar Hybrid (On Grid)" And (InverterConfigurationSettingsVersionNumber < 39 Or ConnectionStatus = enConnectionStatus.Disconnected) Then
                .nudExportRampTime.Enabled = True
                .lblExportRampTime.Enabled = True
                .lblExportRampTimeRange.Enabled = True
            Else
                ' Below version 30 the ramp time is reset to 6, which lies inside the 1 to 20
                ' range set above for versions below 34.
                If InverterConfigurationSettingsVersionNumber < 30 Then
                    '   Set to default value
                    .nudExportRampTime.Value = 6
                End If
                .nudExportRampTime.Enabled = False
                .lblExportRampTime.Enabled = False
                .lblExportRampTimeRange.Enabled = False
            End If
            If InverterConfigurationSettingsVersionNumber < 39 Then
                ' Below version 39 a selected "Fixed Vars" is first switched to the fixed p.f.
                ' mode and then removed from the list, so the shown choice stays one of the
                ' remaining items. From 39 it is inserted at index 2.
                If .cbPowerFactorCorrectionMode.Text = "Fixed Vars" Then
                    .cbPowerFactorCorrectionMode.Text = "Fixed AC Inverter p.f."
                End If
                .cbPowerFactorCorrectionMode.RemoveItem("Fixed Vars")
            Else
                .cbPowerFactorCorrectionMode.InsertItem("Fixed Vars", 2)
            End If
            ' Runs after the correction mode list and text are settled for this version.
            .EnableOrDisableConstantVarSettings()
            ' Shunt 1 gets "Multiple SP PROs" at version 18, "Log Only" and "System SoC" at 22,
            ' and "Direct SoC Input" at 29, at indexes 7 to 10. Shunt 2 uses the same first two
            ' thresholds but never receives "Direct SoC Input".
            With .cbShunt1Name
                If InverterConfigurationSettingsVersionNumber >= 18 Then
                    .InsertItem("Multiple SP PROs", 7)
                Else
                    .RemoveItem("Multiple SP PROs")
                End If
                If InverterConfigurationSettingsVersionNumber >= 22 Then
                    .InsertItem("Log Only", 8)
                    .InsertItem("System SoC", 9)
                Else
                    .RemoveItem("Log Only")
                    .RemoveItem("System SoC")
                End If
                If InverterConfigurationSettingsVersionNumber >= 29 Then
                    .InsertItem("Direct SoC Input", 10)
                Else
                    .RemoveItem("Direct SoC Input")
                End If
            End With
            With .cbShunt2Name
                If InverterConfigurationSettingsVersionNumber >= 18 Then
                    .InsertItem("Multiple SP PROs", 7)
                Else
                    .RemoveItem("Multiple SP PROs")
                End If
                If InverterConfigurationSettingsVersionNumber >= 22 Then
                    .InsertItem("Log Only", 8)
                    .InsertItem("System SoC", 9)
                Else
                    .RemoveItem("Log Only")
                    .RemoveItem("System SoC")
                End If
            End With
            ' The shunt lists for L2 to L4 receive the same three items at indexes 7 to 9 on every
            ' call, whatever the version.
            With .cbShunt1Name_L2
                .InsertItem("Multiple SP PROs", 7)
                .InsertItem("Log Only", 8)
                .InsertItem("System SoC", 9)
            End With
            With .cbShunt2Name_L2
                .InsertItem("Multiple SP PROs", 7)
                .InsertItem("Log Only", 8)
                .InsertItem("System SoC", 9)
            End With
            With .cbShunt1Name_L3
                .InsertItem("Multiple SP PROs", 7)
                .InsertItem("Log Only", 8)
                .InsertItem("System SoC", 9)
            End With
            With .cbShunt2Name_L3
                .InsertItem("Multiple SP PROs", 7)
                .InsertItem("Log Only", 8)
                .InsertItem("System SoC", 9)
            End With
            With .cbShunt1Name_L4
                .InsertItem("Multiple SP PROs", 7)
                .InsertItem("Log Only", 8)
                .InsertItem("System SoC", 9)
            End With
            With .cbShunt2Name_L4
                .InsertItem("Multiple SP PROs", 7)
                .InsertItem("Log Only", 8)
                .InsertItem("System SoC", 9)
            End With

            ' These three routines run only after every list and enable state above has been set,
            ' so they see this call's final values.
            AdjustSettingsForAdvancedMultiPhase()

            subAdjustSettingsForShunt1()


            subAdjustKacoModeComboBox()

            ' The offline snapshots are taken last, from the final shunt texts. The KACO count is
            ' 0 whenever the port reads "Disabled", which this method forces below version 16 or
            ' for multi-phase on hardware below revision 20; otherwise it takes the numeric box's
            ' value.
            OfflineShunt1Name = .cbShunt1Name.Text
            OfflineShunt2Name = .cbShunt2Name.Text
            If .cbKacoPort.Text = "Disabled" Then
                OfflineNumberOfKacosConnected = 0
            Else
                OfflineNumberOfKacosConnected = .nudNumberOfKacosConnected.Value
            End If

            ' The battery size range depends on version: 20 to 60000 Ah from version 40, 20 to
            ' 10000 Ah from 31, and 100 to 10000 Ah below 31.
            If InverterConfigurationSettingsVersionNumber >= 40 Then
                SafelySetNudMinimum(.nudBatterySize, 20)
                SafelySetNudMaximum(.nudBatterySize, 60000)
                .lblBatterySizeRange.Text = ("[20 - 60000 Ah]")
            ElseIf InverterConfigurationSettingsVersionNumber >= 31 Then
                SafelySetNudMinimum(.nudBatterySize, 20)
                SafelySetNudMaximum(.nudBatterySize, 10000)
                .lblBatterySizeRange.Text = ("[20 - 10000 Ah]")
            Else
                SafelySetNudMinimum(.nudBatterySize, 100)
                SafelySetNudMaximum(.nudBatterySize, 10000)
                .lblBatterySizeRange.Text = ("[100 - 10000 Ah]")
            End If

            ' Below version 31 the value is set to 60 before both limits are set to 60, leaving
            ' the range 60 to 60 s.
            If InverterConfigurationSettingsVersionNumber < 31 Then
                .nudResyncDelay.Value = 60
                .nudResyncDelay.Minimum = 60
                .nudResyncDelay.Maximum = 60
                .lblResyncDelayRange.Text = "[60 - 60 s]"
            Else
                ' From version 31 the maximum is 300 s. The R&D mode test below then decides the
                ' minimum and whether the limits widen further.
                .nudResyncDelay.Maximum = 300
                .lblResyncDelayRange.Text = "[60 - 300 s]"

                ' R&D mode widens the range to 1 to 600 s and replaces the label set just above.
                ' Outside it the minimum goes back to 60 s.
                If RAndDModeEnabled Then
                    .nudResyncDelay.Minimum = 1
                    .nudResyncDelay.Maximum = 600
                    .lblResyncDelayRange.Text = "[1 - 600 s]"
                Else
                    .nudResyncDelay.Minimum = 60
                End If
            End If


            ' Below version 36 the pre-trip direction is locked to "Export".
            If InverterConfigurationSettingsVersionNumber < 36 Then
                .lblKacoExportPreTripDirection.Enabled = False
                .cbKacoExportPreTripDirection.Enabled = False
                .cbKacoExportPreTripDirection.Text = "Export"
            Else
                .lblKacoExportPreTripDirection.Enabled = True
                .cbKacoExportPreTripDirection.Enabled = True
            End If

            ' "Microgrid" is removed below version 38 and inserted at index 2 from 38, before
            ' AdjustSettingsForGenericAcCoupling runs on the settled list.
            If InverterConfigurationSettingsVersionNumber < 38 Then
                .cbGenericAcCoupling.RemoveItem("Microgrid")
            Else
                .cbGenericAcCoupling.InsertItem("Microgrid", 2)
            End If
            AdjustSettingsForGenericAcCoupling()

            ' This branch takes version 44 and above for every type except On Grid. Region is
            ' editable only for AS4777.2:2020. The connect limit boxes are always editable for
            ' other types, but for AS4777.2:2020 only with InstallerOnlySS_Enabled. Labels and
            ' text boxes are always enabled.
            If InverterConfigurationSettingsVersionNumber >= 44 And Not (.cbApplicationType.Text = "Solar Hybrid (On Grid)") Then
                .lblRegion.Enabled = .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)"
                .cbRegion.Enabled = .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)"
                .lblACVMinConnect.Enabled = True
                .lblACVMinConnectRange.Enabled = True
                .nudACVMinConnect.Enabled = InstallerOnlySS_Enabled Or Not (.cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)")
                .tbACVMinConnect.Enabled = True
                .lblACVMaxConnect.Enabled = True
                .lblACVMaxConnectRange.Enabled = True
                .nudACVMaxConnect.Enabled = InstallerOnlySS_Enabled Or Not (.cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)")
                .tbACVMaxConnect.Enabled = True
                .lblACFreqMinConnect.Enabled = True
                .lblACFreqMinConnectRange.Enabled = True
                .nudACFreqMinConnect.Enabled = InstallerOnlySS_Enabled Or Not (.cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)")
                .tbACFreqMinConnect.Enabled = True
                .lblACFreqMaxConnect.Enabled = True
                .lblACFreqMaxConnectRange.Enabled = True
                .nudACFreqMaxConnect.Enabled = InstallerOnlySS_Enabled Or Not (.cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)")
                .tbACFreqMaxConnect.Enabled = True
            Else
                ' InteractWithUserRegardingConfigSettingChanges is False only while the region is
                ' cleared to "None", then it gets back its saved value instead of being set to
                ' True. Anything that reacts to the region change therefore runs with interaction
                ' off.
                Dim temp As Boolean = InteractWithUserRegardingConfigSettingChanges
                InteractWithUserRegardingConfigSettingChanges = False
                .lblRegion.Enabled = False
                .cbRegion.Enabled = False
                .cbRegion.Text = "None"
                InteractWithUserRegardingConfigSettingChanges = temp
                .lblACVMinConnect.Enabled = False
                .lblACVMinConnectRange.Enabled = False
                .nudACVMinConnect.Enabled = False
                .tbACVMinConnect.Enabled = False
                .lblACVMaxConnect.Enabled = False
                .lblACVMaxConnectRange.Enabled = False
                .nudACVMaxConnect.Enabled = False
                .tbACVMaxConnect.Enabled = False
                .lblACFreqMinConnect.Enabled = False
                .lblACFreqMinConnectRange.Enabled = False
                .nudACFreqMinConnect.Enabled = False
                .tbACFreqMinConnect.Enabled = False
                .lblACFreqMaxConnect.Enabled = False
                .lblACFreqMaxConnectRange.Enabled = False
                .nudACFreqMaxConnect.Enabled = False
                .tbACFreqMaxConnect.Enabled = False
            End If

            ' Each volt-var box gets only the limit that differs between the two ranges: the low
            ' start minimum is 180 or 190, the low stop maximum 230 or 215, the high start maximum
            ' 265 or 255, and the high stop minimum 230 or 240. The other bound in each label is
            ' the same for both versions.
            If InverterConfigurationSettingsVersionNumber >= 44 Then
                .lblVoltVarLowVoltageStartRange.Text = "[180.0 - 230.0]"
                SafelySetNudMinimum(.nudVoltVarLowVoltageStart, 180)

                .lblVoltVarLowVoltageStopRange.Text = "[180.0 - 230.0]"
                SafelySetNudMaximum(.nudVoltVarLowVoltageStop, 230)

                .lblVoltVarHighVoltageStartRange.Text = "[230.0 - 265.0]"
                SafelySetNudMaximum(.nudVoltVarHighVoltageStart, 265)

                .lblVoltVarHighVoltageStopRange.Text = "[230.0 - 265.0]"
                SafelySetNudMinimum(.nudVoltVarHighVoltageStop, 230)
            Else
                .lblVoltVarLowVoltageStartRange.Text = "[190.0 - 230.0]"
                SafelySetNudMinimum(.nudVoltVarLowVoltageStart, 190)

                .lblVoltVarLowVoltageStopRange.Text = "[180.0 - 215.0]"
                SafelySetNudMaximum(.nudVoltVarLowVoltageStop, 215)

                .lblVoltVarHighVoltageStartRange.Text = "[230.0 - 255.0]"
                SafelySetNudMaximum(.nudVoltVarHighVoltageStart, 255)

                .lblVoltVarHighVoltageStopRange.Text = "[240.0 - 265.0]"
                SafelySetNudMinimum(.nudVoltVarHighVoltageStop, 240)
            End If

            If InverterConfigurationSettingsVersionNumber >= 39 And .cbApplicationType.Text = "Solar Hybrid (On Grid)" Then
                .gbPowerQualityGenerationManagement.Enabled = True
                .gbPowerQualityCos.Enabled = True
                .gbPowerQualityFrequency.Enabled = True
            Else
                .gbPowerQualityGenerationManagement.Enabled = False
                .cbGenerationManagementMode.Text = "Disabled"
                .gbPowerQualityCos.Enabled = False
                .cbCosMode.Text = "Disabled"
            End If

            ' DRM and volt-var open for On Grid from version 39 or for AS4777.2:2020 from version
            ' 44. The charge low frequency ramp end is editable only while the charge reduction
            ' mode text is exactly "Enabled".
            If (InverterConfigurationSettingsVersionNumber >= 39 And .cbApplicationType.Text = "Solar Hybrid (On Grid)") Or (InverterConfigurationSettingsVersionNumber >= 44 And .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)") Then
                .gbPowerQualityDrm.Enabled = True
                .gbPowerQualityVoltVar.Enabled = True
                .lblChargeReductionMode.Enabled = True
                .cbChargeReductionMode.Enabled = True
                Dim ShowChargeLowFrequencyRampEnd As Boolean = (.cbChargeReductionMode.Text = "Enabled")
                .lblChargeLowFrequencyRampEnd.Enabled = ShowChargeLowFrequencyRampEnd
                .lblChargeLowFrequencyRampEndRange.Enabled = ShowChargeLowFrequencyRampEnd
                .nudChargeLowFrequencyRampEnd.Enabled = ShowChargeLowFrequencyRampEnd

                .lblGenerationManagementRampUp.Enabled = True
                .lblGenerationManagementRampUpRange.Enabled = True
                .nudGenerationManagementRampUp.Enabled = True
                .lblGenerationManagementRampDown.Enabled = True
                .lblGenerationManagementRampDownRange.Enabled = True
                .nudGenerationManagementRampDown.Enabled = True
            Else
                .gbPowerQualityDrm.Enabled = False
                .gbPowerQualityVoltVar.Enabled = False
                .lblChargeLowFrequencyRampEnd.Enabled = False
                .lblChargeLowFrequencyRampEndRange.Enabled = False
                .nudChargeLowFrequencyRampEnd.Enabled = False
                .lblChargeReductionMode.Enabled = False
                .cbChargeReductionMode.Enabled = False
                .cbChargeReductionMode.Text = "Disabled"
                .cbVoltWattMode.Text = "Disabled"
                .cbVoltVarMode.Text = "Disabled"
                .cbVoltageBalanceMode.Text = "Disabled"

                .lblGenerationManagementRampUp.Enabled = False
                .lblGenerationManagementRampUpRange.Enabled = False
                .nudGenerationManagementRampUp.Enabled = False
                .lblGenerationManagementRampDown.Enabled = False
                .lblGenerationManagementRampDownRange.Enabled = False
                .nudGenerationManagementRampDown.Enabled = False
            End If

            ' Below version 40 the AC coupled power reduction controls are disabled, with no value
            ' forced.
            If InverterConfigurationSettingsVersionNumber < 40 Then
                .lblAcCoupledPowerReductionFromAcSource.Enabled = False
                .lblAcCoupledPowerReductionFromAcSourceRange.Enabled = False
                .nudAcCoupledPowerReductionFromAcSource.Enabled = False
            Else
                .lblAcCoupledPowerReductionFromAcSource.Enabled = True
                .lblAcCoupledPowerReductionFromAcSourceRange.Enabled = True
                .nudAcCoupledPowerReductionFromAcSource.Enabled = True
            End If

            'DC Coupling / MPPT Model Group
            If InverterConfigurationSettingsVersionNumber < 45 Then
                ' Below version 45 the DC coupling group is disabled and the MPPT model is forced
                ' to "Disabled".
                .gbDcCoupling.Enabled = False
                .cbMpptModel.Text = "Disabled"
            Else
                .gbDcCoupling.Enabled = True
            End If
            With .cbPeriodicEqualise
                If InverterConfigurationSettingsVersionNumber < 47 Then
                    ' As with "Fixed Vars", a selected "Charge to Float" is changed to "Disabled"
                    ' before the item is removed below version 47. From 47 it is inserted at index
                    ' 2.
                    If .Text = "Charge to Float" Then
                        .Text = "Disabled"
                    End If
                    .RemoveItem("Charge to Float")
                Else
                    .InsertItem("Charge to Float", 2)
                End If
            End With

        End With
    End Sub


End Module
