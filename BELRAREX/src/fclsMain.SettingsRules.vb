''' <summary>
''' The settings tabs' rules: which settings apply to the chosen application, battery, region and
''' firmware, and the defaults loaded when the user picks another application, region or battery.
''' The marking of changed settings is in fclsMain.ChangeHighlighting.vb.
''' </summary>
Partial Public Class fclsMain

#Region "Checks"
    ''' <summary>
    ''' The loaders show "Error" in a combo whose stored code has no item (ProcessComboBoxChanges),
    ''' and fnGetComboBoxValue would save that as 0. So a save is refused while any setting shows
    ''' "Error", and the tab holding it is brought up.
    ''' </summary>
    Friend Function CheckConfigurationIsOkBeforeSavingToArray() As Boolean
        Dim ErrorSetting As Control = fnFindSettingShowingError(tabcontSettings)
        If ErrorSetting Is Nothing Then Return True

        Dim Page As Control = ErrorSetting.Parent
        Do Until TypeOf Page Is TabPage
            Page = Page.Parent
        Loop
        MessageBox.Show("A setting on the " & TidyLabelName(Page.Text) & " tab shows Error (" & ErrorSetting.Name & ")." & vbCrLf & vbCrLf & "Please choose a value for it before saving the configuration.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        CType(Page.Parent, TabControl).SelectedTab = CType(Page, TabPage)
        Return False
    End Function

    Private Function fnFindSettingShowingError(ByVal Container As Control) As Control
        For Each Child As Control In Container.Controls
            If TypeOf Child Is AntiScrollComboBox AndAlso Child.Text = "Error" Then Return Child
            Dim Found As Control = fnFindSettingShowingError(Child)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The managed battery types are the ones named "BMS - ..." in cbBatteryType.
    ''' </summary>
    Friend Function fnBatteryTypeIsManagedBMS() As Boolean
        Return cbBatteryType.Text.StartsWith("BMS - ")
    End Function
#End Region

#Region "Battery"
    ''' <summary>
    ''' "Batteryless" is offered as a battery type only when the unit is batteryless, the same two
    ''' conditions under which subUpdateBatteryTypeSetting shows it: the factory setting, or
    ''' Batteryless Mode set to anything past its first item.
    ''' </summary>
    Friend Sub AdjustBatteryTypeItemListForBatterylessMode()
        If ActualSP_PROFactoryBatterylessEnabled = TriBool.StateTrue Or cbBatterylessMode.SelectedIndex > 0 Then
            cbBatteryType.InsertItem(batBatteryless, 2)
        Else
            cbBatteryType.RemoveItem(batBatteryless)
        End If
    End Sub

    ''' <summary>
    ''' A batteryless unit shows "Batteryless" as its battery type, so the type cannot be chosen.
    ''' A unit made batteryless in the factory ignores the stored Batteryless Mode (the loader does
    ''' not apply it), so that setting cannot be changed either. Enabling Batteryless Mode is left to
    ''' InhibitNewFunctionsInCommonArea, which knows the firmware version.
    ''' </summary>
    Friend Sub EnableOrDisableSettingsAndReadingsByBatterylessMode()
        Dim FactoryBatteryless As Boolean = (ActualSP_PROFactoryBatterylessEnabled = TriBool.StateTrue)
        Dim Batteryless As Boolean = FactoryBatteryless Or cbBatterylessMode.SelectedIndex > 0

        If FactoryBatteryless Then
            lblBatterylessMode.Enabled = False
            cbBatterylessMode.Enabled = False
        End If
        lblBatteryType.Enabled = Not Batteryless
        cbBatteryType.Enabled = Not Batteryless
    End Sub

    ''' <summary>
    ''' Nothing in the code says which SoC settings this adjusts or how.
    ''' </summary>
    Friend Sub AdjustSocSettings()
    End Sub
#End Region

#Region "Application"
    ''' <summary>
    ''' The AC coupled inverter control output is loaded only from settings version 18, together
    ''' with the multiple phase setting.
    ''' </summary>
    Friend Sub AllowAcCoupledInverterControlSettings()
        cbAcCoupledInverterControl.Enabled = (InverterConfigurationSettingsVersionNumber >= 18)
    End Sub

    ''' <summary>
    ''' The grid available input, the backup select output and grid fail backup are loaded only
    ''' from settings version 14, with the export inputs the caller enables or disables.
    ''' </summary>
    Friend Sub AllowGridBackupSettings()
        Dim Allowed As Boolean = (InverterConfigurationSettingsVersionNumber >= 14)
        cbGridAvailableInput.Enabled = Allowed
        cbBackupSelectOutput.Enabled = Allowed
        cbGridFailBackupEnable.Enabled = Allowed
    End Sub

    ''' <summary>
    ''' System schedules exist only for the two Solar Hybrid application types. For any other type
    ''' every schedule is disabled and the System Schedule tab is locked.
    ''' </summary>
    Friend Sub DisallowSystemSchedulesForNonSolarHybrid()
        Dim SolarHybrid As Boolean = (cbApplicationType.Text = "Solar Hybrid (On Grid)" Or cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)")
        If Not SolarHybrid Then
            cbSystemSchedule1Enable.Text = "Disabled"
            cbSystemSchedule2Enable.Text = "Disabled"
            cbSystemSchedule3Enable.Text = "Disabled"
            cbSystemSchedule4Enable.Text = "Disabled"
            cbSystemSchedule5Enable.Text = "Disabled"
            cbSystemSchedule6Enable.Text = "Disabled"
            cbSystemSchedule7Enable.Text = "Disabled"
            cbSystemSchedule8Enable.Text = "Disabled"
        End If
        tabSystemSchedule.Enabled = SolarHybrid
    End Sub

    ''' <summary>
    ''' The constant vars setting is used only in the "Fixed Vars" correction mode, which the
    ''' application area offers from settings version 39.
    ''' </summary>
    Friend Sub EnableOrDisableConstantVarSettings()
        Dim FixedVars As Boolean = (cbPowerFactorCorrectionMode.Text = "Fixed Vars")
        nudConstantVarPercent.Enabled = FixedVars
        cbConstantVarPercent.Enabled = FixedVars
    End Sub

    ''' <summary>
    ''' Below settings version 27 the power factors are fixed at 1 Lagging by the application area,
    ''' and in "Fixed Vars" mode the vars setting is used instead of the power factors.
    ''' </summary>
    Friend Sub EnableOrDisablePowerFactorSettings()
        Dim PowerFactorsApply As Boolean = (InverterConfigurationSettingsVersionNumber >= 27) And (cbPowerFactorCorrectionMode.Text <> "Fixed Vars")
        nudSupportPowerFactor.Enabled = PowerFactorsApply
        cbSupportPowerFactor.Enabled = PowerFactorsApply
        nudChargePowerFactor.Enabled = PowerFactorsApply
        cbChargePowerFactor.Enabled = PowerFactorsApply
    End Sub

    ''' <summary>
    ''' Nothing in the code says which port options are tweaked after subAdjustKacoModeComboBox has
    ''' rebuilt the list.
    ''' </summary>
    Friend Sub TweakKacoPortOptions()
    End Sub
#End Region

#Region "Common"
    ''' <summary>
    ''' The CT ratio is used only when the external contactor CT is enabled.
    ''' </summary>
    Friend Sub EnableOrDisableExternalCTRatio()
        Dim CTEnabled As Boolean = (cbExternalContactorCT.Text = "Enabled")
        nudExternalCTRatio.Enabled = CTEnabled
        lblExternalCTRatioRange.Enabled = CTEnabled
    End Sub

    ''' <summary>
    ''' The Modbus RTU address is used only when a Modbus RTU port setting is chosen. The port
    ''' itself is always left enabled, as the callers' comment asks.
    ''' </summary>
    Friend Sub EnableOrDisableModbus()
        nudModbusRtuAddress.Enabled = (cbModbusRtuPort.Text <> "Disabled")
    End Sub

    ''' <summary>
    ''' Nothing in the code says which frequency mode controls this enables or when.
    ''' </summary>
    Friend Sub EnableOrDisableFrequencyMode()
    End Sub

    ''' <summary>
    ''' Nothing in the code says which inverter disconnect controls this enables or when.
    ''' </summary>
    Friend Sub EnableOrDisableInverterDisconnect()
    End Sub

    ''' <summary>
    ''' Nothing in the code gives the maximum assert power and energy of a model.
    ''' </summary>
    Friend Sub SetMaximumAssertPowerAndEnergy(ByVal InverterModel As String)
    End Sub

    ''' <summary>
    ''' Nothing in the code says which controls carry a unit suffix or what it is.
    ''' </summary>
    Friend Sub UpdateUnitSuffixForAllControls()
    End Sub
#End Region

#Region "System schedules"
    ' InhibitNewFunctionsInSystemScheduler calls these with Nothing once the firmware has system
    ' schedules, and relies on them to enable the groups it disabled for older firmware.
    Friend Sub cbSystemSchedule1Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule1Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule1Enable, gbActivationSysSched1, gbACSourcePowerControlSysSched1, gbSpProPowerControlSysSched1, gbChargingControlSysSched1, gbExportOnDemandSysSched1)
    End Sub

    Friend Sub cbSystemSchedule2Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule2Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule2Enable, gbActivationSysSched2, gbACSourcePowerControlSysSched2, gbSpProPowerControlSysSched2, gbChargingControlSysSched2, gbExportOnDemandSysSched2)
    End Sub

    Friend Sub cbSystemSchedule3Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule3Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule3Enable, gbActivationSysSched3, gbACSourcePowerControlSysSched3, gbSpProPowerControlSysSched3, gbChargingControlSysSched3, gbExportOnDemandSysSched3)
    End Sub

    Friend Sub cbSystemSchedule4Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule4Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule4Enable, gbActivationSysSched4, gbACSourcePowerControlSysSched4, gbSpProPowerControlSysSched4, gbChargingControlSysSched4, gbExportOnDemandSysSched4)
    End Sub

    Friend Sub cbSystemSchedule5Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule5Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule5Enable, gbActivationSysSched5, gbACSourcePowerControlSysSched5, gbSpProPowerControlSysSched5, gbChargingControlSysSched5, gbExportOnDemandSysSched5)
    End Sub

    Friend Sub cbSystemSchedule6Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule6Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule6Enable, gbActivationSysSched6, gbACSourcePowerControlSysSched6, gbSpProPowerControlSysSched6, gbChargingControlSysSched6, gbExportOnDemandSysSched6)
    End Sub

    Friend Sub cbSystemSchedule7Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule7Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule7Enable, gbActivationSysSched7, gbACSourcePowerControlSysSched7, gbSpProPowerControlSysSched7, gbChargingControlSysSched7, gbExportOnDemandSysSched7)
    End Sub

    Friend Sub cbSystemSchedule8Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystemSchedule8Enable.SelectedIndexChanged
        EnableSystemScheduleGroups(cbSystemSchedule8Enable, gbActivationSysSched8, gbACSourcePowerControlSysSched8, gbSpProPowerControlSysSched8, gbChargingControlSysSched8, gbExportOnDemandSysSched8)
    End Sub

    ''' <summary>
    ''' The activation group holds the schedule's own enable combo, so it is always enabled; the
    ''' schedule's other settings apply only while the schedule is "Enabled".
    ''' </summary>
    Private Sub EnableSystemScheduleGroups(ByVal cbEnable As ComboBox, ByVal gbActivation As GroupBox, ByVal gbACSourcePowerControl As GroupBox, ByVal gbSpProPowerControl As GroupBox, ByVal gbChargingControl As GroupBox, ByVal gbExportOnDemand As GroupBox)
        Dim ScheduleEnabled As Boolean = (cbEnable.Text = "Enabled")
        gbActivation.Enabled = True
        gbACSourcePowerControl.Enabled = ScheduleEnabled
        gbSpProPowerControl.Enabled = ScheduleEnabled
        gbChargingControl.Enabled = ScheduleEnabled
        gbExportOnDemand.Enabled = ScheduleEnabled
    End Sub
#End Region

#Region "Defaults for a new application type, region or battery type"
    ' These load the defaults only for a change the user makes. The loaders and the Easy Start
    ' transfer set InteractWithUserRegardingConfigSettingChanges to False while they set these
    ' combos (the transfer then loads the defaults itself), and InitConfig keeps
    ' ChangeHighlightingEnabled False for its whole load. The IsRunning flags stop a change made
    ' while the defaults load from starting another load.
    Private Sub cbApplicationType_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbApplicationType.TextChanged
        If cbApplicationType_textchangedIsRunning Or Not InteractWithUserRegardingConfigSettingChanges Or Not ChangeHighlightingEnabled Then Exit Sub
        cbApplicationType_textchangedIsRunning = True
        subLoadUnitAppDefaultsFromFile(cbApplicationType.Text, True)
        cbApplicationType_textchangedIsRunning = False
    End Sub

    Private Sub cbRegion_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRegion.TextChanged
        If cbRegion_textchangedIsRunning Or Not InteractWithUserRegardingConfigSettingChanges Or Not ChangeHighlightingEnabled Then Exit Sub
        cbRegion_textchangedIsRunning = True
        subLoadRegionDefaults(cbRegion.Text, True)
        cbRegion_textchangedIsRunning = False
    End Sub

    Private Sub cbBatteryType_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbBatteryType.TextChanged
        If cbBatteryType_textChangedIsRunning Or Not InteractWithUserRegardingConfigSettingChanges Or Not ChangeHighlightingEnabled Then Exit Sub
        cbBatteryType_textChangedIsRunning = True
        subLoadBatteryTypeDefaultsFromFile(cbBatteryType.Text, True)
        cbBatteryType_textChangedIsRunning = False
    End Sub
#End Region

End Class
