' Copies the choices made in the quick-setup wizard onto the main configuration form `fclsMain`,
' all through the one method `TransferSettingsToMainForm`. The method first rounds the wizard's
' numeric entries. It then runs the application, region and battery-type default loaders on the
' main form, in that order, and writes explicit overrides after each load, so the order of loads
' and overrides matters. The shared flags `InteractWithUserRegardingConfigSettingChanges` and
' `SuppressConfigConflictWarningMessages` are held quiet while fields are written, and the first
' is set back to True at the end. The completion flags are set only when every population step
' succeeds, while the connection-type and password handling run after the error handler whatever
' happened.
Imports System.IO.Ports
Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

#Region "Easy Start Finished"


    ''' <summary>
    ''' Runs as one pass with no return value: round inputs, derive the grid input limit, reset the
    ''' site when needed, then push every wizard choice into the main form inside a `Try`. Any
    ''' exception inside the `With` block stops the population at that point, but the steps after
    ''' the `With` still run.
    ''' </summary>
    Public Sub TransferSettingsToMainForm()
        'Round off values to appropriate values
        nudBattCapacity.Value = RealRound(nudBattCapacity.Value, 0)
        nudChargePercent.Value = RealRound(nudChargePercent.Value, 1)
        nudShutdownSoC.Value = RealRound(nudShutdownSoC.Value, 0)
        nudNoKacos.Value = RealRound(nudNoKacos.Value, 0)
        nudDCShuntAmps.Value = RealRound(nudDCShuntAmps.Value, 0)
        nudDCShuntVolts.Value = RealRound(nudDCShuntVolts.Value, 0)
        nudMaxSupport.Value = RealRound(nudMaxSupport.Value, 1)
        nudGridInputLimit.Value = RealRound(nudGridInputLimit.Value, 1)
        ' The shared field `MaxTransferKW_MaxValue` is rounded in place to one decimal, so the
        ' value used below as the fallback input limit is the rounded one.
        MaxTransferKW_MaxValue = RealRound(MaxTransferKW_MaxValue, 1)

        'Check if AC input source limit is required
        If chkAcSourceLimit.Checked Then
            ' With the limit box ticked the user's own value is used; otherwise the transfer
            ' maximum becomes the limit. This value later fills the primary max power and the AC
            ' input capacity of all eight schedules.
            GridInputLimitKW = nudGridInputLimit.Value
        Else
            GridInputLimitKW = MaxTransferKW_MaxValue
        End If

        Dim TotalKW As Decimal
        Dim MinimumSolarPower As Decimal, MaximumSolarPower As Decimal
        'Get access to main forms elements
        With fclsMain
            Try
                ' `InitSite` and `InitConfig` run only when the main form already has a site name,
                ' and only if there is no imported wizard or the imported one is flagged as a new
                ' site. An imported wizard for an existing site skips both calls.
                If ImportedWizard Is Nothing Then

                    If .tbSiteName.Text <> "" Then
                        InitSite()
                        InitConfig()

                    End If
                Else
                    ' Same guard as the no-import branch, with the added condition that the
                    ' imported wizard is marked as a new site.
                    If ImportedWizard.NewSite Then

                        If .tbSiteName.Text <> "" Then
                            InitSite()
                            InitConfig()

                        End If
                    End If

                End If

                ' Cleared before the first field is written, and cleared again after each defaults
                ' loader below, so every following assignment runs with it False whatever the
                ' loader left behind.
                InteractWithUserRegardingConfigSettingChanges = False

                ' Populate the main form with the recommendations made on the easy start wizard
                .cbRegion.Text = "None"
                .tbSiteName.Text = tbSiteName.Text
                .cbInverterModel.Text = cbInverterModels.Text
                If rbOffGrid.Checked Then
                    .cbApplicationType.Text = "Off Grid"
                ElseIf rbStandalone.Checked Then
                    .cbApplicationType.Text = "Solar Hybrid (AS4777.2:2020)"
                Else
                    .cbApplicationType.Text = "Solar Hybrid (On Grid)"
                End If
                .cbSoCMonitor.Text = "Enabled"
                SuppressConfigConflictWarningMessages = True
                ' Application-type defaults are loaded before the region and battery defaults. Any
                ' field a later loader sets can replace what this one set, and explicit overrides
                ' are therefore written after the last relevant load.
                subLoadUnitAppDefaultsFromFile(.cbApplicationType.Text, True)
                InteractWithUserRegardingConfigSettingChanges = False

                ' Only the standalone choice carries the wizard's region across; off-grid and
                ' on-grid hybrid both use None.
                If rbOffGrid.Checked Then
                    .cbRegion.Text = "None"
                ElseIf rbStandalone.Checked Then
                    .cbRegion.Text = cbRegion.Text
                Else
                    .cbRegion.Text = "None"
                End If
                ' Region defaults load after the application type has been written, because they
                ' are keyed on the region text just chosen.
                subLoadRegionDefaults(.cbRegion.Text, True)
                InteractWithUserRegardingConfigSettingChanges = False
                ' For single-inverter systems the multiphase structure is turned off and the
                ' worker count is forced to 1, whatever the wizard's per-phase count holds.
                If rbMultiPhase.Checked Then
                    .cbAdvancedMultiPhaseStructure.Text = cbMultiPhase.Text
                    .nudAdvancedMultiphaseNumberOfWorkers.Value = nudInvertersPerPhase.Value
                Else
                    .cbAdvancedMultiPhaseStructure.Text = "Disabled"
                    .nudAdvancedMultiphaseNumberOfWorkers.Value = 1
                End If
                ' Conflict warnings were suppressed only across the application, region and
                ' multiphase writes and are shown again from here on.
                SuppressConfigConflictWarningMessages = False
                InteractWithUserRegardingConfigSettingChanges = False
                If rbSealed.Checked Then
                    .cbBatteryType.Text = "Lead Acid Sealed"

                End If
                If rbFlooded.Checked Then
                    .cbBatteryType.Text = "Lead Acid Flooded"

                End If
                ' The generic lithium type applies only when no battery kit is selected. Each kit
                ' check below is a separate `If`, but since `SelectedBatteryKit` holds one value
                ' at most one of them matches. Two different kit values map to the same BMS text.
                If rbLithium.Checked And (SelectedBatteryKit = BatteryKit.None) Then
                    .cbBatteryType.Text = "Lithium LiFePO4"

                End If
                ' If no kit matches and no chemistry button is checked, `cbBatteryType` keeps
                ' whatever text it already had.
                If SelectedBatteryKit = BatteryKit.LG_RESU Then
                    .cbBatteryType.Text = "BMS - LG Energy Solutions"

                End If
                If SelectedBatteryKit = BatteryKit.LG_Rackmount Then
                    .cbBatteryType.Text = "BMS - LG Energy Solutions"

                End If
                If SelectedBatteryKit = BatteryKit.BYD Then
                    .cbBatteryType.Text = "BMS - BYD"

                End If
                If SelectedBatteryKit = BatteryKit.Sonnenschein Then
                    .cbBatteryType.Text = "BMS - Sonnenschein"

                End If
                If SelectedBatteryKit = BatteryKit.ZCell Then
                    .cbBatteryType.Text = "BMS - RedFlow ZBM2"

                End If
                If SelectedBatteryKit = BatteryKit.Pylontech Then
                    .cbBatteryType.Text = "BMS - Pylontech"

                End If
                If SelectedBatteryKit = BatteryKit.GenZ Then
                    .cbBatteryType.Text = "Lithium genZ"

                End If
                If SelectedBatteryKit = BatteryKit.PowerPlus Then
                    .cbBatteryType.Text = "Lithium PowerPlus"

                End If

                If SelectedBatteryKit = BatteryKit.Cegasa48 Then
                    .cbBatteryType.Text = "BMS - Cegasa 48V"

                End If
                If SelectedBatteryKit = BatteryKit.Cegasa144 Then
                    .cbBatteryType.Text = "BMS - Cegasa/SelectCell 144V"

                End If
                If SelectedBatteryKit = BatteryKit.Ecoult Then
                    .cbBatteryType.Text = "BMS - Ecoult"

                End If
                If SelectedBatteryKit = BatteryKit.Murata Then
                    .cbBatteryType.Text = "BMS - Murata"

                End If
                If SelectedBatteryKit = BatteryKit.Zyc Then
                    .cbBatteryType.Text = "BMS - ZYC"

                End If
                If SelectedBatteryKit = BatteryKit.Dyness Then
                    .cbBatteryType.Text = "BMS - Dyness"

                End If
                If SelectedBatteryKit = BatteryKit.Discover Then
                    .cbBatteryType.Text = "BMS - Discover"

                End If


                ' Battery-type defaults are loaded here. Every kit-specific override below must
                ' come after this call, because the scaling lines read the values this load just
                ' wrote.
                subLoadBatteryTypeDefaultsFromFile(.cbBatteryType.Text, True)
                .cbExternalRegulatorBypass.Text = "None"
                .cbExternalRegulatorControl.Text = "None"
                .cbAnalogControlInput.Text = "None"

                .cbGeneratorStartOutput.Text = "None"


                .cbGeneratorAvailableInput.Text = "None"
                .cbGeneratorFaultInput.Text = "None"
                ' With the external CT box ticked, the CT ratio is copied and the remote AC input
                ' contactor is put on Relay Output 2. When it is unticked nothing here resets
                ' those fields.
                If chkExtCT.Checked Then
                    .cbExternalContactorCT.Text = "Enabled"
                    .nudExternalCTRatio.Value = nudExtCTRatio.Value
                    .cbRemoteAcInputContactor.Text = "Relay Output 2"

                End If
                .cbPrimaryMaxPowerUnits.Text = "kW"
                ' Written in kW here. In off-grid mode this value and its units are replaced later
                ' by the generator rating in kVA.
                .nudPrimaryMaxPower.Value = GridInputLimitKW

                .nudBatterySize.Value = nudBattCapacity.Value
                ' Written through `FitNumericUpDown`. For the myGrid kit the same field is
                ' assigned again directly further down.
                FitNumericUpDown(.nudMaximumChargeCapability, nudChargePercent.Value)
                .cbStateOfChargeShutdown.Text = "Enabled"
                .nudStatOfChargeShutdownSoC.Value = nudShutdownSoC.Value
                ' Kit-specific overrides apply only when the myGrid option is chosen. Any kit
                ' without a case here keeps the battery-type defaults unchanged.
                If rbMyGrid.Checked Then
                    Select Case SelectedBatteryKit


                        Case BatteryKit.myGrid
                            ' These three lines rescale the loaded defaults by fixed ratios
                            ' instead of replacing them. For example, a loaded absolute limit of
                            ' 61.2 becomes 61.2 × 64.0 / 61.2 = 64.0, and any other loaded value
                            ' moves by the same factor.
                            .nudAbsoluteVoltageLimit.Value = .nudAbsoluteVoltageLimit.Value * 64.0 / 61.2
                            .nudHighDcAlert.Value = .nudHighDcAlert.Value * 66.0 / 61.7
                            .nudHighDcAlertClear.Value = .nudHighDcAlertClear.Value * 65.0 / 61.2

                            .nudPeukertsExponent.Value = 1
                            ' Overwrites the value that `FitNumericUpDown` wrote just above with a
                            ' plain assignment of the same wizard value.
                            .nudMaximumChargeCapability.Value = nudChargePercent.Value

                            ' Same ratio scaling for the charge stages. A loaded initial charge
                            ' voltage of 55.2 becomes 55.2 × 56.4 / 55.2 = 56.4.
                            .nudInitialChargeV.Value = .nudInitialChargeV.Value * 56.4 / 55.2
                            .nudInitialReturnVoltage.Value = .nudInitialReturnVoltage.Value * 52.4 / 50.4
                            .nudBulkChargeV.Value = .nudBulkChargeV.Value * 57.6 / 56.4
                            .nudAbsorbChargeV.Value = .nudAbsorbChargeV.Value * 58.8 / 57.6
                            .nudFloatV.Value = .nudFloatV.Value * 55.2 / 54.0
                            .nudFloatReturn.Value = .nudFloatReturn.Value * 55.2 / 53.4
                            .nudEqualiseV.Value = .nudEqualiseV.Value * 60.0 / 58.8
                            .nudEqualiseI.Value = 8
                            .nudEqualiseTime.Value = 3
                            .nudMaximumCompensationTemperature.Value = 50
                            .nudReferenceATemperatureCoefficent.Value = -4
                            .nudReferenceBTemperatureCoefficent.Value = -4


                        ' This kit has no overrides, so its battery-type defaults stand as loaded.
                        Case BatteryKit.LG_RESU


                        Case BatteryKit.LG_Rackmount
                            .nudBMSBatteryFloatVoltageScale.Value = 0

                        Case BatteryKit.PowerPlus
                            ' Each model check is a separate `If`, so a model matching none of the
                            ' constants keeps the defaults. Values are written as products; for
                            ' example 2.84 × 10 × 5 = 142 and 12.7 × 10 = 127.
                            If cbMyGridModel.Text = PowerPlus_12033P Then
                                .nudLowDcShutDown0PercentLoad.Value = 12.7 * 10
                                .nudLowDcShutDown100PercentLoad.Value = 12.5 * 10
                                .nudLowDcShutDownRecovery.Value = 13 * 10
                                .nudAbsoluteVoltageLimit.Value = 2.84 * 10 * 5
                                .nudHighDcAlert.Value = 2.88 * 10 * 5
                                .nudHighDcAlertClear.Value = 2.86 * 10 * 5
                                .nudInitialReturnVoltage.Value = 2.66 * 10 * 5
                                .nudInitialChargeV.Value = 2.76 * 10 * 5
                                .nudBulkChargeV.Value = 2.8 * 10 * 5
                                .nudAbsorbChargeV.Value = 2.84 * 10 * 5
                                .nudFloatV.Value = 2.84 * 10 * 5
                                .nudFloatReturn.Value = 2.8 * 10 * 5
                                .nudEqualiseV.Value = 2.86 * 10 * 5

                            End If

                            '4838P 48V 380Ah
                            If cbMyGridModel.Text = PowerPlus_4838P Then
                                ' For this model, 4.8 × 10 = 48 and 5.66 × 10 = 56.6. The bulk
                                ' current is set to 100 and the equalise current to 10.
                                .nudLowDcShutDown0PercentLoad.Value = 4.8 * 10
                                .nudAbsoluteVoltageLimit.Value = 5.66 * 10
                                .nudHighDcAlert.Value = 5.84 * 10
                                .nudHighDcAlertClear.Value = 5.74 * 10
                                .nudInitialReturnVoltage.Value = 5.29 * 10
                                .nudInitialChargeV.Value = 5.64 * 10
                                .nudBulkChargeV.Value = 5.64 * 10
                                .nudBulkChargeI.Value = 100
                                .nudAbsorbChargeV.Value = 5.64 * 10
                                .nudFloatV.Value = 5.64 * 10
                                .nudFloatReturn.Value = 5.58 * 10
                                .nudEqualiseV.Value = 5.67 * 10
                                .nudEqualiseI.Value = 10

                            End If


                            '4840P 48V 400Ah
                            If cbMyGridModel.Text = PowerPlus_4840P Then
                                ' This model overrides only the zero-load low-DC shutdown, writing
                                ' 49.5 directly.
                                .nudLowDcShutDown0PercentLoad.Value = 49.5

                            End If
                        Case BatteryKit.BYD

                            ' For these two models every value goes through the update helpers
                            ' with raw integer arguments, not through direct `.Value` assignments,
                            ' and `True` is passed on every call.
                            If cbMyGridModel.Text = BLVL154 Or cbMyGridModel.Text = BLVS040 Then
                                subUpdateDCVoltageSetting(.nudHighDcAlert, 2467, True)
                                subUpdateDCVoltageSetting(.nudHighDcAlertClear, 2433, True)

                                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudMaximumChargeCapability, 850, True)
                                subUpdateNumericalSetting(.nudAbsorbChargeI, GenZ_MaxDevices, True)

                                subUpdateDCVoltageSetting(.nudAbsoluteVoltageLimit, 2433, True)

                                subUpdateNumericalSetting(.nudBackOffTemperature, PylonUS_MaxDevices, True)
                                subUpdateNumericalSetting(.nudBackOffRate, 20, True)

                                subUpdateDCVoltageSetting(.nudLowBatteryToStartGenNoLoad, 2008, True)
                                subUpdateDCVoltageSetting(.nudLowBatteryToStartGenFullLoad, 1992, True)
                                subUpdateNumericalSetting(.nudHighBatteryTempProtectionLimit, 70, True)

                                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcCoupledHighBatteryTripDelay, MaxFilenameDisplayLength, True)
                                subUpdateNumericalSetting(.nudBMSBatteryFloatVoltageScale, 0, True)

                            End If
                            ' This model sets the two high-DC alert fields and the absolute limit
                            ' directly as plain volts.
                            If cbMyGridModel.Text = BLVFLEX5 Then

                                .nudHighDcAlert.Value = 59.2
                                .nudHighDcAlertClear.Value = 58.4
                                .nudAbsoluteVoltageLimit.Value = 58.4

                            End If


                        Case BatteryKit.Cegasa144
                            ' Written as products and literals; for example 13.8 × 10 = 138 and
                            ' 14.8 × 10 = 148. The charge stages are all 155.5 and equalise is
                            ' 156.5.
                            If cbMyGridModel.Text = Cegasa_PRO_S_280 Then
                                .nudLowDcShutDown0PercentLoad.Value = 13.8 * 10
                                .nudLowDcShutDown100PercentLoad.Value = 13.6 * 10
                                .nudLowDcShutDownRecovery.Value = 14.1 * 10
                                .nudInitialReturnVoltage.Value = 14.8 * 10
                                .nudInitialChargeV.Value = 155.5
                                .nudBulkChargeV.Value = 155.5
                                .nudAbsorbChargeV.Value = 155.5
                                .nudFloatV.Value = 155.5
                                .nudFloatReturn.Value = 155.5
                                .nudEqualiseV.Value = 156.5

                            End If


                        Case BatteryKit.Cegasa48
                            If cbMyGridModel.Text = Cegasa48_PRO_P_280 Then
                                ' Mixes literals and products: 4.53 × 10 = 45.3, 4.7 × 10 = 47 and
                                ' 4.93 × 10 = 49.3.
                                .nudLowDcShutDown0PercentLoad.Value = 46
                                .nudLowDcShutDown100PercentLoad.Value = 4.53 * 10
                                .nudLowDcShutDownRecovery.Value = 4.7 * 10
                                .nudInitialReturnVoltage.Value = 4.93 * 10
                                .nudInitialChargeV.Value = 52
                                .nudBulkChargeV.Value = 52
                                .nudAbsorbChargeV.Value = 52
                                .nudFloatV.Value = 52
                                .nudFloatReturn.Value = 52
                                .nudEqualiseV.Value = 52.4

                            End If

                    End Select
                End If


                ' Lithium always disables midpoint monitoring and equalise requests.
                If rbLithium.Checked Then
                    .cbMidpointMonitoringEnable.Text = "Disabled"
                    .cbMidpointEqualiseRequest.Text = "Disabled"
                Else

                    ' For other chemistries monitoring is only ever switched on here; an unticked
                    ' box leaves whatever the battery defaults set.
                    If ckBatteryUseMidpoint.Checked Then
                        .cbMidpointMonitoringEnable.Text = "Enabled"
                    End If
                End If


                If rbACManaged.Checked Then
                    ' The inverter-family checks are independent `If`s. If more than one were
                    ' checked, the last one reached would decide `cbKacoPort`.
                    If rbACKaco.Checked Then
                        .cbKacoPort.Text = "Powador"
                    End If
                    If rbACAbb.Checked Then
                        .cbKacoPort.Text = "ABB / FIMER"
                        If rbACAbbPvi.Checked Then
                            ' The alarm relay is assigned only on phases that have at least one
                            ' AC-coupled inverter counted.
                            If nudNoKacos.Value > 0 Then .cbAcCoupledAlarmOutput.Text = "Relay Output 4"
                            If nudNoKacosL2.Value > 0 Then .cbAcCoupledAlarmOutput_L2.Text = "Relay Output 4"
                            If nudNoKacosL3.Value > 0 Then .cbAcCoupledAlarmOutput_L3.Text = "Relay Output 4"
                            If nudNoKacosL4.Value > 0 Then .cbAcCoupledAlarmOutput_L4.Text = "Relay Output 4"


                        End If

                    End If

                    If rbACFronius.Checked Then

                        If rbACPhaseSingle.Checked Then
                            .cbKacoPort.Text = "Fronius SnapIN Primo"
                        End If
                        If rbACPhaseThree.Checked Then
                            .cbKacoPort.Text = "Fronius SnapIN Symo"


                        End If

                    End If

                    If rbACGen24.Checked Then

                        If rbACPhaseSingle.Checked Then
                            .cbKacoPort.Text = "Fronius GEN24 Primo"
                        End If
                        If rbACPhaseThree.Checked Then
                            .cbKacoPort.Text = "Fronius GEN24 Symo"
                        End If

                    End If
                    If rbACSelectSun.Checked Then
                        .cbAcCoupledAlarmOutput.Text = "Relay Output 4"
                        .cbKacoPort.Text = "SelectSun"
                    End If


                    ' The L2 to L4 ports copy the L1 port text, so the family selection above must
                    ' run first. L1 itself is switched to Disabled only after those copies, so a
                    ' zero L1 count does not disable the other phases.
                    If rbMultiPhase.Checked Then
                        If nudNoKacosL2.Value > 0 Then
                            .cbKacoPort_L2.Text = .cbKacoPort.Text
                            .nudNumberOfKacosConnected_L2.Value = (nudNoKacosL2.Value)
                        Else
                            .cbKacoPort_L2.Text = "Disabled"
                        End If
                        If nudNoKacosL3.Value > 0 Then
                            .cbKacoPort_L3.Text = .cbKacoPort.Text
                            .nudNumberOfKacosConnected_L3.Value = (nudNoKacosL3.Value)
                        Else
                            .cbKacoPort_L3.Text = "Disabled"
                        End If
                        If nudNoKacosL4.Value > 0 Then
                            .cbKacoPort_L4.Text = .cbKacoPort.Text
                            .nudNumberOfKacosConnected_L4.Value = (nudNoKacosL4.Value)
                        Else
                            .cbKacoPort_L4.Text = "Disabled"
                        End If
                        If nudNoKacos.Value > 0 Then
                            .nudNumberOfKacosConnected.Value = (nudNoKacos.Value)
                        Else
                            .cbKacoPort.Text = "Disabled"
                        End If
                    Else
                        ' A single-phase system copies the count as it is, including zero, and
                        ' leaves the port text unchanged.
                        .nudNumberOfKacosConnected.Value = (nudNoKacos.Value)
                    End If

                    If rbACKaco.Checked And rbACKaco2014.Checked Then
                        .cbKacoFallback.Text = "Enabled"
                    End If

                    ' Clamps the shared `Islanding` field itself, not just the copy written to the
                    ' form, so later readers of `Islanding` see the clamped value.
                    If Islanding > MaxACSolar Then Islanding = MaxACSolar
                    .cbIslandingPowerLimitUnits.Text = "kW"
                    .nudIslandingPowerLimit.Value = Islanding


                    If rbSealed.Checked Or rbFlooded.Checked Then


                        ' For lead-acid banks the alert threshold is only ever raised, never
                        ' lowered, to a fixed multiple of `Volts`. For `Volts` = 48 the floor is
                        ' 48 × 1.3333 = 63.9984.
                        If (CSng(.nudHighDcAlert.Value) < Volts * 1.3333F) Then
                            .nudHighDcAlert.Value = Volts * 1.3333F

                        End If

                        ' The clear level gets its own floor, 48 × 1.32 = 63.36 for a 48 V
                        ' example, which stays just under the alert floor.
                        If (CSng(.nudHighDcAlertClear.Value) < Volts * 1.32F) Then
                            .nudHighDcAlertClear.Value = Volts * 1.32F
                        End If

                    End If

                End If
                ' Generic AC coupling sets all eight export capacities to their maximum. The
                ' export assignments further down overwrite them with `GridExportLimitKW`, so only
                ' the enable flag and ramp time survive from this block.
                If rbACGeneric.Checked Then
                    .cbGenericAcCoupling.Text = "Enabled"
                    FitNumericUpDown(.nudExportRampTime, 0)
                    .nudSystemSchedule1AcExportCapacity.Value = .nudSystemSchedule1AcExportCapacity.Maximum
                    .nudSystemSchedule2AcExportCapacity.Value = .nudSystemSchedule2AcExportCapacity.Maximum
                    .nudSystemSchedule3AcExportCapacity.Value = .nudSystemSchedule3AcExportCapacity.Maximum
                    .nudSystemSchedule4AcExportCapacity.Value = .nudSystemSchedule4AcExportCapacity.Maximum
                    .nudSystemSchedule5AcExportCapacity.Value = .nudSystemSchedule5AcExportCapacity.Maximum
                    .nudSystemSchedule6AcExportCapacity.Value = .nudSystemSchedule6AcExportCapacity.Maximum
                    .nudSystemSchedule7AcExportCapacity.Value = .nudSystemSchedule7AcExportCapacity.Maximum
                    .nudSystemSchedule8AcExportCapacity.Value = .nudSystemSchedule8AcExportCapacity.Maximum


                End If
                ' The float-return input set to None here is overwritten further down for both DC
                ' and non-DC choices.
                If rbDC.Checked Then
                    .cbShunt1Name.Text = "Solar"
                    .nudScalingShunt1MaxCurrent.Value = nudDCShuntAmps.Value
                    .nudScalingShunt1MaxVoltage.Value = nudDCShuntVolts.Value
                Else
                    .cbFloatReturnInput.Text = "None"
                End If
                If rbDCManaged.Checked Then
                    .cbMpptModel.Text = "AERL"
                    .nudMpptNumber.Value = nudMpptNumber.Value

                End If
                ' The units for all eight schedules are set to kW before their capacities are
                ' written, so the numbers below are read as kW.
                .cbSystemSchedule1InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule2InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule3InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule4InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule5InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule6InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule7InvDcChargeCapacityUnits.Text = "kW"
                .cbSystemSchedule8InvDcChargeCapacityUnits.Text = "kW"

                ' DC charge capacity is opened to each control's own maximum.
                .nudSystemSchedule1InvDcChargeCapacity.Value = .nudSystemSchedule1InvDcChargeCapacity.Maximum
                .nudSystemSchedule2InvDcChargeCapacity.Value = .nudSystemSchedule2InvDcChargeCapacity.Maximum
                .nudSystemSchedule3InvDcChargeCapacity.Value = .nudSystemSchedule3InvDcChargeCapacity.Maximum
                .nudSystemSchedule4InvDcChargeCapacity.Value = .nudSystemSchedule4InvDcChargeCapacity.Maximum
                .nudSystemSchedule5InvDcChargeCapacity.Value = .nudSystemSchedule5InvDcChargeCapacity.Maximum
                .nudSystemSchedule6InvDcChargeCapacity.Value = .nudSystemSchedule6InvDcChargeCapacity.Maximum
                .nudSystemSchedule7InvDcChargeCapacity.Value = .nudSystemSchedule7InvDcChargeCapacity.Maximum
                .nudSystemSchedule8InvDcChargeCapacity.Value = .nudSystemSchedule8InvDcChargeCapacity.Maximum

                .cbSystemSchedule1InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule2InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule3InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule4InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule5InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule6InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule7InvDcChargeCapacityViaSoCUnits.Text = "kW"
                .cbSystemSchedule8InvDcChargeCapacityViaSoCUnits.Text = "kW"


                .nudSystemSchedule1InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule1InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule2InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule2InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule3InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule3InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule4InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule4InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule5InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule5InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule6InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule6InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule7InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule7InvDcChargeCapacityViaSoC.Maximum
                .nudSystemSchedule8InvDcChargeCapacityViaSoC.Value = .nudSystemSchedule8InvDcChargeCapacityViaSoC.Maximum
                .cbSystemSchedule1AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule2AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule3AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule4AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule5AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule6AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule7AcInputCapacityUnits.Text = "kW"
                .cbSystemSchedule8AcInputCapacityUnits.Text = "kW"
                ' Setting a `NumericUpDown` value outside its `Minimum`/`Maximum` throws
                ' `ArgumentOutOfRangeException`. Here that would end the transfer in the `Catch`,
                ' leaving the later fields and both completion flags unwritten.
                .nudSystemSchedule1AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule2AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule3AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule4AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule5AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule6AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule7AcInputCapacity.Value = GridInputLimitKW
                .nudSystemSchedule8AcInputCapacity.Value = GridInputLimitKW

                .cbSystemSchedule1AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule2AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule3AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule4AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule5AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule6AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule7AcExportCapacityUnits.Text = "kW"
                .cbSystemSchedule8AcExportCapacityUnits.Text = "kW"
                ' These export assignments run for every mode and replace the maximum values
                ' written in the generic AC-coupling block.
                .nudSystemSchedule1AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule2AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule3AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule4AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule5AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule6AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule7AcExportCapacity.Value = GridExportLimitKW
                .nudSystemSchedule8AcExportCapacity.Value = GridExportLimitKW


                If rbLithium.Checked Then
                    ' Despite their names, these two variables hold state-of-charge thresholds,
                    ' used as the schedules' start- and stop-charging SoC.
                    MinimumSolarPower = nudSupportSoC.Value - 0.9

                    ' For lithium the stop point is a tenth of the way from the support SoC to
                    ' 100. With a support SoC of 50, charging starts at 49.1 and stops at 50 + 50
                    ' / 10 = 55.
                    MaximumSolarPower = nudSupportSoC.Value + (100 - nudSupportSoC.Value) / 10
                Else
                    ' For other chemistries the band is fixed. With a support SoC of 50, charging
                    ' starts at 45 and stops at 60.
                    MinimumSolarPower = nudSupportSoC.Value - 5
                    MaximumSolarPower = nudSupportSoC.Value + 10
                End If

                .nudSystemSchedule1MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule2MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule3MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule4MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule5MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule6MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule7MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule8MinSoCToSupportLoad.Value = nudSupportSoC.Value
                .nudSystemSchedule1SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule2SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule3SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule4SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule5SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule6SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule7SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule8SoCStartCharging.Value = MinimumSolarPower
                .nudSystemSchedule1SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule2SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule3SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule4SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule5SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule6SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule7SoCStopCharging.Value = MaximumSolarPower
                .nudSystemSchedule8SoCStopCharging.Value = MaximumSolarPower

                .cbGeneratorAvailableInput.Text = "None"

                .cbGeneratorFaultInput.Text = "None"

                ' Default support capacity, used when none of the three grid modes below is
                ' checked. Off-grid systems never write the support capacity at all.
                TotalKW = MaxTransferKW * NumberOfInvertersPerPhase


                If rbOffGrid.Checked Then


                Else

                    If rbSelfConsume.Checked Then
                        TotalKW = nudMaxSupport.Value
                    End If

                    If rbBackupPower.Checked Then

                        ' In backup mode the rating at the chosen C-rate replaces the per-phase
                        ' transfer total.
                        TotalKW = SupportRatingAtCRating


                    End If

                    If rbPeakDemandLimit.Checked Then

                        TotalKW = Max25Rating * 1.2
                        ' 1.2 seems strange as max transfer at 50C is actually 0.8 the value at 25 - I think this is to try and catch market rating of inverter

                    End If


                    .cbSystemSchedule1InvDcSupportCapacityUnits.Text = "kW"

                    .cbSystemSchedule2InvDcSupportCapacityUnits.Text = "kW"

                    .cbSystemSchedule3InvDcSupportCapacityUnits.Text = "kW"

                    .cbSystemSchedule4InvDcSupportCapacityUnits.Text = "kW"

                    .cbSystemSchedule5InvDcSupportCapacityUnits.Text = "kW"

                    .cbSystemSchedule6InvDcSupportCapacityUnits.Text = "kW"

                    .cbSystemSchedule7InvDcSupportCapacityUnits.Text = "kW"
                    .cbSystemSchedule8InvDcSupportCapacityUnits.Text = "kW"
                    ' All eight schedules receive the same support capacity chosen above.
                    FitNumericUpDown(.nudSystemSchedule1InvDcSupportCapacity, TotalKW)

                    FitNumericUpDown(.nudSystemSchedule2InvDcSupportCapacity, TotalKW)

                    FitNumericUpDown(.nudSystemSchedule3InvDcSupportCapacity, TotalKW)

                    FitNumericUpDown(.nudSystemSchedule4InvDcSupportCapacity, TotalKW)

                    FitNumericUpDown(.nudSystemSchedule5InvDcSupportCapacity, TotalKW)

                    FitNumericUpDown(.nudSystemSchedule6InvDcSupportCapacity, TotalKW)

                    FitNumericUpDown(.nudSystemSchedule7InvDcSupportCapacity, TotalKW)
                    FitNumericUpDown(.nudSystemSchedule8InvDcSupportCapacity, TotalKW)

                End If

                If rbSelfConsume.Checked Then
                    ' The optional weekly recharge uses schedule 7 and lets the charger draw up to
                    ' the grid input limit.
                    If chkWeeklyRecharge.Checked Then

                        .cbSystemSchedule7Enable.Text = "Enabled"
                        .cbSystemSchedule7Day.Text = cbRechargeDay.Text
                        .dtpSystemSchedule7StartTime.Value = dtpRechargeTime.Value
                        ' The stop time is six hours after the start. `AddHours` can roll past
                        ' midnight, so a 22:00 start stops at 04:00 on the next day.
                        .dtpSystemSchedule7StopTime.Value = dtpRechargeTime.Value.AddHours(6)


                        .cbSystemSchedule7AcInputCapacityUnits.Text = "kW"
                        .nudSystemSchedule7AcInputCapacity.Value = GridInputLimitKW
                        .nudSystemSchedule7MinSoCToSupportLoad.Value = nudSupportSoC.Value

                        .cbSystemSchedule7ChargerLockout.Text = "Charging On"
                        .cbSystemSchedule7ChargerLockoutViaSoC.Text = "Charging On"

                    End If

                    ' Schedule 8 blocks AC input (capacity 0) and allows renewable-only charging.
                    ' The SoC override below then lets it top up from the AC source.
                    .cbSystemSchedule8Enable.Text = "Enabled"
                    .nudSystemSchedule8AcInputCapacity.Value = 0
                    .nudSystemSchedule8MinSoCToSupportLoad.Value = nudSupportSoC.Value
                    .cbSystemSchedule8ChargerLockout.Text = "Renewable Only"
                    .cbSystemSchedule8ChargerLockoutViaSoC.Text = "Charging On"

                    Dim StartChargeSoC As Decimal, StopChargeSoC As Decimal, OverrideChargeCapacity As Decimal
                    ' The override window is just under the support level; with a support SoC of
                    ' 50 it starts at 49 and stops at 49.1.
                    StartChargeSoC = nudSupportSoC.Value - 1
                    StopChargeSoC = nudSupportSoC.Value - 0.9
                    ' Example: a capacity of 400 with a nominal voltage of 230 on one phase gives
                    ' 400 × 0.006 × 230 / 1000 = 0.552, plus 0.15, which is 0.702.
                    OverrideChargeCapacity = ((nudBattCapacity.Value * (0.6 / 100) * GetInvertersNominalACVoltageInV(cbInverterModels.Text)) / 1000 / NumberOfPhasesInSystem) + 0.15 '0.15 is to compensate for rounding down
                    ' `Int` truncates to one decimal place, so 0.702 becomes 0.7. The 0.15 added
                    ' above is what lifts values just under a tenth past the cut.
                    OverrideChargeCapacity = Int(OverrideChargeCapacity * 10) / 10

                    ' For lithium modules `GetBatterySpecs` receives the computed figure as its
                    ' last argument. The value held afterwards is then scaled by the battery count
                    ' and divided across the phases.
                    If rbMyGrid.Checked = True And SelectedBatteryIsLithiumModule Then

                        Dim BatteryVoltage_V As Decimal, BatteryCapacity_Ah As Single, BatteryChargeCurrentAsFraction_C As Decimal, BatteryMaxBulkCurrent_A As Integer
                        Dim BatteryMaxBulkPower_W As Decimal, BatteryMaintenanceChargeCurrent_A As Decimal

                        GetBatterySpecs(BatteryVoltage_V, BatteryCapacity_Ah, BatteryChargeCurrentAsFraction_C, BatteryMaxBulkCurrent_A, BatteryMaxBulkPower_W, BatteryMaintenanceChargeCurrent_A, OverrideChargeCapacity)
                        ' Example: 1.2 with 3 batteries on a 3-phase system gives 1.2 × 3 / 3 =
                        ' 1.2.
                        OverrideChargeCapacity = (OverrideChargeCapacity * nudBatteryCount.Value) / NumberOfPhasesInSystem
                    End If

                    ' Clamping to the control's maximum keeps the assignment below from throwing
                    ' on the high side.
                    OverrideChargeCapacity = Math.Min(OverrideChargeCapacity, .nudSystemSchedule8InvDcChargeCapacityViaSoC.Maximum)
                    .nudSystemSchedule8InvDcChargeCapacityViaSoC.Value = OverrideChargeCapacity
                    .nudSystemSchedule8SoCStartCharging.Value = StartChargeSoC
                    .nudSystemSchedule8SoCStopCharging.Value = StopChargeSoC
                    .cbSystemSchedule8ChargeOverrideACSource.Text = "AC Source Power"

                    ' Lead-acid banks also copy the same override into schedule 7, so the weekly
                    ' recharge window can top up from the AC source as well.
                    If rbSealed.Checked Or rbFlooded.Checked Then
                        .nudSystemSchedule7InvDcChargeCapacityViaSoC.Value = OverrideChargeCapacity
                        .nudSystemSchedule7SoCStartCharging.Value = StartChargeSoC
                        .nudSystemSchedule7SoCStopCharging.Value = StopChargeSoC
                        .cbSystemSchedule7ChargeOverrideACSource.Text = "AC Source Power"
                    End If


                End If
                ' Backup and peak-demand modes both enable schedule 8 with the support SoC and
                ' charging on, without the SoC override setup used by self-consume.
                If rbBackupPower.Checked Then
                    .cbSystemSchedule8Enable.Text = "Enabled"
                    .nudSystemSchedule8MinSoCToSupportLoad.Value = nudSupportSoC.Value
                    .cbSystemSchedule8ChargerLockout.Text = "Charging On"
                    .cbSystemSchedule8ChargerLockoutViaSoC.Text = "Charging On"
                End If

                If rbPeakDemandLimit.Checked Then
                    .cbSystemSchedule8Enable.Text = "Enabled"
                    .nudSystemSchedule8MinSoCToSupportLoad.Value = nudSupportSoC.Value
                    .cbSystemSchedule8ChargerLockout.Text = "Charging On"
                    .cbSystemSchedule8ChargerLockoutViaSoC.Text = "Charging On"

                End If
                ' This block runs in every grid mode for lithium-module myGrid systems. It starts
                ' from whatever schedule 8's override capacity holds at this point and applies the
                ' battery-spec call and per-phase scaling again.
                If rbMyGrid.Checked = True And SelectedBatteryIsLithiumModule Then

                    .cbSystemSchedule8ChargerLockoutViaSoC.Text = "Charging On"
                    .cbSystemSchedule8InvDcChargeCapacityViaSoCUnits.Text = "kW"

                    Dim OverrideChargeCapacity As Decimal

                    ' In self-consume mode this reads the value already written above. In other
                    ' modes it reads whatever the form held before.
                    OverrideChargeCapacity = .nudSystemSchedule8InvDcChargeCapacityViaSoC.Value

                    Dim BatteryVoltage_V2 As Decimal, BatteryCapacity_Ah2 As Single, BatteryChargeCurrentAsFraction_C2 As Decimal, BatteryMaxBulkCurrent_A2 As Integer
                    Dim BatteryMaxBulkPower_W2 As Decimal, BatteryMaintenanceChargeCurrent_A2 As Decimal

                    GetBatterySpecs(BatteryVoltage_V2, BatteryCapacity_Ah2, BatteryChargeCurrentAsFraction_C2, BatteryMaxBulkCurrent_A2, BatteryMaxBulkPower_W2, BatteryMaintenanceChargeCurrent_A2, OverrideChargeCapacity)
                    ' Same scaling as above, clamped on the next line so the control's maximum is
                    ' not exceeded.
                    OverrideChargeCapacity = (OverrideChargeCapacity * nudBatteryCount.Value) / NumberOfPhasesInSystem
                    OverrideChargeCapacity = Math.Min(OverrideChargeCapacity, .nudSystemSchedule8InvDcChargeCapacityViaSoC.Maximum)
                    .nudSystemSchedule8InvDcChargeCapacityViaSoC.Value = OverrideChargeCapacity
                    .cbSystemSchedule8ChargeOverrideACSource.Text = "AC Source Power"
                End If

                ' Only automatic generator mode copies the start and stop SoC here. Manual mode
                ' leaves them as loaded, unless the grid-fail backup option below writes them.
                If rbGenAuto.Checked Or rbGenManual.Checked Then
                    If rbGenAuto.Checked Then
                        .nudNormalPeriodStartSoC.Value = nudGenStartSoC.Value
                        .nudNormalPeriodStopSoC.Value = nudGenStopSoC.Value
                    End If

                End If
                ' The AC-coupled power reduction applies only to off-grid, AC-managed systems with
                ' a generator; every other case writes 0.
                If rbACManaged.Checked And (rbGenAuto.Checked Or rbGenManual.Checked) And rbOffGrid.Checked Then
                    Dim power As Decimal
                    power = nudAcCoupledPowerReductionFromAcSource.Value / NumberOfPhasesInActualGenerator
                    Dim RoundedUpPower As Decimal
                    ' `CInt` rounds to the nearest integer, with halves going to even. Example: 5
                    ' kW over 3 generator phases is 1.6667, and 16.667 rounds to 17, giving 1.7.
                    RoundedUpPower = CInt(power * 10) / 10
                    .nudAcCoupledPowerReductionFromAcSource.Value = RoundedUpPower
                Else
                    .nudAcCoupledPowerReductionFromAcSource.Value = 0
                End If
                ' Off-grid replaces the earlier kW grid limit with the generator's per-phase
                ' rating in kVA; for example a 15 kVA set on 3 phases gives 5.
                If rbOffGrid.Checked Then
                    .cbPrimaryMaxPowerUnits.Text = "kVA"
                    'The genset output voltage is recommended to match the battery bank voltage
                    ' Therefore assume that effective generator power is at unity power factor regardless of rated power factor
                    FitNumericUpDown(.nudPrimaryMaxPower, nudGenSize.Value / NumberOfPhasesInActualGenerator)

                    ' For lithium banks the off-grid assist and renewable periods get fixed SoC
                    ' bands, each stop level set above its start level.
                    If rbLithium.Checked Then
                        .nudSoCNightAssistPeriodStartSoC.Value = 60
                        .nudSoCNightAssistPeriodStopSoC.Value = 80
                        .nudSoCRenewPrefferedPeriodStartSoC.Value = 30
                        .nudSoCRenewPrefferedPeriodStopSoC.Value = 40
                        .nudSoCRenewAssistPeriodStartSoC.Value = 30
                        .nudSoCRenewAssistPeriodStopSoC.Value = 50
                    End If

                    ' The 10-minute RMS voltage disconnect trip is pushed to its control maximum
                    ' for off-grid systems.
                    .nudSourceRmsVoltage10MinDisconnectTrip.Value = .nudSourceRmsVoltage10MinDisconnectTrip.Maximum

                End If


                ' Whatever index this registry read returns replaces the kW or kVA units chosen
                ' earlier. The max power number itself is not converted.
                .cbPrimaryMaxPowerUnits.SelectedIndex = GetRegistryValueDWord("LastACSourceUnits", 0, "")

                ' This is the final word on the float-return input, replacing the value set in the
                ' DC block above.
                If rbDC.Checked Then
                    .cbFloatReturnInput.Text = "Digital Control Input 1"
                Else
                    .cbFloatReturnInput.Text = "None"
                End If

                If rbGenAuto.Checked Then

                    .cbGeneratorRunOutput.Text = "Relay Output 1"
                    .cbGeneratorControl.Text = "Enabled"

                Else
                    .cbGeneratorRunOutput.Text = "None"
                    .cbGeneratorControl.Text = "Disabled"
                End If
                ' Grid-fail generator backup turns generator control on and uses Relay Output 1
                ' even when automatic generator mode is not selected. The start and stop SoC are
                ' copied here as well.
                If chkGFGB.Checked Then
                    .cbGeneratorControl.Text = "Enabled"

                    subUpdateGeneratorAvailableSetting(.cbGeneratorAvailable, 0, False)

                    .cbAlternateMaxPowerUnits.Text = "kVA"

                    ' Written directly, not through `FitNumericUpDown`, so a per-phase value
                    ' outside the control's range throws and ends the transfer in the `Catch`.
                    .nudAlternateMaxPower.Value = nudGenSize.Value / NumberOfPhasesInActualGenerator


                    .nudNormalPeriodStartSoC.Value = nudGenStartSoC.Value
                    .nudNormalPeriodStopSoC.Value = nudGenStopSoC.Value


                    .cbAcInputPowerLevelInput.Text = "Follow Backup Select"
                    InteractWithUserRegardingConfigSettingChanges = False
                    .cbAllowExportInput.Text = "Follow Backup Select"

                    .cbGridFailBackupEnable.Text = "Enabled"
                    .cbGridAvailableInput.Text = "Digital Control Input 4"
                    .cbBackupSelectOutput.Text = "Relay Output 3"
                    ' The backup-select relay is copied to each extra phase the structure uses.
                    ' Multi single phase and split phase leave the L2 and L3 outputs untouched.
                    If rbMultiPhase.Checked Then


                        Select Case cbMultiPhase.Text
                            Case "Multi Single Phase"
                            Case "Two Phase (120°)"
                                .cbBackupSelectOutput_L2.Text = "Relay Output 3"

                            Case "Three Phase"

                                .cbBackupSelectOutput_L2.Text = "Relay Output 3"
                                .cbBackupSelectOutput_L3.Text = "Relay Output 3"

                            Case "Three Phase + Split"

                                .cbBackupSelectOutput_L2.Text = "Relay Output 3"
                                .cbBackupSelectOutput_L3.Text = "Relay Output 3"
                            Case "Split Phase (180°)"
                        End Select
                    End If

                    ' Runs after the generator-mode block, so with backup enabled the run output
                    ' is Relay Output 1 and the start output is None in every generator mode.
                    .cbGeneratorStartOutput.Text = "None"

                    .cbGeneratorRunOutput.Text = "Relay Output 1"

                End If


                ' If the periodic box is ticked but neither radio option is checked, the mode text
                ' is left as loaded while the day count is still copied.
                If chkPeriodicCharge.Checked Then
                    If rbPeriodicChargeFloat.Checked Then
                        .cbPeriodicEqualise.Text = "Charge to Float"
                    End If
                    If rbPeriodicChargeEqualise.Checked Then
                        .cbPeriodicEqualise.Text = "Charge to Equalise"
                    End If

                    .nudMaxDaysBetweenPeriodicEqualise.Value = nudPeriodicChargeDays.Value
                Else
                    .cbPeriodicEqualise.Text = "Disabled"

                End If

                ' When the lockout is on, the low-battery voltage and low-SoC start settings are
                ' copied so the generator can still start during the lockout window.
                If chkGenLockout.Checked Then
                    .cbGenLockOut.Text = "Enabled"
                    .dtpGenLockOutStartTime.Value = dtpGenLockoutStartHour.Value
                    .dtpGenLockOutStopTime.Value = dtpGenLockoutStopHour.Value
                    .nudLowBatteryToStartGenNoLoad.Value = nudGen_LowBatteryToStartGenNoLoad.Value
                    .nudLowBatteryToStartGenFullLoad.Value = nudGen_LowBatteryToStartGenFullLoad.Value
                    .cbLowSoCToStartGen.Text = "Enabled"
                    .nudLowSoCToStartGenStartSoC.Value = nudGenLockoutOverrideStartSoC.Value
                    .nudLowSoCToStartGenStopSoC.Value = nudGenLockoutOverrideStopSoC.Value

                Else
                    .cbGenLockOut.Text = "Disabled"

                End If

                ' The storm option ties schedule 1 to digital input 1 and lets it charge from the
                ' AC source up to the grid input limit.
                If chkStorm.Checked Then
                    .cbSystemSchedule1DigitalInput.Text = "Digital Control Input 1"
                    .nudSystemSchedule1AcInputCapacity.Value = GridInputLimitKW
                    .cbSystemSchedule1ChargerLockout.Text = "Charging On"
                    .cbSystemSchedule1ChargerLockoutViaSoC.Text = "Charging On"
                    .cbSystemSchedule1ChargeOverrideACSource.Text = "AC Source Power"

                End If


                ' Reached only if every step above succeeded. The multiphase flag is True when the
                ' whole system has more than one inverter.
                fclsMain.ConfigWizardHasCompleted = True
                fclsMain.ConfigWizardHasCompletedWithMultiphase = NumberOfInvertersInSystem > 1
            Catch ex As Exception

                ' Any exception in the population steps lands here and ends the transfer at that
                ' point. Settings not yet written keep their previous values, and both completion
                ' flags stay unset. The message is shown in every mode, and only R&D mode adds the
                ' exception detail.
                If RAndDModeEnabled Then
                    MsgBox("One of the settings was not able to be populated." & vbNewLine & vbNewLine & ex.Message)
                Else
                    MsgBox("One of the settings was not able to be populated.")
                End If
            End Try

        End With

        ' Restored after the `With` block, so it is True again even when population stopped in the
        ' `Catch`.
        InteractWithUserRegardingConfigSettingChanges = True

        ' The USB connection choice is applied outside the `Try`, so it is copied even after a
        ' failed population.
        If rbUSBConfig.Checked Then
            With fclsMain
                .cbConnectionType.Text = "USB"
                .cbUsbDevices.Text = cbUSBdevices.Text
            End With

        End If
        ' A blank password box is filled with a fixed default text before the wizard is left.
        If tbUserAccessPassword.Text = "" Then tbUserAccessPassword.Text = "Dalsalio SP PRO"

    End Sub

#End Region

End Class
