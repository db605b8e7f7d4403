''' <summary>
''' The marking of changed settings: a setting changed while highlighting is on gets the highlight
''' colour and a star on its tab, and the configuration counts as not saved. The loaders clear the
''' marks of what they set without highlighting (DoChangeHighLighting with False), and
''' subRemoveStarsFromAllTabs clears the stars.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>
    ''' With HighLight the control takes the highlight colour (the feature-dropped colour while
    ''' ConfigFeatureIsDropped is raised) and each settings tab holding it gets a star and counts as
    ''' edited. Without HighLight the control goes back to its own back colour; the tab stars are
    ''' left to subRemoveStarsFromAllTabs.
    ''' </summary>
    Friend Sub DoChangeHighLighting(ByVal ChangedControl As Control, ByVal HighLight As Boolean)
        ' Resetting the colour comes first because un-highlighting needs no tab lookup at all. The
        ' loaders call this with False for each control they fill, so it runs once per loaded
        ' setting and must stay cheap and free of side effects on the tabs.
        If Not HighLight Then
            ' ResetBackColor clears the explicitly set BackColor rather than assigning a colour.
            ' Because BackColor is an ambient property in Windows Forms, the control then shows
            ' its parent's colour again, or the system default if no parent sets one. So a control
            ' restored here follows whatever its container shows, whichever highlight colour it
            ' had before.
            ChangedControl.ResetBackColor()
            ' Leaving here skips the parent walk, so neither the tab page's star nor its Tag is
            ' touched. A tab can therefore still carry a star while none of its controls is
            ' highlighted, until subRemoveStarsFromAllTabs runs.
            Exit Sub
        End If

        ' The flag is read at the moment of each change, not stored with the control. With
        ' ConfigFeatureIsDropped True a changed control gets Colour_ConfigHighlightFeatureDropped;
        ' with False it gets Colour_ConfigHighlight. A control already highlighted keeps its
        ' earlier colour when the flag later flips, and is recoloured only by its next change. The
        ' If operator evaluates only the branch it chooses.
        ChangedControl.BackColor = If(ConfigFeatureIsDropped, Colour_ConfigHighlightFeatureDropped, Colour_ConfigHighlight)
        ' The walk starts at the immediate parent, not at the control itself, so the changed
        ' control can never be starred even if it were a listed tab. A control with no parent gets
        ' the colour but skips the loop, so no tab is starred and no Tag is set.
        Dim Holder As Control = ChangedControl.Parent
        ' The loop ends when it reaches a control whose Parent is Nothing, normally the form. It
        ' does not stop at the first listed tab found. When one listed tab page sits inside
        ' another's tab control, both ancestors get a star and a Tag. For example, a setting on a
        ' page nested under another listed page marks two tabs in one change.
        Do While Holder IsNot Nothing
            ' Only membership matters, so the order of the array has no effect. Control does not
            ' override Equals, so Array.IndexOf finds a tab by reference, and only the exact
            ' TabPage instances listed count. StarredSettingsTabs builds a fresh array on every
            ' pass of the loop. A control nested five containers deep therefore builds five arrays
            ' for one change. Ancestors that are not listed, such as panels, group boxes or the
            ' TabControl itself, are passed over without any change.
            If Array.IndexOf(StarredSettingsTabs(), Holder) >= 0 Then
                ' This runs on every marked change, not only the first change on a tab. Two edits
                ' on the same tab call fnAppendStringWithStar twice with the text the first call
                ' left behind. Whether the text then carries one star or two rests on that
                ' function, not on this loop.
                Holder.Text = fnAppendStringWithStar(Holder.Text)
                ' The Tag is overwritten whatever it held before. The enum value is stored boxed
                ' as Object, so code reading it back must convert it to enConfigTabViewMode before
                ' comparing. Setting it on each starred ancestor keeps the Tag and the star in
                ' step for every listed tab the walk passes through.
                Holder.Tag = enConfigTabViewMode.ConfigControlsAllAvailable
            End If
            ' The move to the next parent happens after the membership test, so every ancestor up
            ' to the top is checked exactly once.
            Holder = Holder.Parent
        Loop
    End Sub

    ''' <summary>
    ''' The tabs whose stars subRemoveStarsFromAllTabs removes.
    ''' </summary>
    Private Function StarredSettingsTabs() As TabPage()
        ' The list holds 23 tab pages: the main settings pages, the four I/O pages, the shunts
        ' page, the unexposed-settings page, the system-schedule page and its eight numbered
        ' schedule pages. A page left out of this list still has its controls coloured when they
        ' change, but it never gets a star or a Tag from DoChangeHighLighting. A new settings page
        ' therefore has to be added here to take part in starring and star removal.
        Return New TabPage() {tabInverter, tabBattery, tabCharger, tabAC_Source, tabACInput, tabGenControllerSettings, tabGenAutoStart, tabSystem,
                              tabIO, tabIoControl, tabIoBattery, tabIoSchedule, TabShunts, tabUnExposedSettings,
                              tabSystemSchedule, tabSysSched1, tabSysSched2, tabSysSched3, tabSysSched4, tabSysSched5, tabSysSched6, tabSysSched7, tabSysSched8}
    End Function

    ''' <summary>
    ''' A change to a setting the loaders fill. InitConfig turns highlighting off for its whole load,
    ''' and subAdjustKacoModeComboBox raises DoNotUpdateComHighlighting while it only rebuilds the
    ''' port list.
    ''' </summary>
    Private Sub MarkConfigSettingChange(ByVal ChangedControl As Control)
        ' Not binds tighter than Or, so this reads as (Not ChangeHighlightingEnabled) Or
        ' DoNotUpdateComHighlighting, and both operands are always evaluated. With highlighting
        ' enabled and the port flag False, the method carries on. With either highlighting
        ' disabled or the port flag True, it returns, and neither the colour nor either save flag
        ' changes. A control changed while the guard is up is therefore not recorded as changed at
        ' all, not even later.
        If Not ChangeHighlightingEnabled Or DoNotUpdateComHighlighting Then Exit Sub
        ' The colour and the star are applied before the save flags are set. Only True is ever
        ' passed from here, so the un-highlighting path is reached only from the loaders' own
        ' calls.
        DoChangeHighLighting(ChangedControl, True)
        ' Each flag is only raised here, never lowered, so any number of further changes leaves it
        ' True. Changing a setting and then changing it back still leaves the configuration
        ' counted as not saved.
        ConfigSettingChangeHasNotBeenSavedToFile = True
        ' This flag is set alongside the file flag on every marked change, whichever kind of
        ' control raised it. Clearing one of the two leaves the other raised.
        ConfigSettingChangeHasNotBeenSavedToInverter = True
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged also fires when code assigns SelectedIndex or SelectedItem, not only
    ''' when the user picks an entry. That is why the loaders' own assignments must pass through the
    ''' ChangeHighlightingEnabled and DoNotUpdateComHighlighting guard instead of marking the
    ''' setting as changed. A combo box missing from this Handles list changes without colour, star
    ''' or unsaved flag. Any new setting added to a listed tab needs its event added here or in one
    ''' of the two handlers below.
    ''' </summary>
    Private Sub ConfigSetting_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        cb15MinAveBatteryPowerToStartGen.SelectedIndexChanged, cb5MinAveBatteryPowerToStartGen.SelectedIndexChanged, cbACInputLockout.SelectedIndexChanged, cbAbsorbInput.SelectedIndexChanged, _
        cbAbsorbInputEdge.SelectedIndexChanged, cbAbsorbOutput.SelectedIndexChanged, cbAbsorbOutput_L2.SelectedIndexChanged, cbAbsorbOutput_L3.SelectedIndexChanged, _
        cbAbsorbOutput_L4.SelectedIndexChanged, cbAcChargerLockoutSchedule1.SelectedIndexChanged, cbAcChargerLockoutSchedule1Day.SelectedIndexChanged, cbAcChargerLockoutSchedule2.SelectedIndexChanged, _
        cbAcChargerLockoutSchedule2Day.SelectedIndexChanged, cbAcChargerLockoutSchedule3.SelectedIndexChanged, cbAcChargerLockoutSchedule3Day.SelectedIndexChanged, cbAcChargerLockoutSchedule4.SelectedIndexChanged, _
        cbAcChargerLockoutSchedule4Day.SelectedIndexChanged, cbAcChargerLockoutScheduleMode.SelectedIndexChanged, cbAcCoupledAlarmOutput.SelectedIndexChanged, cbAcCoupledAlarmOutput_L2.SelectedIndexChanged, _
        cbAcCoupledAlarmOutput_L3.SelectedIndexChanged, cbAcCoupledAlarmOutput_L4.SelectedIndexChanged, cbAcCoupledInverterControl.SelectedIndexChanged, cbAcInputPowerLevelInput.SelectedIndexChanged, _
        cbAcInputPowerLevelInputEdge.SelectedIndexChanged, cbAcInputSchedule1.SelectedIndexChanged, cbAcInputSchedule1Day.SelectedIndexChanged, cbAcInputSchedule2.SelectedIndexChanged, _
        cbAcInputSchedule2Day.SelectedIndexChanged, cbAcInputSchedule3.SelectedIndexChanged, cbAcInputSchedule3Day.SelectedIndexChanged, cbAcInputSchedule4.SelectedIndexChanged, _
        cbAcInputSchedule4Day.SelectedIndexChanged, cbAcLoadKwCtrlOutput.SelectedIndexChanged, cbAcLoadKwCtrlOutput_L2.SelectedIndexChanged, cbAcLoadKwCtrlOutput_L3.SelectedIndexChanged, _
        cbAcLoadKwCtrlOutput_L4.SelectedIndexChanged, cbAcLoadKwhCtrlOutput.SelectedIndexChanged, cbAcLoadKwhCtrlOutput_L2.SelectedIndexChanged, cbAcLoadKwhCtrlOutput_L3.SelectedIndexChanged, _
        cbAcLoadKwhCtrlOutput_L4.SelectedIndexChanged, cbAcSourceInToleranceOutput.SelectedIndexChanged, cbAcSourceInToleranceOutput_L2.SelectedIndexChanged, cbAcSourceInToleranceOutput_L3.SelectedIndexChanged, _
        cbAcSourceInToleranceOutput_L4.SelectedIndexChanged, cbAdvancedMultiPhasePhase_L1.SelectedIndexChanged, cbAdvancedMultiPhasePhase_L2.SelectedIndexChanged, cbAdvancedMultiPhasePhase_L3.SelectedIndexChanged, _
        cbAdvancedMultiPhasePhase_L4.SelectedIndexChanged, cbAdvancedMultiPhaseStructure.SelectedIndexChanged, cbAdvancedMultiPhaseThreePhaseACSourceBalanced.SelectedIndexChanged, cbAlarmOutput.SelectedIndexChanged, _
        cbAlarmType.SelectedIndexChanged, cbAllowExportInput.SelectedIndexChanged, cbAllowExportInputEdge.SelectedIndexChanged, cbAnalogControlInput.SelectedIndexChanged, _
        cbAnalogControlInput_L2.SelectedIndexChanged, cbAnalogControlInput_L3.SelectedIndexChanged, cbAnalogControlInput_L4.SelectedIndexChanged, cbAnalogControlOutput.SelectedIndexChanged, _
        cbAnalogControlOutput_L2.SelectedIndexChanged, cbAnalogControlOutput_L3.SelectedIndexChanged, cbAnalogControlOutput_L4.SelectedIndexChanged, cbApplicationType.SelectedIndexChanged, _
        cbBackupSelectOutput.SelectedIndexChanged, cbBackupSelectOutput_L2.SelectedIndexChanged, cbBackupSelectOutput_L3.SelectedIndexChanged, cbBackupSelectOutput_L4.SelectedIndexChanged, _
        cbBattMidPointStartGenerator.SelectedIndexChanged, cbBatteryType.SelectedIndexChanged, cbBatteryVoltageOutput.SelectedIndexChanged, cbBatteryVoltageOutput_L2.SelectedIndexChanged, _
        cbBatteryVoltageOutput_L3.SelectedIndexChanged, cbBatteryVoltageOutput_L4.SelectedIndexChanged, cbBatterylessMode.SelectedIndexChanged, cbBeeperControl.SelectedIndexChanged, _
        cbBulkInput.SelectedIndexChanged, cbBulkInputEdge.SelectedIndexChanged, cbBulkOutput.SelectedIndexChanged, cbBulkOutput_L2.SelectedIndexChanged, _
        cbBulkOutput_L3.SelectedIndexChanged, cbBulkOutput_L4.SelectedIndexChanged, cbChargePowerFactor.SelectedIndexChanged, cbChargeReductionMode.SelectedIndexChanged, _
        cbChargerLockoutInput.SelectedIndexChanged, cbChargerLockoutInputEdge.SelectedIndexChanged, cbConstantVarPercent.SelectedIndexChanged, cbCosMode.SelectedIndexChanged, _
        cbCosPowerFactorEnd.SelectedIndexChanged, cbDetailedDataLogInterval.SelectedIndexChanged, cbDigitalControlInput.SelectedIndexChanged, cbDigitalControlInputEdge.SelectedIndexChanged, _
        cbDigitalControlOutput.SelectedIndexChanged, cbDigitalControlState.SelectedIndexChanged, cbDisableSourcePreTrip.SelectedIndexChanged, cbDrmMode.SelectedIndexChanged, _
        cbDrmSource.SelectedIndexChanged, cbEcono.SelectedIndexChanged, cbEqualiseInput.SelectedIndexChanged, cbEqualiseInputEdge.SelectedIndexChanged, _
        cbEqualiseOutput.SelectedIndexChanged, cbEqualiseOutput_L2.SelectedIndexChanged, cbEqualiseOutput_L3.SelectedIndexChanged, cbEqualiseOutput_L4.SelectedIndexChanged, _
        cbExportCapacityLimitEnable.SelectedIndexChanged, cbExportReductionMode.SelectedIndexChanged, cbExternalContactorCT.SelectedIndexChanged, cbExternalMaximumPowerPoint.SelectedIndexChanged, _
        cbExternalRegulatorBypass.SelectedIndexChanged, cbExternalRegulatorControl.SelectedIndexChanged, cbFloatOutput.SelectedIndexChanged, cbFloatOutput_L2.SelectedIndexChanged, _
        cbFloatOutput_L3.SelectedIndexChanged, cbFloatOutput_L4.SelectedIndexChanged, cbFloatReturnInput.SelectedIndexChanged, cbFloatReturnInputEdge.SelectedIndexChanged, _
        cbGenLockOut.SelectedIndexChanged, cbGenerationManagementMode.SelectedIndexChanged, cbGeneratorAvailable.SelectedIndexChanged, cbGeneratorAvailableInput.SelectedIndexChanged, _
        cbGeneratorAvailableInputEdge.SelectedIndexChanged, cbGeneratorControl.SelectedIndexChanged, cbGeneratorExercise.SelectedIndexChanged, cbGeneratorFaultInput.SelectedIndexChanged, _
        cbGeneratorFaultInputEdge.SelectedIndexChanged, cbGeneratorLowFuelInput.SelectedIndexChanged, cbGeneratorLowFuelInputEdge.SelectedIndexChanged, cbGeneratorNoFuelInput.SelectedIndexChanged, _
        cbGeneratorNoFuelInputEdge.SelectedIndexChanged, cbGeneratorRemoteStart.SelectedIndexChanged, cbGeneratorRemoteStartEdge.SelectedIndexChanged, cbGeneratorRunOutput.SelectedIndexChanged, _
        cbGeneratorSchedule1.SelectedIndexChanged, cbGeneratorSchedule1Day.SelectedIndexChanged, cbGeneratorSchedule1StopTime.SelectedIndexChanged, cbGeneratorSchedule2.SelectedIndexChanged, _
        cbGeneratorSchedule2Day.SelectedIndexChanged, cbGeneratorSchedule2StopTime.SelectedIndexChanged, cbGeneratorSchedule3.SelectedIndexChanged, cbGeneratorSchedule3Day.SelectedIndexChanged, _
        cbGeneratorSchedule3StopTime.SelectedIndexChanged, cbGeneratorSchedule4.SelectedIndexChanged, cbGeneratorSchedule4Day.SelectedIndexChanged, cbGeneratorSchedule4StopTime.SelectedIndexChanged, _
        cbGeneratorStartOutput.SelectedIndexChanged, cbGenericAcCoupling.SelectedIndexChanged, cbGridAvailableInput.SelectedIndexChanged, cbGridAvailableInputEdge.SelectedIndexChanged, _
        cbGridFailBackupEnable.SelectedIndexChanged, cbGridFailBeeper.SelectedIndexChanged, cbHighBatteryAlert.SelectedIndexChanged, cbHighBatteryAlert_L2.SelectedIndexChanged, _
        cbHighBatteryAlert_L3.SelectedIndexChanged, cbHighBatteryAlert_L4.SelectedIndexChanged, cbInitialInput.SelectedIndexChanged, cbInitialInputEdge.SelectedIndexChanged, _
        cbInitialOutput.SelectedIndexChanged, cbInitialOutput_L2.SelectedIndexChanged, cbInitialOutput_L3.SelectedIndexChanged, cbInitialOutput_L4.SelectedIndexChanged, _
        cbInverterLockOutSchedule1.SelectedIndexChanged, cbInverterLockOutSchedule1Day.SelectedIndexChanged, cbInverterLockOutSchedule2.SelectedIndexChanged, cbInverterLockOutSchedule2Day.SelectedIndexChanged, _
        cbInverterLockOutSchedule3.SelectedIndexChanged, cbInverterLockOutSchedule3Day.SelectedIndexChanged, cbInverterLockOutSchedule4.SelectedIndexChanged, cbInverterLockOutSchedule4Day.SelectedIndexChanged, _
        cbInverterLockoutInput.SelectedIndexChanged, cbInverterLockoutInputEdge.SelectedIndexChanged, cbKacoExportPreTripDirection.SelectedIndexChanged, cbKacoFallback.SelectedIndexChanged, _
        cbKacoFallback_L2.SelectedIndexChanged, cbKacoFallback_L3.SelectedIndexChanged, cbKacoFallback_L4.SelectedIndexChanged, cbKacoPort.SelectedIndexChanged, _
        cbKacoPort_L2.SelectedIndexChanged, cbKacoPort_L3.SelectedIndexChanged, cbKacoPort_L4.SelectedIndexChanged, cbLowBattShdwnOverrride.SelectedIndexChanged, _
        cbLowBattShdwnOverrrideEdge.SelectedIndexChanged, cbLowSoCToStartGen.SelectedIndexChanged, cbMidpointEqualiseRequest.SelectedIndexChanged, cbMidpointMonitoringEnable.SelectedIndexChanged, _
        cbModbusRtuPort.SelectedIndexChanged, cbMpptModel.SelectedIndexChanged, cbMultipleChargers.SelectedIndexChanged, cbMultiplePhase.SelectedIndexChanged, _
        cbNominalFrequency.SelectedIndexChanged, cbOveridePartialSoCStop.SelectedIndexChanged, cbParallelConnectMode.SelectedIndexChanged, cbPeriodicEqualise.SelectedIndexChanged, _
        cbPeriodicRecharge.SelectedIndexChanged, cbPort1AccInput.SelectedIndexChanged, cbPort1Baudrate.SelectedIndexChanged, cbPort1DTRDCD.SelectedIndexChanged, _
        cbPort2Baudrate.SelectedIndexChanged, cbPort2Baudrate_L2.SelectedIndexChanged, cbPort2Baudrate_L3.SelectedIndexChanged, cbPort2Baudrate_L4.SelectedIndexChanged, _
        cbPort2DTRDCD.SelectedIndexChanged, cbPort2DTRDCD_L2.SelectedIndexChanged, cbPort2DTRDCD_L3.SelectedIndexChanged, cbPort2DTRDCD_L4.SelectedIndexChanged, _
        cbPowerFactorCorrectionMode.SelectedIndexChanged, cbPowerOverrideInput.SelectedIndexChanged, cbPowerOverrideInputEdge.SelectedIndexChanged, cbPowerUpMode.SelectedIndexChanged, _
        cbRegion.SelectedIndexChanged, cbRemoteAcInputContactor.SelectedIndexChanged, cbRemoteAcInputContactor_L2.SelectedIndexChanged, cbRemoteAcInputContactor_L3.SelectedIndexChanged, _
        cbRemoteAcInputContactor_L4.SelectedIndexChanged, cbShunt1Name.SelectedIndexChanged, cbShunt1Name_L2.SelectedIndexChanged, cbShunt1Name_L3.SelectedIndexChanged, _
        cbShunt1Name_L4.SelectedIndexChanged, cbShunt2Name.SelectedIndexChanged, cbShunt2Name_L2.SelectedIndexChanged, cbShunt2Name_L3.SelectedIndexChanged, _
        cbShunt2Name_L4.SelectedIndexChanged, cbShutdownTimeSchedule1.SelectedIndexChanged, cbShutdownTimeSchedule1Day.SelectedIndexChanged, cbShutdownTimeSchedule2.SelectedIndexChanged, _
        cbShutdownTimeSchedule2Day.SelectedIndexChanged, cbShutdownTimeSchedule3.SelectedIndexChanged, cbShutdownTimeSchedule3Day.SelectedIndexChanged, cbShutdownTimeSchedule4.SelectedIndexChanged, _
        cbShutdownTimeSchedule4Day.SelectedIndexChanged, cbSoCMonitor.SelectedIndexChanged, cbSoCNightAssistPeriod.SelectedIndexChanged, cbSoCOutput.SelectedIndexChanged, _
        cbSoCOutput_L2.SelectedIndexChanged, cbSoCOutput_L3.SelectedIndexChanged, cbSoCOutput_L4.SelectedIndexChanged, cbSoCRenewAssistPeriod.SelectedIndexChanged, _
        cbSoCRenewPrefferedPeriod.SelectedIndexChanged, cbSoftBattery.SelectedIndexChanged, cbStateOfChargeShutdown.SelectedIndexChanged, cbSupportPowerFactor.SelectedIndexChanged, _
        cbSystemFaultRecovery.SelectedIndexChanged, cbSystemSchedule1AcSourceDisconnect.SelectedIndexChanged, cbSystemSchedule1ChargeOverrideACSource.SelectedIndexChanged, cbSystemSchedule1ChargerLockout.SelectedIndexChanged, _
        cbSystemSchedule1ChargerLockoutViaSoC.SelectedIndexChanged, cbSystemSchedule1Day.SelectedIndexChanged, cbSystemSchedule1DigitalInput.SelectedIndexChanged, cbSystemSchedule1DigitalInputEdge.SelectedIndexChanged, _
        cbSystemSchedule1DigitalOutput.SelectedIndexChanged, cbSystemSchedule1DigitalOutput_L2.SelectedIndexChanged, cbSystemSchedule1DigitalOutput_L3.SelectedIndexChanged, cbSystemSchedule1DigitalOutput_L4.SelectedIndexChanged, _
        cbSystemSchedule1Enable.SelectedIndexChanged, cbSystemSchedule1InverterLockout.SelectedIndexChanged, cbSystemSchedule2AcSourceDisconnect.SelectedIndexChanged, cbSystemSchedule2ChargeOverrideACSource.SelectedIndexChanged, _
        cbSystemSchedule2ChargerLockout.SelectedIndexChanged, cbSystemSchedule2ChargerLockoutViaSoC.SelectedIndexChanged, cbSystemSchedule2Day.SelectedIndexChanged, cbSystemSchedule2DigitalInput.SelectedIndexChanged, _
        cbSystemSchedule2DigitalInputEdge.SelectedIndexChanged, cbSystemSchedule2DigitalOutput.SelectedIndexChanged, cbSystemSchedule2DigitalOutput_L2.SelectedIndexChanged, cbSystemSchedule2DigitalOutput_L3.SelectedIndexChanged, _
        cbSystemSchedule2DigitalOutput_L4.SelectedIndexChanged, cbSystemSchedule2Enable.SelectedIndexChanged, cbSystemSchedule2InverterLockout.SelectedIndexChanged, cbSystemSchedule3AcSourceDisconnect.SelectedIndexChanged, _
        cbSystemSchedule3ChargeOverrideACSource.SelectedIndexChanged, cbSystemSchedule3ChargerLockout.SelectedIndexChanged, cbSystemSchedule3ChargerLockoutViaSoC.SelectedIndexChanged, cbSystemSchedule3Day.SelectedIndexChanged, _
        cbSystemSchedule3DigitalInput.SelectedIndexChanged, cbSystemSchedule3DigitalInputEdge.SelectedIndexChanged, cbSystemSchedule3DigitalOutput.SelectedIndexChanged, cbSystemSchedule3DigitalOutput_L2.SelectedIndexChanged, _
        cbSystemSchedule3DigitalOutput_L3.SelectedIndexChanged, cbSystemSchedule3DigitalOutput_L4.SelectedIndexChanged, cbSystemSchedule3Enable.SelectedIndexChanged, cbSystemSchedule3InverterLockout.SelectedIndexChanged, _
        cbSystemSchedule4AcSourceDisconnect.SelectedIndexChanged, cbSystemSchedule4ChargeOverrideACSource.SelectedIndexChanged, cbSystemSchedule4ChargerLockout.SelectedIndexChanged, cbSystemSchedule4ChargerLockoutViaSoC.SelectedIndexChanged, _
        cbSystemSchedule4Day.SelectedIndexChanged, cbSystemSchedule4DigitalInput.SelectedIndexChanged, cbSystemSchedule4DigitalInputEdge.SelectedIndexChanged, cbSystemSchedule4DigitalOutput.SelectedIndexChanged, _
        cbSystemSchedule4DigitalOutput_L2.SelectedIndexChanged, cbSystemSchedule4DigitalOutput_L3.SelectedIndexChanged, cbSystemSchedule4DigitalOutput_L4.SelectedIndexChanged, cbSystemSchedule4Enable.SelectedIndexChanged, _
        cbSystemSchedule4InverterLockout.SelectedIndexChanged, cbSystemSchedule5AcSourceDisconnect.SelectedIndexChanged, cbSystemSchedule5ChargeOverrideACSource.SelectedIndexChanged, cbSystemSchedule5ChargerLockout.SelectedIndexChanged, _
        cbSystemSchedule5ChargerLockoutViaSoC.SelectedIndexChanged, cbSystemSchedule5Day.SelectedIndexChanged, cbSystemSchedule5DigitalInput.SelectedIndexChanged, cbSystemSchedule5DigitalInputEdge.SelectedIndexChanged, _
        cbSystemSchedule5DigitalOutput.SelectedIndexChanged, cbSystemSchedule5DigitalOutput_L2.SelectedIndexChanged, cbSystemSchedule5DigitalOutput_L3.SelectedIndexChanged, cbSystemSchedule5DigitalOutput_L4.SelectedIndexChanged, _
        cbSystemSchedule5Enable.SelectedIndexChanged, cbSystemSchedule5InverterLockout.SelectedIndexChanged, cbSystemSchedule6AcSourceDisconnect.SelectedIndexChanged, cbSystemSchedule6ChargeOverrideACSource.SelectedIndexChanged, _
        cbSystemSchedule6ChargerLockout.SelectedIndexChanged, cbSystemSchedule6ChargerLockoutViaSoC.SelectedIndexChanged, cbSystemSchedule6Day.SelectedIndexChanged, cbSystemSchedule6DigitalInput.SelectedIndexChanged, _
        cbSystemSchedule6DigitalInputEdge.SelectedIndexChanged, cbSystemSchedule6DigitalOutput.SelectedIndexChanged, cbSystemSchedule6DigitalOutput_L2.SelectedIndexChanged, cbSystemSchedule6DigitalOutput_L3.SelectedIndexChanged, _
        cbSystemSchedule6DigitalOutput_L4.SelectedIndexChanged, cbSystemSchedule6Enable.SelectedIndexChanged, cbSystemSchedule6InverterLockout.SelectedIndexChanged, cbSystemSchedule7AcSourceDisconnect.SelectedIndexChanged, _
        cbSystemSchedule7ChargeOverrideACSource.SelectedIndexChanged, cbSystemSchedule7ChargerLockout.SelectedIndexChanged, cbSystemSchedule7ChargerLockoutViaSoC.SelectedIndexChanged, cbSystemSchedule7Day.SelectedIndexChanged, _
        cbSystemSchedule7DigitalInput.SelectedIndexChanged, cbSystemSchedule7DigitalInputEdge.SelectedIndexChanged, cbSystemSchedule7DigitalOutput.SelectedIndexChanged, cbSystemSchedule7DigitalOutput_L2.SelectedIndexChanged, _
        cbSystemSchedule7DigitalOutput_L3.SelectedIndexChanged, cbSystemSchedule7DigitalOutput_L4.SelectedIndexChanged, cbSystemSchedule7Enable.SelectedIndexChanged, cbSystemSchedule7InverterLockout.SelectedIndexChanged, _
        cbSystemSchedule8AcSourceDisconnect.SelectedIndexChanged, cbSystemSchedule8ChargeOverrideACSource.SelectedIndexChanged, cbSystemSchedule8ChargerLockout.SelectedIndexChanged, cbSystemSchedule8ChargerLockoutViaSoC.SelectedIndexChanged, _
        cbSystemSchedule8Day.SelectedIndexChanged, cbSystemSchedule8DigitalInput.SelectedIndexChanged, cbSystemSchedule8DigitalInputEdge.SelectedIndexChanged, cbSystemSchedule8DigitalOutput.SelectedIndexChanged, _
        cbSystemSchedule8DigitalOutput_L2.SelectedIndexChanged, cbSystemSchedule8DigitalOutput_L3.SelectedIndexChanged, cbSystemSchedule8DigitalOutput_L4.SelectedIndexChanged, cbSystemSchedule8Enable.SelectedIndexChanged, _
        cbSystemSchedule8InverterLockout.SelectedIndexChanged, cbTimeSchedule1.SelectedIndexChanged, cbTimeSchedule1Day.SelectedIndexChanged, cbTimeSchedule1Day_L2.SelectedIndexChanged, _
        cbTimeSchedule1Day_L3.SelectedIndexChanged, cbTimeSchedule1Day_L4.SelectedIndexChanged, cbTimeSchedule1_L2.SelectedIndexChanged, cbTimeSchedule1_L3.SelectedIndexChanged, _
        cbTimeSchedule1_L4.SelectedIndexChanged, cbTimeSchedule2.SelectedIndexChanged, cbTimeSchedule2Day.SelectedIndexChanged, cbTimeSchedule2Day_L2.SelectedIndexChanged, _
        cbTimeSchedule2Day_L3.SelectedIndexChanged, cbTimeSchedule2Day_L4.SelectedIndexChanged, cbTimeSchedule2_L2.SelectedIndexChanged, cbTimeSchedule2_L3.SelectedIndexChanged, _
        cbTimeSchedule2_L4.SelectedIndexChanged, cbTimeSchedule3.SelectedIndexChanged, cbTimeSchedule3Day.SelectedIndexChanged, cbTimeSchedule3Day_L2.SelectedIndexChanged, _
        cbTimeSchedule3Day_L3.SelectedIndexChanged, cbTimeSchedule3Day_L4.SelectedIndexChanged, cbTimeSchedule3_L2.SelectedIndexChanged, cbTimeSchedule3_L3.SelectedIndexChanged, _
        cbTimeSchedule3_L4.SelectedIndexChanged, cbTimeSchedule4.SelectedIndexChanged, cbTimeSchedule4Day.SelectedIndexChanged, cbTimeSchedule4Day_L2.SelectedIndexChanged, _
        cbTimeSchedule4Day_L3.SelectedIndexChanged, cbTimeSchedule4Day_L4.SelectedIndexChanged, cbTimeSchedule4_L2.SelectedIndexChanged, cbTimeSchedule4_L3.SelectedIndexChanged, _
        cbTimeSchedule4_L4.SelectedIndexChanged, cbTimedAssertOutput.SelectedIndexChanged, cbTimedAssertOutput_L2.SelectedIndexChanged, cbTimedAssertOutput_L3.SelectedIndexChanged, _
        cbTimedAssertOutput_L4.SelectedIndexChanged, cbUnitFaultRecovery.SelectedIndexChanged, cbVoltVarMode.SelectedIndexChanged, cbVoltWattMode.SelectedIndexChanged, _
        cbVoltageBalanceMode.SelectedIndexChanged, cbVoltageReductionMode.SelectedIndexChanged, cbZeroPercentAcCoupledOutput.SelectedIndexChanged, cbZeroPercentAcCoupledOutput_L2.SelectedIndexChanged, _
        cbZeroPercentAcCoupledOutput_L3.SelectedIndexChanged, cbZeroPercentAcCoupledOutput_L4.SelectedIndexChanged
        ' Every sender is one of the combo boxes listed above, so the conversion to Control holds.
        ' CType would throw InvalidCastException only if this handler were attached to a
        ' non-control event source. The event arguments are not used.
        MarkConfigSettingChange(CType(sender, Control))
    End Sub

    ''' <summary>
    ''' One handler serves two control types: the DateTimePicker settings and the NumericUpDown
    ''' settings. Both raise ValueChanged when their Value is set from code as well as by the user,
    ''' so loading a value during InitConfig reaches MarkConfigSettingChange too and relies on its
    ''' guard. On a NumericUpDown, text the user types raises ValueChanged only once the text is
    ''' committed as a new Value. Typing alone does not mark the control until then.
    ''' </summary>
    Private Sub ConfigSetting_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        dtpACInputStartTime.ValueChanged, dtpACInputStopTime.ValueChanged, dtpAcChargerLockoutSchedule1StartTime.ValueChanged, dtpAcChargerLockoutSchedule1StopTime.ValueChanged, _
        dtpAcChargerLockoutSchedule2StartTime.ValueChanged, dtpAcChargerLockoutSchedule2StopTime.ValueChanged, dtpAcChargerLockoutSchedule3StartTime.ValueChanged, dtpAcChargerLockoutSchedule3StopTime.ValueChanged, _
        dtpAcChargerLockoutSchedule4StartTime.ValueChanged, dtpAcChargerLockoutSchedule4StopTime.ValueChanged, dtpAcInputSchedule1StartTime.ValueChanged, dtpAcInputSchedule1StopTime.ValueChanged, _
        dtpAcInputSchedule2StartTime.ValueChanged, dtpAcInputSchedule2StopTime.ValueChanged, dtpAcInputSchedule3StartTime.ValueChanged, dtpAcInputSchedule3StopTime.ValueChanged, _
        dtpAcInputSchedule4StartTime.ValueChanged, dtpAcInputSchedule4StopTime.ValueChanged, dtpBeeperLockoutStartTime.ValueChanged, dtpBeeperLockoutStopTime.ValueChanged, _
        dtpGenLockOutStartTime.ValueChanged, dtpGenLockOutStopTime.ValueChanged, dtpGeneratorSchedule1StartTime.ValueChanged, dtpGeneratorSchedule1StopTime.ValueChanged, _
        dtpGeneratorSchedule2StartTime.ValueChanged, dtpGeneratorSchedule2StopTime.ValueChanged, dtpGeneratorSchedule3StartTime.ValueChanged, dtpGeneratorSchedule3StopTime.ValueChanged, _
        dtpGeneratorSchedule4StartTime.ValueChanged, dtpGeneratorSchedule4StopTime.ValueChanged, dtpGeneratorStartTimeExercise.ValueChanged, dtpInverterLockoutSchedule1StartTime.ValueChanged, _
        dtpInverterLockoutSchedule1StopTime.ValueChanged, dtpInverterLockoutSchedule2StartTime.ValueChanged, dtpInverterLockoutSchedule2StopTime.ValueChanged, dtpInverterLockoutSchedule3StartTime.ValueChanged, _
        dtpInverterLockoutSchedule3StopTime.ValueChanged, dtpInverterLockoutSchedule4StartTime.ValueChanged, dtpInverterLockoutSchedule4StopTime.ValueChanged, dtpShutdownTimeSchedule1StartTime.ValueChanged, _
        dtpShutdownTimeSchedule1StopTime.ValueChanged, dtpShutdownTimeSchedule2StartTime.ValueChanged, dtpShutdownTimeSchedule2StopTime.ValueChanged, dtpShutdownTimeSchedule3StartTime.ValueChanged, _
        dtpShutdownTimeSchedule3StopTime.ValueChanged, dtpShutdownTimeSchedule4StartTime.ValueChanged, dtpShutdownTimeSchedule4StopTime.ValueChanged, dtpSoCNightAssistPeriodStartTime.ValueChanged, _
        dtpSoCNightAssistPeriodStopTime.ValueChanged, dtpSoCRenewAssistPeriodStartTime.ValueChanged, dtpSoCRenewAssistPeriodStopTime.ValueChanged, dtpSoCRenewPrefferedPeriodStartTime.ValueChanged, _
        dtpSoCRenewPrefferedPeriodStopTime.ValueChanged, dtpSystemSchedule1StartDate.ValueChanged, dtpSystemSchedule1StartTime.ValueChanged, dtpSystemSchedule1StopDate.ValueChanged, _
        dtpSystemSchedule1StopTime.ValueChanged, dtpSystemSchedule2StartDate.ValueChanged, dtpSystemSchedule2StartTime.ValueChanged, dtpSystemSchedule2StopDate.ValueChanged, _
        dtpSystemSchedule2StopTime.ValueChanged, dtpSystemSchedule3StartDate.ValueChanged, dtpSystemSchedule3StartTime.ValueChanged, dtpSystemSchedule3StopDate.ValueChanged, _
        dtpSystemSchedule3StopTime.ValueChanged, dtpSystemSchedule4StartDate.ValueChanged, dtpSystemSchedule4StartTime.ValueChanged, dtpSystemSchedule4StopDate.ValueChanged, _
        dtpSystemSchedule4StopTime.ValueChanged, dtpSystemSchedule5StartDate.ValueChanged, dtpSystemSchedule5StartTime.ValueChanged, dtpSystemSchedule5StopDate.ValueChanged, _
        dtpSystemSchedule5StopTime.ValueChanged, dtpSystemSchedule6StartDate.ValueChanged, dtpSystemSchedule6StartTime.ValueChanged, dtpSystemSchedule6StopDate.ValueChanged, _
        dtpSystemSchedule6StopTime.ValueChanged, dtpSystemSchedule7StartDate.ValueChanged, dtpSystemSchedule7StartTime.ValueChanged, dtpSystemSchedule7StopDate.ValueChanged, _
        dtpSystemSchedule7StopTime.ValueChanged, dtpSystemSchedule8StartDate.ValueChanged, dtpSystemSchedule8StartTime.ValueChanged, dtpSystemSchedule8StopDate.ValueChanged, _
        dtpSystemSchedule8StopTime.ValueChanged, dtpTimeSchedule1AssertTime.ValueChanged, dtpTimeSchedule1AssertTime_L2.ValueChanged, dtpTimeSchedule1AssertTime_L3.ValueChanged, _
        dtpTimeSchedule1AssertTime_L4.ValueChanged, dtpTimeSchedule1DeassertTime.ValueChanged, dtpTimeSchedule1DeassertTime_L2.ValueChanged, dtpTimeSchedule1DeassertTime_L3.ValueChanged, _
        dtpTimeSchedule1DeassertTime_L4.ValueChanged, dtpTimeSchedule2AssertTime.ValueChanged, dtpTimeSchedule2AssertTime_L2.ValueChanged, dtpTimeSchedule2AssertTime_L3.ValueChanged, _
        dtpTimeSchedule2AssertTime_L4.ValueChanged, dtpTimeSchedule2DeassertTime.ValueChanged, dtpTimeSchedule2DeassertTime_L2.ValueChanged, dtpTimeSchedule2DeassertTime_L3.ValueChanged, _
        dtpTimeSchedule2DeassertTime_L4.ValueChanged, dtpTimeSchedule3AssertTime.ValueChanged, dtpTimeSchedule3AssertTime_L2.ValueChanged, dtpTimeSchedule3AssertTime_L3.ValueChanged, _
        dtpTimeSchedule3AssertTime_L4.ValueChanged, dtpTimeSchedule3DeassertTime.ValueChanged, dtpTimeSchedule3DeassertTime_L2.ValueChanged, dtpTimeSchedule3DeassertTime_L3.ValueChanged, _
        dtpTimeSchedule3DeassertTime_L4.ValueChanged, dtpTimeSchedule4AssertTime.ValueChanged, dtpTimeSchedule4AssertTime_L2.ValueChanged, dtpTimeSchedule4AssertTime_L3.ValueChanged, _
        dtpTimeSchedule4AssertTime_L4.ValueChanged, dtpTimeSchedule4DeassertTime.ValueChanged, dtpTimeSchedule4DeassertTime_L2.ValueChanged, dtpTimeSchedule4DeassertTime_L3.ValueChanged, _
        dtpTimeSchedule4DeassertTime_L4.ValueChanged, dtpYearToDateRollOverDate.ValueChanged, nud15MinuteAverageBatteryToStartGenerator.ValueChanged, nud5MinuteAverageBatteryToStartGenerator.ValueChanged, _
        nudACFreqMax.ValueChanged, nudACFreqMaxConnect.ValueChanged, nudACFreqMin.ValueChanged, nudACFreqMinConnect.ValueChanged, _
        nudACInputChargeAlert.ValueChanged, nudACVMax.ValueChanged, nudACVMaxConnect.ValueChanged, nudACVMin.ValueChanged, _
        nudACVMinConnect.ValueChanged, nudAbsoluteVoltageLimit.ValueChanged, nudAbsorbBatteryChargeEfficiency.ValueChanged, nudAbsorbChangeTime.ValueChanged, _
        nudAbsorbChargeI.ValueChanged, nudAbsorbChargeV.ValueChanged, nudAbsorbIChange.ValueChanged, nudAbsorbMaxTime.ValueChanged, _
        nudAcCoupledFrequencyRampLimit.ValueChanged, nudAcCoupledFrequencyRampRate.ValueChanged, nudAcCoupledHiBatteryInstantTripV.ValueChanged, nudAcCoupledHighBatteryTripDelay.ValueChanged, _
        nudAcCoupledHighBatteryTripScaleCurrent.ValueChanged, nudAcCoupledHighBatteryTripScaleVolt.ValueChanged, nudAcCoupledPowerReductionFromAcSource.ValueChanged, nudAcInputSchedule1Power.ValueChanged, _
        nudAcInputSchedule2Power.ValueChanged, nudAcInputSchedule3Power.ValueChanged, nudAcInputSchedule4Power.ValueChanged, nudAcLoadHoldOn.ValueChanged, _
        nudAcLoadKwCtrlAssertThreshold.ValueChanged, nudAcLoadKwCtrlAssertThreshold_L2.ValueChanged, nudAcLoadKwCtrlAssertThreshold_L3.ValueChanged, nudAcLoadKwCtrlAssertThreshold_L4.ValueChanged, _
        nudAcLoadKwhCtrlAssertThreshold.ValueChanged, nudAcLoadKwhCtrlAssertThreshold_L2.ValueChanged, nudAcLoadKwhCtrlAssertThreshold_L3.ValueChanged, nudAcLoadKwhCtrlAssertThreshold_L4.ValueChanged, _
        nudAdvancedMultiphaseNumberOfWorkers.ValueChanged, nudAlternateMaxPower.ValueChanged, nudAlternativeACFreqMax.ValueChanged, nudAlternativeACFreqMin.ValueChanged, _
        nudAlternativeACVMax.ValueChanged, nudAlternativeACVMin.ValueChanged, nudAnalogControlAssertLevel.ValueChanged, nudAnalogControlAssertLevel_L2.ValueChanged, _
        nudAnalogControlAssertLevel_L3.ValueChanged, nudAnalogControlAssertLevel_L4.ValueChanged, nudAnalogControlDeassertLevel.ValueChanged, nudAnalogControlDeassertLevel_L2.ValueChanged, _
        nudAnalogControlDeassertLevel_L3.ValueChanged, nudAnalogControlDeassertLevel_L4.ValueChanged, nudBMSBatteryCurrentTargetScale.ValueChanged, nudBMSBatteryDischargeSurgeDuty.ValueChanged, _
        nudBMSBatteryDischargeSurgePercent.ValueChanged, nudBMSBatteryDischargeSurgeTime.ValueChanged, nudBMSBatteryFloatVoltageScale.ValueChanged, nudBackOffRate.ValueChanged, _
        nudBackOffTemperature.ValueChanged, nudBatterySize.ValueChanged, nudBatteryVoltageAssertLevel.ValueChanged, nudBatteryVoltageAssertLevel_L2.ValueChanged, _
        nudBatteryVoltageAssertLevel_L3.ValueChanged, nudBatteryVoltageAssertLevel_L4.ValueChanged, nudBatteryVoltageDeassertLevel.ValueChanged, nudBatteryVoltageDeassertLevel_L2.ValueChanged, _
        nudBatteryVoltageDeassertLevel_L3.ValueChanged, nudBatteryVoltageDeassertLevel_L4.ValueChanged, nudBulkBatteryChargeEfficiency.ValueChanged, nudBulkChargeI.ValueChanged, _
        nudBulkChargeTime.ValueChanged, nudBulkChargeV.ValueChanged, nudChargeLowFrequencyRampEnd.ValueChanged, nudChargePowerFactor.ValueChanged, _
        nudConstantVarPercent.ValueChanged, nudCosPowerFactorEnd.ValueChanged, nudDrm3ReactivePower.ValueChanged, nudDrm7ReactivePower.ValueChanged, _
        nudEconoPulseRate.ValueChanged, nudEconoThreshold.ValueChanged, nudEqualiseI.ValueChanged, nudEqualiseTime.ValueChanged, _
        nudEqualiseV.ValueChanged, nudExportCapacityLimitPower.ValueChanged, nudExportHighFrequencyRampEnd.ValueChanged, nudExportRampTime.ValueChanged, _
        nudExternalCTRatio.ValueChanged, nudExternalContactorPullInTime.ValueChanged, nudExternalContactorReleaseTime.ValueChanged, nudFloatI.ValueChanged, _
        nudFloatReturn.ValueChanged, nudFloatV.ValueChanged, nudGenerationManagementMaximumExportPower.ValueChanged, nudGenerationManagementMinimumSoc.ValueChanged, _
        nudGenerationManagementRampDown.ValueChanged, nudGenerationManagementRampUp.ValueChanged, nudGeneratorCoolDown.ValueChanged, nudGeneratorMaxDaysExercise.ValueChanged, _
        nudGeneratorMinimumRunTime.ValueChanged, nudGeneratorStartDelay.ValueChanged, nudGeneratorStartTime.ValueChanged, nudGeneratorWaitExternalACTime.ValueChanged, _
        nudGeneratorWarmUp.ValueChanged, nudHighBatteryTempProtectionLimit.ValueChanged, nudHighDcAlert.ValueChanged, nudHighDcAlertClear.ValueChanged, _
        nudInitialBatteryChargeEfficiency.ValueChanged, nudInitialChargeI.ValueChanged, nudInitialChargeTime.ValueChanged, nudInitialChargeV.ValueChanged, _
        nudInitialReturnSoC.ValueChanged, nudInitialReturnVoltage.ValueChanged, nudInverterAcVolts.ValueChanged, nudIslandingPowerLimit.ValueChanged, _
        nudKacoExportPreTripPowerLimit.ValueChanged, nudKacoExportPreTripTime.ValueChanged, nudLaggingVarMax.ValueChanged, nudLeadingVarMax.ValueChanged, _
        nudLowBatteryToStartGenFullLoad.ValueChanged, nudLowBatteryToStartGenNoLoad.ValueChanged, nudLowDcShutDown0PercentLoad.ValueChanged, nudLowDcShutDown100PercentLoad.ValueChanged, _
        nudLowDcShutDownRecovery.ValueChanged, nudLowSoCToStartGenStartSoC.ValueChanged, nudLowSoCToStartGenStopSoC.ValueChanged, nudMaxDaysBetweenPeriodicEqualise.ValueChanged, _
        nudMaxDaysBetweenPeriodicRecharge.ValueChanged, nudMaxPeakACVoltage.ValueChanged, nudMaximumChargeCapability.ValueChanged, nudMaximumCompensationTemperature.ValueChanged, _
        nudMidPointRange.ValueChanged, nudMinimumCompensationTemperature.ValueChanged, nudModbusRtuAddress.ValueChanged, nudMpptNumber.ValueChanged, _
        nudNormalPeriodStartSoC.ValueChanged, nudNormalPeriodStopSoC.ValueChanged, nudNumberOfKacosConnected.ValueChanged, nudNumberOfKacosConnected_L2.ValueChanged, _
        nudNumberOfKacosConnected_L3.ValueChanged, nudNumberOfKacosConnected_L4.ValueChanged, nudPeukertsExponent.ValueChanged, nudPreSynchGeneratorWarmUp.ValueChanged, _
        nudPrimaryMaxPower.ValueChanged, nudReferenceATemperatureCoefficent.ValueChanged, nudReferenceBTemperatureCoefficent.ValueChanged, nudReferenceTemperatureA.ValueChanged, _
        nudReferenceTemperatureB.ValueChanged, nudResyncDelay.ValueChanged, nudScalingShunt1MaxCurrent.ValueChanged, nudScalingShunt1MaxCurrent_L2.ValueChanged, _
        nudScalingShunt1MaxCurrent_L3.ValueChanged, nudScalingShunt1MaxCurrent_L4.ValueChanged, nudScalingShunt1MaxVoltage.ValueChanged, nudScalingShunt1MaxVoltage_L2.ValueChanged, _
        nudScalingShunt1MaxVoltage_L3.ValueChanged, nudScalingShunt1MaxVoltage_L4.ValueChanged, nudScalingShunt2MaxCurrent.ValueChanged, nudScalingShunt2MaxCurrent_L2.ValueChanged, _
        nudScalingShunt2MaxCurrent_L3.ValueChanged, nudScalingShunt2MaxCurrent_L4.ValueChanged, nudScalingShunt2MaxVoltage.ValueChanged, nudScalingShunt2MaxVoltage_L2.ValueChanged, _
        nudScalingShunt2MaxVoltage_L3.ValueChanged, nudScalingShunt2MaxVoltage_L4.ValueChanged, nudSoCNightAssistPeriodStartSoC.ValueChanged, nudSoCNightAssistPeriodStopSoC.ValueChanged, _
        nudSoCRenewAssistPeriodStartSoC.ValueChanged, nudSoCRenewAssistPeriodStopSoC.ValueChanged, nudSoCRenewPrefferedPeriodStartSoC.ValueChanged, nudSoCRenewPrefferedPeriodStopSoC.ValueChanged, _
        nudSocAssertLevel.ValueChanged, nudSocAssertLevel_L2.ValueChanged, nudSocAssertLevel_L3.ValueChanged, nudSocAssertLevel_L4.ValueChanged, _
        nudSocDeassertLevel.ValueChanged, nudSocDeassertLevel_L2.ValueChanged, nudSocDeassertLevel_L3.ValueChanged, nudSocDeassertLevel_L4.ValueChanged, _
        nudSocKOne.ValueChanged, nudSocKThree.ValueChanged, nudSocKTwo.ValueChanged, nudSourceRmsVoltage10MinDisconnectTrip.ValueChanged, _
        nudStatOfChargeShutdownSoC.ValueChanged, nudStopSoCOverridePeriodicFloat.ValueChanged, nudSupportPowerFactor.ValueChanged, nudSystemSchedule1AcExportCapacity.ValueChanged, _
        nudSystemSchedule1AcInputCapacity.ValueChanged, nudSystemSchedule1ExportOnDemand.ValueChanged, nudSystemSchedule1InvDcChargeCapacity.ValueChanged, nudSystemSchedule1InvDcChargeCapacityViaSoC.ValueChanged, _
        nudSystemSchedule1InvDcSupportCapacity.ValueChanged, nudSystemSchedule1MinSoCToSupportLoad.ValueChanged, nudSystemSchedule1SoCStartCharging.ValueChanged, nudSystemSchedule1SoCStopCharging.ValueChanged, _
        nudSystemSchedule2AcExportCapacity.ValueChanged, nudSystemSchedule2AcInputCapacity.ValueChanged, nudSystemSchedule2ExportOnDemand.ValueChanged, nudSystemSchedule2InvDcChargeCapacity.ValueChanged, _
        nudSystemSchedule2InvDcChargeCapacityViaSoC.ValueChanged, nudSystemSchedule2InvDcSupportCapacity.ValueChanged, nudSystemSchedule2MinSoCToSupportLoad.ValueChanged, nudSystemSchedule2SoCStartCharging.ValueChanged, _
        nudSystemSchedule2SoCStopCharging.ValueChanged, nudSystemSchedule3AcExportCapacity.ValueChanged, nudSystemSchedule3AcInputCapacity.ValueChanged, nudSystemSchedule3ExportOnDemand.ValueChanged, _
        nudSystemSchedule3InvDcChargeCapacity.ValueChanged, nudSystemSchedule3InvDcChargeCapacityViaSoC.ValueChanged, nudSystemSchedule3InvDcSupportCapacity.ValueChanged, nudSystemSchedule3MinSoCToSupportLoad.ValueChanged, _
        nudSystemSchedule3SoCStartCharging.ValueChanged, nudSystemSchedule3SoCStopCharging.ValueChanged, nudSystemSchedule4AcExportCapacity.ValueChanged, nudSystemSchedule4AcInputCapacity.ValueChanged, _
        nudSystemSchedule4ExportOnDemand.ValueChanged, nudSystemSchedule4InvDcChargeCapacity.ValueChanged, nudSystemSchedule4InvDcChargeCapacityViaSoC.ValueChanged, nudSystemSchedule4InvDcSupportCapacity.ValueChanged, _
        nudSystemSchedule4MinSoCToSupportLoad.ValueChanged, nudSystemSchedule4SoCStartCharging.ValueChanged, nudSystemSchedule4SoCStopCharging.ValueChanged, nudSystemSchedule5AcExportCapacity.ValueChanged, _
        nudSystemSchedule5AcInputCapacity.ValueChanged, nudSystemSchedule5ExportOnDemand.ValueChanged, nudSystemSchedule5InvDcChargeCapacity.ValueChanged, nudSystemSchedule5InvDcChargeCapacityViaSoC.ValueChanged, _
        nudSystemSchedule5InvDcSupportCapacity.ValueChanged, nudSystemSchedule5MinSoCToSupportLoad.ValueChanged, nudSystemSchedule5SoCStartCharging.ValueChanged, nudSystemSchedule5SoCStopCharging.ValueChanged, _
        nudSystemSchedule6AcExportCapacity.ValueChanged, nudSystemSchedule6AcInputCapacity.ValueChanged, nudSystemSchedule6ExportOnDemand.ValueChanged, nudSystemSchedule6InvDcChargeCapacity.ValueChanged, _
        nudSystemSchedule6InvDcChargeCapacityViaSoC.ValueChanged, nudSystemSchedule6InvDcSupportCapacity.ValueChanged, nudSystemSchedule6MinSoCToSupportLoad.ValueChanged, nudSystemSchedule6SoCStartCharging.ValueChanged, _
        nudSystemSchedule6SoCStopCharging.ValueChanged, nudSystemSchedule7AcExportCapacity.ValueChanged, nudSystemSchedule7AcInputCapacity.ValueChanged, nudSystemSchedule7ExportOnDemand.ValueChanged, _
        nudSystemSchedule7InvDcChargeCapacity.ValueChanged, nudSystemSchedule7InvDcChargeCapacityViaSoC.ValueChanged, nudSystemSchedule7InvDcSupportCapacity.ValueChanged, nudSystemSchedule7MinSoCToSupportLoad.ValueChanged, _
        nudSystemSchedule7SoCStartCharging.ValueChanged, nudSystemSchedule7SoCStopCharging.ValueChanged, nudSystemSchedule8AcExportCapacity.ValueChanged, nudSystemSchedule8AcInputCapacity.ValueChanged, _
        nudSystemSchedule8ExportOnDemand.ValueChanged, nudSystemSchedule8InvDcChargeCapacity.ValueChanged, nudSystemSchedule8InvDcChargeCapacityViaSoC.ValueChanged, nudSystemSchedule8InvDcSupportCapacity.ValueChanged, _
        nudSystemSchedule8MinSoCToSupportLoad.ValueChanged, nudSystemSchedule8SoCStartCharging.ValueChanged, nudSystemSchedule8SoCStopCharging.ValueChanged, nudVacBatteryCharging0Percent.ValueChanged, _
        nudVacBatteryCharging100Percent.ValueChanged, nudVoltVarHighVoltageStart.ValueChanged, nudVoltVarHighVoltageStop.ValueChanged, nudVoltVarLowVoltageStart.ValueChanged, _
        nudVoltVarLowVoltageStop.ValueChanged, nudVoltWattVoltageStart.ValueChanged, nudVoltWattVoltageStop.ValueChanged
        ' The sender is the DateTimePicker or NumericUpDown whose value changed, and that control,
        ' not its container, is the one coloured.
        MarkConfigSettingChange(CType(sender, Control))
    End Sub

    ''' <summary>
    ''' Only one text box is wired here. TextChanged fires on every keystroke and on any assignment
    ''' to Text from code. Typing a three-character value therefore runs the marking three times,
    ''' each time setting the same colour and flags and calling fnAppendStringWithStar again for
    ''' each starred tab above it.
    ''' </summary>
    Private Sub ConfigSetting_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        tbChargePowerEndPercent.TextChanged
        ' The text box is passed on just as in the other two handlers, so its highlighting and
        ' unsaved flags follow the same guard and the same parent walk.
        MarkConfigSettingChange(CType(sender, Control))
    End Sub

End Class
