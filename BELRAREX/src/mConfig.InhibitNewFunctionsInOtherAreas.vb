Partial Module mConfig

    ''' <summary>
    ''' Inhibit new functions that are introduced after
    ''' what InverterConfigurationSettingsVersionNumber allows.
    ''' Also inhibits the modification of any new functions
    ''' that are introduced after the connected InverterConfigurationSettingsVersionNumber.
    ''' </summary>
    Friend Sub InhibitNewFunctionsInBatteryArea()
        ' Works only on the main form's controls, setting ranges, range labels, enabled states and
        ' a few forced values. Later steps read the current battery type, so the battery type
        ' should already be loaded before this is called.
        With fclsMain
            'Always enable the Modbus power point counter - it just won't update (to at least provide a reasonable experience to a user)
            .EnableOrDisableModbus()
            'The settings in the configuration file that are too high or too low for this version of inverter are just altered in the FormLoad or BeforeRefresh sub
            'So we don't have to worry about altering them here.
            'BMS Battery Current Target Scale
            If InverterConfigurationSettingsVersionNumber < 48 Then
                ' The label text is kept in step with the minimum by hand. Changing one without
                ' the other shows a range the control does not enforce.
                SafelySetNudMinimum(.nudBMSBatteryCurrentTargetScale, 90) 'changed from 80-100% to 90-100% in File version 47
                .lblBMSBatteryCurrentTargetScaleRange.Text = "[90.0 - 100.0 %]"
            Else
                SafelySetNudMinimum(.nudBMSBatteryCurrentTargetScale, 50) 'changed from 80-100% to 50-100% in File version 48
                .lblBMSBatteryCurrentTargetScaleRange.Text = "[50.0 - 100.0 %]"
            End If
            'Equalise time
            If InverterConfigurationSettingsVersionNumber >= 41 Then
                'Listen to 41 first. Dated Oct 2021 (when extending the maximum to 24 hours. No Master Control SW change.
                'File Version 34 also allowed some control, but only raised the maximum
                .nudEqualiseTime.Maximum = 24
                ' Only widening happens in this branch, so the limits are assigned directly. The
                ' branches below narrow the range and go through the SafelySet helpers instead.
                .nudEqualiseTime.Minimum = 0.1D
                .lblEqualiseTimeRange.Text = "[0.1 - 24.0 hours]"
            ElseIf InverterConfigurationSettingsVersionNumber >= 38 Then
                'Master Control 1.08 and later supports up to 24 hours
                .nudEqualiseTime.Maximum = 24
                SafelySetNudMinimum(.nudEqualiseTime, 1)
                .lblEqualiseTimeRange.Text = "[1.0 - 24.0 hours]"
            Else
                'Maximum time was 10 hours
                SafelySetNudMaximum(.nudEqualiseTime, 10)
                'with a minimum of 1 hour
                SafelySetNudMinimum(.nudEqualiseTime, 1)
                .lblEqualiseTimeRange.Text = "[1.0 - 10.0 hours]"
            End If
            'Maximum Charge Capability
            If InverterConfigurationSettingsVersionNumber < 38 Then
                'Maximum capability was 100% and then later reduced to 50%: limit the control to 100% if necessary (but respect 50% if already set)
                If .nudMaximumChargeCapability.Value > 100 Then .nudMaximumChargeCapability.Value = 100
                ' The value is clamped to 100 first so it never sits above the new lower maximum.
                ' A value already at or below 100, such as 50, is kept.
                .nudMaximumChargeCapability.Maximum = 100
                .lblMaximumChargeCapabilityRange.Text = "[1.0 - 100.0 %]"
                'If responding to Master Control 1.07 or earlier - Charge Return SoC only controllable by Flash File
                .lblInitialReturnSoC.Enabled = False
                .lblInitialReturnSoCRange.Enabled = False
                ' The value is forced to 95 just after this, so the setting sent to firmware below
                ' version 38 does not depend on what was loaded.
                .nudInitialReturnSoC.Enabled = False
                'Set Value to a standard value as all equipment before XP GF10 "this control" defaults to 95% as the location the config was altered
                .nudInitialReturnSoC.Value = 95
            Else
                .nudMaximumChargeCapability.Maximum = 200
                .lblMaximumChargeCapabilityRange.Text = "[1.0 - 200.0 %]"
                .lblInitialReturnSoC.Enabled = True
                .lblInitialReturnSoCRange.Enabled = True
                .nudInitialReturnSoC.Enabled = True
            End If
            'AC Coupled Battery High Trip Scale Volts added in version 35
            If InverterConfigurationSettingsVersionNumber < 35 Then
                'before 112.35 (A203), the Battery High Trip could not be controlled in any other unit at all
                .nudAcCoupledHighBatteryTripScaleVolt.Enabled = False
                .lblAcCoupledHighBatteryTripScaleVolt.Enabled = False
                .lblAcCoupledHighBatteryTripScaleVoltRange.Enabled = False
                'No battery current high trip resulted from this change..
                .nudAcCoupledHighBatteryTripScaleCurrent.Enabled = False
                .lblAcCoupledHighBatteryTripScaleCurrent.Enabled = False
                .lblAcCoupledHighBatteryTripScaleCurrentRange.Enabled = False
                'Inhibit forms for Cyrus 2 functionality
                'BMS
                .nudBMSBatteryFloatVoltageScale.Enabled = False
                .lblBMSBatteryFloatVoltageScale.Enabled = False
                .lblBMSBatteryFloatVoltageScaleRange.Enabled = False
                ' The 90 or 50 percent range set earlier for this control still applies below
                ' version 35, but the control is disabled here, so it is only shown.
                .nudBMSBatteryCurrentTargetScale.Enabled = False
                .lblBMSBatteryCurrentTargetScale.Enabled = False
                .lblBMSBatteryCurrentTargetScaleRange.Enabled = False
            Else
                .nudAcCoupledHighBatteryTripScaleVolt.Enabled = True
                .lblAcCoupledHighBatteryTripScaleVolt.Enabled = True
                .lblAcCoupledHighBatteryTripScaleVoltRange.Enabled = True
                'No battery current high trip resulted from this change..
                .nudAcCoupledHighBatteryTripScaleCurrent.Enabled = True
                .lblAcCoupledHighBatteryTripScaleCurrent.Enabled = True
                .lblAcCoupledHighBatteryTripScaleCurrentRange.Enabled = True
                'Enable forms for Cyrus 2 functionality
                'BMS
                .nudBMSBatteryFloatVoltageScale.Enabled = True
                .lblBMSBatteryFloatVoltageScale.Enabled = True
                .lblBMSBatteryFloatVoltageScaleRange.Enabled = True
                .nudBMSBatteryCurrentTargetScale.Enabled = True
                .lblBMSBatteryCurrentTargetScale.Enabled = True
                .lblBMSBatteryCurrentTargetScaleRange.Enabled = True
            End If
            'AC coupled Battery Instant Trip is not allowed in Version 35 (GF10 SW version 1.45) and higher to allow for FREEDOM 2.1
            'Do not display as when fixed at 60V for all other units
            If (ConnectionStatus <> enConnectionStatus.Disconnected And InverterConfigurationSettingsVersionNumber >= 35) Or InverterConfigurationSettingsVersionNumber < 29 Then
                'Disable AC Coupled Battery Instant Trip Voltage
                .lblAcCoupledHiBatteryInstantTripV.Enabled = False
                .lblAcCoupledHiBatteryInstantTripVRange.Enabled = False
                .nudAcCoupledHiBatteryInstantTripV.Enabled = False
            Else
                ' Reached for versions 29 to 34 whether connected or not, and for version 35 and
                ' later only while disconnected. Below version 29 it stays disabled in every case.
                .lblAcCoupledHiBatteryInstantTripV.Enabled = True
                .lblAcCoupledHiBatteryInstantTripVRange.Enabled = True
                .nudAcCoupledHiBatteryInstantTripV.Enabled = True
            End If
            'AC Coupled Battery Trip - was Instant Trip with an AC Coupled Trip Delay until V29 of File Version 
            If InverterConfigurationSettingsVersionNumber >= 29 And InverterConfigurationSettingsVersionNumber < 31 Then
                ' Only versions 29 and 30 show the Instant Trip wording. Every other version,
                ' including those below 29 where the control is disabled, shows AC Coupled Trip.
                .lblAcCoupledHiBatteryInstantTripV.Text = "AC Coupled Instant Trip"
            Else
                .lblAcCoupledHiBatteryInstantTripV.Text = "AC Coupled Trip"
            End If
            'Introduction of an AC Coupled Trip Delay at File Version 31
            If InverterConfigurationSettingsVersionNumber < 31 Then
                'Whole AC Coupled Trip Delay inhibited (non-Freedom gear versions)
                .lblAcCoupledHighBatteryTripDelay.Enabled = False
                .lblAcCoupledHighBatteryTripDelayRange.Enabled = False
                .nudAcCoupledHighBatteryTripDelay.Enabled = False
            Else
                .lblAcCoupledHighBatteryTripDelay.Enabled = True
                .lblAcCoupledHighBatteryTripDelayRange.Enabled = True
                .nudAcCoupledHighBatteryTripDelay.Enabled = True
            End If
            'High Batt Shutdown Enable introduced in Fault Setting File Version 29
            'High Battery Temp Shut Down not allowed for lower versions (Classic range)
            If InverterConfigurationSettingsVersionNumber < 29 Then
                ' The value is forced to 85 before the control is disabled, so older firmware
                ' always gets this fixed value whatever was loaded.
                .nudHighBatteryTempProtectionLimit.Value = 85 'set to a safe value above which battery could not be high temperature shutdown between 85 and 100
                'In Classic Firmware Lead Acid Sealed, Lead Acid Flooded and Custom Battery Types were not high temperature shutdown enabled between 85 and 100
                '(Charge Termination Temp default control parameter (BATTERY CHARGING/HI_BATT_TEMP) is set to a safe value above which battery could not be high temperature shutdown disabled (just in case))
                'Inhibit Soft Bits being shutdown - not in code until FLN2.0 and higher
                'Inhibit High Battery Temp Protection Limit: no control in this version
                .nudHighBatteryTempProtectionLimit.Enabled = False
                .lblHighBatteryTempProtectionLimit.Enabled = False
                .lblHighBatteryTempProtectionLimitRange.Enabled = False
                'Soft Battery not coded in this version
                .lblSoftBattery.Enabled = False
                .cbSoftBattery.Enabled = False
                .cbSoftBattery.Text = "Disabled" 'Make sure it's off if previously enabled
            Else
                'Allow management
                .nudHighBatteryTempProtectionLimit.Enabled = True
                .lblHighBatteryTempProtectionLimit.Enabled = True
                .lblHighBatteryTempProtectionLimitRange.Enabled = True
                'Soft Battery should only be enabled for these Battery Types: Lead Acid Sealed, Lead Acid Flooded, Custom
                'From File Version 40 onwards: Allow Soft Battery to be enabled if BMS - REDFLOW ZBM2 is selected (from Flash file for instance)
                If InverterConfigurationSettingsVersionNumber >= 48 _
                    Or .cbBatteryType.Text = "Lead Acid Sealed" _
                    Or .cbBatteryType.Text = "Lead Acid Flooded" _
                    Or .cbBatteryType.Text = "Custom" _
                Or .cbBatteryType.Text = "BMS - RedFlow ZBM2" Then
                    'Can be enabled
                    .cbSoftBattery.Enabled = True
                    ' Version 48 and later allow Soft Battery for every battery type. Below that,
                    ' only the four types listed qualify, matched by exact display text, so
                    ' renaming any of those entries in cbBatteryType would quietly disable Soft
                    ' Battery for it.
                    .lblSoftBattery.Enabled = True
                Else
                    'Cannot be enabled
                    .cbSoftBattery.Text = "Disabled" 'Must be disabled
                    ' The text is forced to Disabled before the box is locked, so a softness
                    ' chosen earlier cannot stay selected where the user can no longer change it.
                    .cbSoftBattery.Enabled = False
                    .lblSoftBattery.Enabled = False
                End If
            End If
            'Soft Battery
            'Soft Battery range changed from 0-2 to 0-6 at File Version 32
            If InverterConfigurationSettingsVersionNumber < 32 Then
                'remove softness 3-6
                With .cbSoftBattery
                    ' This runs after the Soft Battery text may have been set to Disabled above,
                    ' so removing the higher softness entries never leaves one of them selected
                    ' through that path.
                    .RemoveItem("Softness 3")
                    .RemoveItem("Softness 4")
                    .RemoveItem("Softness 5")
                    .RemoveItem("Softness 6")
                End With
            Else
                'Restore values if they were ever removed
                With .cbSoftBattery
                    ' Each softness level n is inserted at index n, so the list order is assumed
                    ' to follow the softness number.
                    .InsertItem("Softness 3", 3)
                    .InsertItem("Softness 4", 4)
                    .InsertItem("Softness 5", 5)
                    .InsertItem("Softness 6", 6)
                End With
            End If
            'Battery type is a BMS then disallow MIDPOINT MONITORING and Request MidPoint Equalisation
            If .fnBatteryTypeIsManagedBMS Then
                ' Both selections are set to Disabled before the group is locked, so a managed BMS
                ' never keeps midpoint monitoring or equalise requests switched on.
                .cbMidpointMonitoringEnable.Text = "Disabled"
                .cbMidpointEqualiseRequest.Text = "Disabled"
                .gbMidPointMonitoring.Enabled = False
            Else
                .gbMidPointMonitoring.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Inhibit new functions that are introduced after
    ''' what InverterConfigurationSettingsVersionNumber allows.
    ''' Also inhibits the modification of any new functions
    ''' that are introduced after the connected InverterConfigurationSettingsVersionNumber.
    ''' </summary>
    ''' <remarks>
    ''' UI code elements supporting System Schedules 9 to 18 are in the file:
    ''' fclsMainSystemScheduler.vb
    ''' </remarks>
    Friend Sub InhibitNewFunctionsInSystemScheduler()
        With fclsMain
            ' This runs first and may remove system schedules entirely. The version checks below
            ' do not repeat that test.
            .DisallowSystemSchedulesForNonSolarHybrid() 'See if System Schedules exist at all
            'System Schedule 1 is DETAIL of System Schedule 2: Therefore no need to consider system schedule the 1 gadgets specifically, just system 2 (SS2 will be disabled)
            'Inhibit all system schedules when out of date (hide)
            If InverterConfigurationSettingsVersionNumber < 22 Then
                'System Schedule: 1-2-3-4-5-6-7-8
                'Disallow all behaviour
                '' SS1
                .gbActivationSysSched1.Enabled = False
                .gbACSourcePowerControlSysSched1.Enabled = False
                .gbSpProPowerControlSysSched1.Enabled = False
                .gbChargingControlSysSched1.Enabled = False
                .gbExportOnDemandSysSched1.Enabled = False
                'Update the data.
                .cbSystemSchedule1Enable.Text = "Disabled"
                .cbSystemSchedule1DigitalInput.Text = "None"
                .cbSystemSchedule1DigitalOutput.Text = "None"
                '' SS2
                .gbActivationSysSched2.Enabled = False
                .gbACSourcePowerControlSysSched2.Enabled = False
                .gbSpProPowerControlSysSched2.Enabled = False
                .gbChargingControlSysSched2.Enabled = False
                .gbExportOnDemandSysSched2.Enabled = False
                'Update the data.
                .cbSystemSchedule2Enable.Text = "Disabled"
                .cbSystemSchedule2DigitalInput.Text = "None"
                .cbSystemSchedule2DigitalOutput.Text = "None"
                '' SS3
                .gbActivationSysSched3.Enabled = False
                .gbACSourcePowerControlSysSched3.Enabled = False
                .gbSpProPowerControlSysSched3.Enabled = False
                .gbChargingControlSysSched3.Enabled = False
                .gbExportOnDemandSysSched3.Enabled = False
                'Update the data.
                .cbSystemSchedule3Enable.Text = "Disabled"
                .cbSystemSchedule3DigitalInput.Text = "None"
                .cbSystemSchedule3DigitalOutput.Text = "None"
                '' SS4
                .gbActivationSysSched4.Enabled = False
                .gbACSourcePowerControlSysSched4.Enabled = False
                .gbSpProPowerControlSysSched4.Enabled = False
                .gbChargingControlSysSched4.Enabled = False
                .gbExportOnDemandSysSched4.Enabled = False
                'Update the data.
                .cbSystemSchedule4Enable.Text = "Disabled"
                .cbSystemSchedule4DigitalInput.Text = "None"
                .cbSystemSchedule4DigitalOutput.Text = "None"
                '' SS5
                .gbActivationSysSched5.Enabled = False
                .gbACSourcePowerControlSysSched5.Enabled = False
                .gbSpProPowerControlSysSched5.Enabled = False
                .gbChargingControlSysSched5.Enabled = False
                .gbExportOnDemandSysSched5.Enabled = False
                'Update the data.
                .cbSystemSchedule5Enable.Text = "Disabled"
                .cbSystemSchedule5DigitalInput.Text = "None"
                .cbSystemSchedule5DigitalOutput.Text = "None"
                '' SS6
                .gbActivationSysSched6.Enabled = False
                .gbACSourcePowerControlSysSched6.Enabled = False
                .gbSpProPowerControlSysSched6.Enabled = False
                .gbChargingControlSysSched6.Enabled = False
                .gbExportOnDemandSysSched6.Enabled = False
                'Update the data.
                .cbSystemSchedule6Enable.Text = "Disabled"
                .cbSystemSchedule6DigitalInput.Text = "None"
                .cbSystemSchedule6DigitalOutput.Text = "None"
                ' The date control group is disabled for this schedule only.
                .gbDateControlSysSched6.Enabled = False
                '' SS7
                .gbActivationSysSched7.Enabled = False
                .gbACSourcePowerControlSysSched7.Enabled = False
                .gbSpProPowerControlSysSched7.Enabled = False
                .gbChargingControlSysSched7.Enabled = False
                .gbExportOnDemandSysSched7.Enabled = False
                'Update the data.
                .cbSystemSchedule7Enable.Text = "Disabled"
                .cbSystemSchedule7DigitalInput.Text = "None"
                .cbSystemSchedule7DigitalOutput.Text = "None"
                '' SS8
                .gbActivationSysSched8.Enabled = False
                .gbACSourcePowerControlSysSched8.Enabled = False
                .gbSpProPowerControlSysSched8.Enabled = False
                .gbChargingControlSysSched8.Enabled = False
                .gbExportOnDemandSysSched8.Enabled = False
                'Update the data.
                .cbSystemSchedule8Enable.Text = "Disabled"
                .cbSystemSchedule8DigitalInput.Text = "None"
                .cbSystemSchedule8DigitalOutput.Text = "None"
            Else
                'Allow the control of system schedules - NOTE it's just the HIDING of MORE than 4 or 8 system schedules
                'Allow control of Active Drive signal enable
                ' The event handler needs to be called once for each schedule.
                .cbSystemSchedule1Enable_SelectedIndexChanged(Nothing, Nothing)
                ' These calls pass Nothing for sender and e, so the handlers must work without
                ' reading either argument. This branch never sets Enabled = True itself.
                ' Re-enabling the groups after an older inverter was connected depends entirely on
                ' these handlers.
                .cbSystemSchedule2Enable_SelectedIndexChanged(Nothing, Nothing)
                .cbSystemSchedule3Enable_SelectedIndexChanged(Nothing, Nothing)
                .cbSystemSchedule4Enable_SelectedIndexChanged(Nothing, Nothing)
                .cbSystemSchedule5Enable_SelectedIndexChanged(Nothing, Nothing)
                .cbSystemSchedule6Enable_SelectedIndexChanged(Nothing, Nothing)
                .cbSystemSchedule7Enable_SelectedIndexChanged(Nothing, Nothing)
                .cbSystemSchedule8Enable_SelectedIndexChanged(Nothing, Nothing)
            End If
            If InverterConfigurationSettingsVersionNumber < 29 Then
                'Disable Charge Override ACSource
                .lblSystemSchedule1ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule2ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule3ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule4ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule5ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule6ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule7ChargeOverrideACSource.Enabled = False
                .lblSystemSchedule8ChargeOverrideACSource.Enabled = False
                'set to safe text
                .cbSystemSchedule1ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule2ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule3ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule4ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule5ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule6ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule7ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule8ChargeOverrideACSource.Text = "Grid Input Limit"
                .cbSystemSchedule1ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule2ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule3ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule4ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule5ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule6ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule7ChargeOverrideACSource.Enabled = False
                .cbSystemSchedule8ChargeOverrideACSource.Enabled = False
            Else
                'Then enable detail
                .cbSystemSchedule1ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule2ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule3ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule4ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule5ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule6ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule7ChargeOverrideACSource.Enabled = True
                .cbSystemSchedule8ChargeOverrideACSource.Enabled = True
                'and labels
                .lblSystemSchedule1ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule2ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule3ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule4ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule5ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule6ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule7ChargeOverrideACSource.Enabled = True
                .lblSystemSchedule8ChargeOverrideACSource.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Inhibit new functions that are introduced after
    ''' what InverterServiceSettingsVersionNumber allows.
    ''' Also inhibits the modification of any new functions
    ''' that are introduced after the connected InverterServiceSettingsVersionNumber.
    ''' </summary>
    Friend Sub InhibitNewFunctionsInServiceSettings()
        ' This uses the service settings version number, which is a separate counter from the
        ' configuration settings version. Thresholds from the two routines above do not carry over
        ' here.
        With fclsMain
            'Sync Charge Efficiency
            If InverterServiceSettingsVersionNumber < 9 Then
                ' Only the upper limit depends on the version. The 0.600 lower bound in the label
                ' is not set here and has to match the control's existing minimum.
                .lblChargeEfficiencyIndexSSNewValueRange.Text = "[0.600 - 1.100]"  'updated in V9
                ' Lowering the maximum to 1.1 narrows the range, so the SafelySet helper is used
                ' rather than assigning Maximum directly.
                SafelySetNudMaximum(.nudChargeEfficiencySS, 1.1D)
            Else
                .lblChargeEfficiencyIndexSSNewValueRange.Text = "[0.600 - 1.200]"
                SafelySetNudMaximum(.nudChargeEfficiencySS, 1.2D)
            End If
            'Introduced in Version 6
            If InverterServiceSettingsVersionNumber >= 6 Then
                'Allow software control
            Else
                'No workarounds for earlier versions of firmware
            End If
            'Synchronous Overload Shutdown Count Monitoring: Two - Normal and Poor - before V5, added Unmonitored in V5
            If InverterServiceSettingsVersionNumber < 5 Then
                ' The label lists entries in index order, Normal 0, Poor 1 and Unmonitored 2.
                ' InsertItem below relies on that order.
                .cbSynchOverloadShutdownCountTrips.RemoveItem("Unmonitored")
                .lblSynchOverloadShutdownCountTripNewRange.Text = "[Normal, Poor]"
            Else
                'Just to be absolutely certain
                .cbSynchOverloadShutdownCountTrips.InsertItem("Unmonitored", 2)
                .lblSynchOverloadShutdownCountTripNewRange.Text = "[Normal, Poor, Unmonitored]"
            End If
        End With
    End Sub

End Module
