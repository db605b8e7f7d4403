' Copies one inverter's application-area parameter table into the controls of the main form, with
' one helper call per control. The table is a two-dimensional UInt16 array indexed by layer row
' and parameter column. Settings present in every format are loaded first from the full-charge
' row. Later parameters sit in blocks gated by InverterConfigurationSettingsVersionNumber, and
' each block either loads its controls or passes False to DoChangeHighLighting for each of them.
' Per-phase blocks read the L2, L3 and L4 rows and also depend on the MultiPhase in-use flags and
' on where the array came from. HighLightChanges goes to every helper, and when it is False the
' tab stars are removed at the end.
Partial Module mConfig

    ''' <summary>
    ''' InverterConfigurationSettingsVersionNumber, the MultiPhase_L2InUse to L4InUse flags and the
    ''' form's model combo are read as they stand at call time, not taken from the array, so they
    ''' must already describe the data being loaded. The array is passed ByRef but only read here.
    ''' It must have every row and column indexed below for the version in force; for version 38 and
    ''' up that includes the L2 to L4 rows, or the indexing throws.
    ''' </summary>
    Public Sub subLoadArrayToSettings_AppType(ByRef ArrayOfAppTypeParameterValues(,) As UInt16, ByVal HighLightChanges As Boolean, ByVal InvModel As String, ByVal ArraySource As enConfigSource)

        ' Every dotted name inside this block resolves against fclsMain, so each helper writes
        ' straight into that form's controls, and each DoChangeHighLighting call is made on that
        ' form.
        With fclsMain

            'Load array of parameter values to the form settings

            subUpdatePeriodicEqualiseSetting(.cbPeriodicEqualise, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, PERIODIC_EQUALISE), HighLightChanges)
            ' Each unconditional call reads row APPTYPE_LAYER_FULL_CHARGE, and the column constant
            ' picks the parameter. The helper chosen for a control decides how the raw UInt16 is
            ' shown, whether as a checkbox state, a list choice or a number. Keep each helper
            ' paired with its column: giving the same column to a different helper would show the
            ' same stored word in a different form.
            subUpdateLogicalSetting(.cbGeneratorControl, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, Generator_Control_Top), HighLightChanges)
            subUpdateLogicalSetting(.cbBattMidPointStartGenerator, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, GEN_MID_POINT_START_GENERATOR), HighLightChanges)
            subUpdateLogicalSetting(.cbGeneratorExercise, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, GEN_PERIODIC_START_GENERATOR), HighLightChanges)
            ' These three combos go through the output-selection helper rather than the logical
            ' one, so each stored value picks an entry in an output list instead of an on/off
            ' state. The same helper is used later for the backup-select, AC-coupled inverter
            ' control and alarm outputs.
            subUpdateOutputSelectionSetting(.cbExternalRegulatorBypass, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, ExRegulatorBypass), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbExternalRegulatorControl, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, ExRegulatorControl), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbExternalMaximumPowerPoint, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, ExMaximumPowerPoint), HighLightChanges)
            subUpdateLogicalSetting(.cbMidpointMonitoringEnable, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, MIDPOint_Enable), HighLightChanges)
            subUpdateLogicalSetting(.cbMidpointEqualiseRequest, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, MidPoint_Equalise), HighLightChanges)
            ' Both shunt names are read here from the full-charge row. The same two column
            ' constants are read again from the L2, L3 and L4 rows for the per-phase shunt combos,
            ' so all four rows share this column layout.
            subUpdateShuntNameSetting(.cbShunt1Name, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_SHUNT_NAME_1), HighLightChanges)
            subUpdateShuntNameSetting(.cbShunt2Name, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_SHUNT_NAME_2), HighLightChanges)
            ' Each lower limit, for AC voltage and for frequency, goes through the ChangeSign
            ' variant, while the matching upper limit uses the plain numerical helper. The two
            ' ends of one range are therefore converted differently even though both are stored as
            ' UInt16 words.
            subUpdateNumericalSettingAndChangeSign(.nudACVMin, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACVIN_MIN), HighLightChanges)
            subUpdateNumericalSetting(.nudACVMax, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACVIN_MAX), HighLightChanges)
            subUpdateNumericalSettingAndChangeSign(.nudACFreqMin, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACFREQ_MIN), HighLightChanges)
            subUpdateNumericalSetting(.nudACFreqMax, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACFREQ_MAX), HighLightChanges)
            ' This is the last setting loaded for every version, apart from Econo below, which
            ' also depends on the model.
            subUpdateLogicalSetting(.cbUnitFaultRecovery, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, UnitFaultRecovery), HighLightChanges)

            ' Econo depends on the model currently shown in cbInverterModel, not only on the
            ' array. When GetInvertersNominalBatteryVoltage for that text equals BatteryVolts120,
            ' the checkbox is fed a literal 0 and the stored Econo column is not read. For any
            ' other nominal voltage the stored value is loaded. The model combo must therefore
            ' hold the right model before this runs, or Econo comes from the wrong branch.
            If GetInvertersNominalBatteryVoltage(.cbInverterModel.Text) = BatteryVolts120 Then
                subUpdateLogicalSetting(.cbEcono, 0, HighLightChanges)
            Else
                ' Econo is read from the full-charge row like the settings above, with
                ' HighLightChanges passed through as usual.
                subUpdateLogicalSetting(.cbEcono, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, Econo), HighLightChanges)
            End If

            ' This call comes after the base settings and before any version-gated block. Whatever
            ' it sets on the form is therefore in place before those blocks load their controls or
            ' clear their highlighting.
            InhibitNewFunctionsInApplicationArea()

            ' From here each version-gated block follows one pattern. When the version reaches the
            ' threshold, each control is loaded from its column; otherwise the same controls get
            ' DoChangeHighLighting with False and their values are not touched. Thresholds rise
            ' down the routine, so a version loads every block up to its own number. For version
            ' 17, the blocks for 14, 15, 16 and 17 load, and every block from 18 upward takes its
            ' Else branch. A new gated parameter needs a line in both branches.
            If (InverterConfigurationSettingsVersionNumber >= 14) Then
                ' Each of the four AC input schedules takes five calls: enable, power, day, start
                ' time and stop time. Stop times use subUpdateStopTimeWithoutDisableSetting rather
                ' than the plain time helper. The time columns run in start/stop pairs, so
                ' schedule n reads TIME(2n-1) as its start and TIME(2n) as its stop; schedule 3,
                ' for example, reads TIME5 and TIME6.
                subUpdateLogicalSetting(.cbAcInputSchedule1, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_1), HighLightChanges)
                subUpdateNumericalSetting(.nudAcInputSchedule1Power, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_POWER_1), HighLightChanges)
                subUpdateScheduleSetting(.cbAcInputSchedule1Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_DAY1), HighLightChanges)
                subUpdateTimeSetting(.dtpAcInputSchedule1StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME1), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcInputSchedule1StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME2), HighLightChanges)
                subUpdateLogicalSetting(.cbAcInputSchedule2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_2), HighLightChanges)
                subUpdateNumericalSetting(.nudAcInputSchedule2Power, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_POWER_2), HighLightChanges)
                subUpdateScheduleSetting(.cbAcInputSchedule2Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_DAY2), HighLightChanges)
                subUpdateTimeSetting(.dtpAcInputSchedule2StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME3), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcInputSchedule2StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME4), HighLightChanges)
                subUpdateLogicalSetting(.cbAcInputSchedule3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_3), HighLightChanges)
                subUpdateNumericalSetting(.nudAcInputSchedule3Power, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_POWER_3), HighLightChanges)
                subUpdateScheduleSetting(.cbAcInputSchedule3Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_DAY3), HighLightChanges)
                subUpdateTimeSetting(.dtpAcInputSchedule3StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME5), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcInputSchedule3StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME6), HighLightChanges)
                subUpdateLogicalSetting(.cbAcInputSchedule4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_4), HighLightChanges)
                subUpdateNumericalSetting(.nudAcInputSchedule4Power, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_POWER_4), HighLightChanges)
                subUpdateScheduleSetting(.cbAcInputSchedule4Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_DAY4), HighLightChanges)
                subUpdateTimeSetting(.dtpAcInputSchedule4StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME7), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcInputSchedule4StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACSCHEDULE_TIME8), HighLightChanges)
                ' The four charger lockout schedules use the same layout without a power value, so
                ' each takes four calls. Their TIME1 to TIME8 columns are paired the same way:
                ' lockout schedule 2 reads TIME3 as start and TIME4 as stop.
                subUpdateLogicalSetting(.cbAcChargerLockoutSchedule1, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_SCHEDULE1), HighLightChanges)
                subUpdateScheduleSetting(.cbAcChargerLockoutSchedule1Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_DAY1), HighLightChanges)
                subUpdateTimeSetting(.dtpAcChargerLockoutSchedule1StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME1), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcChargerLockoutSchedule1StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME2), HighLightChanges)
                subUpdateLogicalSetting(.cbAcChargerLockoutSchedule2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_SCHEDULE2), HighLightChanges)
                subUpdateScheduleSetting(.cbAcChargerLockoutSchedule2Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_DAY2), HighLightChanges)
                subUpdateTimeSetting(.dtpAcChargerLockoutSchedule2StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME3), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcChargerLockoutSchedule2StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME4), HighLightChanges)
                subUpdateLogicalSetting(.cbAcChargerLockoutSchedule3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_SCHEDULE3), HighLightChanges)
                subUpdateScheduleSetting(.cbAcChargerLockoutSchedule3Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_DAY3), HighLightChanges)
                subUpdateTimeSetting(.dtpAcChargerLockoutSchedule3StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME5), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcChargerLockoutSchedule3StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME6), HighLightChanges)
                subUpdateLogicalSetting(.cbAcChargerLockoutSchedule4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_SCHEDULE4), HighLightChanges)
                subUpdateScheduleSetting(.cbAcChargerLockoutSchedule4Day, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_DAY4), HighLightChanges)
                subUpdateTimeSetting(.dtpAcChargerLockoutSchedule4StartTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME7), HighLightChanges)
                subUpdateStopTimeWithoutDisableSetting(.dtpAcChargerLockoutSchedule4StopTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGERLOCKOUT_TIME8), HighLightChanges)
                ' The allow-export and grid-available inputs each have two columns, one for the
                ' input selection and one for its edge. Each combo is loaded from its own column,
                ' so a change to the layout must move both columns of a pair.
                subUpdateEdgeSelectionSetting(.cbAllowExportInputEdge, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ALLOWEXPORT_INPUT_EDGE), HighLightChanges)
                subUpdateEdgeSelectionSetting(.cbGridAvailableInputEdge, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GRIDAVAIL_INPUT_EDGE), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbAllowExportInput, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ALLOWEXPORT_INPUT), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbGridAvailableInput, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GRIDAVAIL_INPUT), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBackupSelectOutput, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_BACKUPSELECT_OUTPUT), HighLightChanges)
                subUpdateLogicalSetting(.cbGridFailBackupEnable, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GRIDFAIL_BACKUP), HighLightChanges)
                ' The alternative AC limits follow the same split as the base limits: the two
                ' minimums go through the ChangeSign helper and the two maximums through the plain
                ' numerical helper.
                subUpdateNumericalSettingAndChangeSign(.nudAlternativeACVMin, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACVIN_ALTERNATIVE_MIN), HighLightChanges)
                subUpdateNumericalSetting(.nudAlternativeACVMax, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACVIN_ALTERNATIVE_MAX), HighLightChanges)
                subUpdateNumericalSettingAndChangeSign(.nudAlternativeACFreqMin, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACFREQ_ALTERNATIVE_MIN), HighLightChanges)
                subUpdateNumericalSetting(.nudAlternativeACFreqMax, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACFREQ_ALTERNATIVE_MAX), HighLightChanges)
            Else
                ' Below version 14 none of these columns is read. Instead each control gets
                ' DoChangeHighLighting with False and keeps the value it already had. This list
                ' has to name the same controls the If branch loads, or a control could keep
                ' highlighting from an earlier load.
                .DoChangeHighLighting(.cbAcInputSchedule1, False)
                .DoChangeHighLighting(.nudAcInputSchedule1Power, False)
                .DoChangeHighLighting(.cbAcInputSchedule1Day, False)
                .DoChangeHighLighting(.dtpAcInputSchedule1StartTime, False)
                .DoChangeHighLighting(.dtpAcInputSchedule1StopTime, False)
                .DoChangeHighLighting(.cbAcInputSchedule2, False)
                .DoChangeHighLighting(.nudAcInputSchedule2Power, False)
                .DoChangeHighLighting(.cbAcInputSchedule2Day, False)
                .DoChangeHighLighting(.dtpAcInputSchedule2StartTime, False)
                .DoChangeHighLighting(.dtpAcInputSchedule2StopTime, False)
                .DoChangeHighLighting(.cbAcInputSchedule3, False)
                .DoChangeHighLighting(.nudAcInputSchedule3Power, False)
                .DoChangeHighLighting(.cbAcInputSchedule3Day, False)
                .DoChangeHighLighting(.dtpAcInputSchedule3StartTime, False)
                .DoChangeHighLighting(.dtpAcInputSchedule3StopTime, False)
                .DoChangeHighLighting(.cbAcInputSchedule4, False)
                .DoChangeHighLighting(.nudAcInputSchedule4Power, False)
                .DoChangeHighLighting(.cbAcInputSchedule4Day, False)
                .DoChangeHighLighting(.dtpAcInputSchedule4StartTime, False)
                .DoChangeHighLighting(.dtpAcInputSchedule4StopTime, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule1, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule1Day, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule1StartTime, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule1StopTime, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule2, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule2Day, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule2StartTime, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule2StopTime, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule3, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule3Day, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule3StartTime, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule3StopTime, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule4, False)
                .DoChangeHighLighting(.cbAcChargerLockoutSchedule4Day, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule4StartTime, False)
                .DoChangeHighLighting(.dtpAcChargerLockoutSchedule4StopTime, False)
                .DoChangeHighLighting(.cbAllowExportInputEdge, False)
                .DoChangeHighLighting(.cbGridAvailableInputEdge, False)
                .DoChangeHighLighting(.cbAllowExportInput, False)
                .DoChangeHighLighting(.cbGridAvailableInput, False)
                .DoChangeHighLighting(.cbBackupSelectOutput, False)
                .DoChangeHighLighting(.cbGridFailBackupEnable, False)
                .DoChangeHighLighting(.nudAlternativeACVMin, False)
                .DoChangeHighLighting(.nudAlternativeACVMax, False)
                .DoChangeHighLighting(.nudAlternativeACFreqMin, False)
                .DoChangeHighLighting(.nudAlternativeACFreqMax, False)
            End If

            ' Periodic recharge and the grid-fail beeper are both plain logical settings, added
            ' together at version 15.
            If (InverterConfigurationSettingsVersionNumber >= 15) Then
                subUpdateLogicalSetting(.cbPeriodicRecharge, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_PERIODIC_RECHARGE_ENABLE), HighLightChanges)
                subUpdateLogicalSetting(.cbGridFailBeeper, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GRID_FAIL_BEEPER), HighLightChanges)
            Else
                ' For versions below 15 these two checkboxes keep their current values and only
                ' have their highlighting switched off.
                .DoChangeHighLighting(.cbPeriodicRecharge, False)
                .DoChangeHighLighting(.cbGridFailBeeper, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 16) Then
                ' Power-up mode loads from version 16. The port column is read here only while the
                ' version is below 18. From 18 upward the same column is loaded in the version 18
                ' block instead, so any version from 16 up loads the port combo exactly once.
                ' Version 17 loads it here, and version 18 skips it here and loads it there.
                subUpdateModeSetting(.cbPowerUpMode, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_POWER_UP_MODE), HighLightChanges)
                If (InverterConfigurationSettingsVersionNumber < 18) Then
                    ' subUpdatePortSetting also receives the version number as a fourth argument.
                    ' The same argument is passed in each of its calls, including the per-phase
                    ' ones.
                    subUpdatePortSetting(.cbKacoPort, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_KACO_PORT), HighLightChanges, InverterConfigurationSettingsVersionNumber)
                End If
            Else
                .DoChangeHighLighting(.cbPowerUpMode, False)
                ' For versions below 16 the port combo's highlighting is cleared here. The version
                ' 18 Else branch does not list it, so for versions 16 and 17 the value loaded
                ' above keeps whatever highlighting its helper gave it.
                .DoChangeHighLighting(.cbKacoPort, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 17) Then
                ' The multiple-chargers flag is the only setting added at version 17.
                subUpdateLogicalSetting(.cbMultipleChargers, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_MULTIPLE_CHARGERS), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbMultipleChargers, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 18) Then
                ' From version 18 the port combo is loaded here, alongside the multiple-phase
                ' setting and the AC-coupled inverter control output. This block's Else branch
                ' names only those two other controls.
                subUpdateMultiplePhaseSetting(.cbMultiplePhase, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_MULTIPLE_PHASE), HighLightChanges)
                subUpdatePortSetting(.cbKacoPort, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_KACO_PORT), HighLightChanges, InverterConfigurationSettingsVersionNumber)
                subUpdateOutputSelectionSetting(.cbAcCoupledInverterControl, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_AC_COUPLED_INVERTER_CONTROL), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbMultiplePhase, False)
                .DoChangeHighLighting(.cbAcCoupledInverterControl, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 20) Then
                ' The export capacity limit power is split across a numeric box and a units combo
                ' by subUpdateInputPowerSetting, so one stored word drives two controls. The Else
                ' branch clears highlighting only on the numeric box, not on the units combo.
                subUpdateLogicalSetting(.cbExportCapacityLimitEnable, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_EXPORT_CAPACITY_LIMIT_ENABLE), HighLightChanges)
                subUpdateNumericalSetting(.nudNumberOfKacosConnected, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_NUMBER_OF_KACOS_CONNECTED), HighLightChanges)
                subUpdateInputPowerSetting(.nudExportCapacityLimitPower, .cbExportCapacityLimitPowerUnits, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_EXPORT_CAPACITY_LIMIT_POWER), HighLightChanges)
                ' cbAcChargerLockoutScheduleMode is loaded from the APPTYPE_POWER_OVERRIDE_IN_USE
                ' column, and the power-override input and its edge use the same selection helpers
                ' as the allow-export pair.
                subUpdateLogicalSetting(.cbAcChargerLockoutScheduleMode, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_POWER_OVERRIDE_IN_USE), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbPowerOverrideInput, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_POWER_OVERRIDE_INPUT), HighLightChanges)
                subUpdateEdgeSelectionSetting(.cbPowerOverrideInputEdge, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_POWER_OVERRIDE_INPUT_EDGE), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbExportCapacityLimitEnable, False)
                .DoChangeHighLighting(.nudNumberOfKacosConnected, False)
                .DoChangeHighLighting(.nudExportCapacityLimitPower, False)
                .DoChangeHighLighting(.cbAcChargerLockoutScheduleMode, False)
                .DoChangeHighLighting(.cbPowerOverrideInput, False)
                .DoChangeHighLighting(.cbPowerOverrideInputEdge, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 22) Then
                ' The generic AC coupling and parallel connect settings each use a dedicated
                ' helper, gated at versions 22 and 23.
                subUpdateGenericAcCouplingSetting(.cbGenericAcCoupling, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GENERIC_AC_COUPLING), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbGenericAcCoupling, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 23) Then
                subUpdateParallelSetting(.cbParallelConnectMode, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_PARALLEL_CONNECT_MODE), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbParallelConnectMode, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 26) Then
                ' The pre-trip disable flag is a plain logical setting added at version 26.
                subUpdateLogicalSetting(.cbDisableSourcePreTrip, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_DISABLE_SOURCE_PRE_TRIP), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbDisableSourcePreTrip, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 27) Then
                subUpdateNumericalSetting(.nudKacoExportPreTripTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_KACOEXPORTPRETRIPTIMELIMIT), HighLightChanges)
                ' This block loads two settings that come as a numeric box plus a combo. The
                ' pre-trip power limit takes a units combo through subUpdateInputPowerSetting.
                ' Each power factor call passes its numeric box, the stored value and a companion
                ' combo, in that argument order, so one column sets both controls.
                subUpdateInputPowerSetting(.nudKacoExportPreTripPowerLimit, .cbKacoExportPreTripPowerLimitUnits, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_KACOEXPORTPRETRIPPOWERLIMIT), HighLightChanges)
                subUpdatePowerFactorSetting(.nudSupportPowerFactor, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_SUPPORTPOWERFACTOR), .cbSupportPowerFactor, HighLightChanges)
                subUpdatePowerFactorSetting(.nudChargePowerFactor, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGEPOWERFACTOR), .cbChargePowerFactor, HighLightChanges)
                ' The Deci variant converts the stored word by that helper's scale. The same
                ' helper choice must be kept wherever this column is written back, or the value
                ' will not round-trip.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSourceRmsVoltage10MinDisconnectTrip, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_SOURCE_RMS_VOLTAGE_10_MIN_DISCONNECT_TRIP), HighLightChanges)
                ' The power factor correction mode is a selection with its own helper, loaded in
                ' the same version 27 block as the power factor values.
                subUpdatePowerFactorModeSetting(.cbPowerFactorCorrectionMode, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_POWER_FACTOR_CORRECTION_MODE), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudKacoExportPreTripTime, False)
                .DoChangeHighLighting(.nudKacoExportPreTripPowerLimit, False)
                .DoChangeHighLighting(.nudSupportPowerFactor, False)
                .DoChangeHighLighting(.nudChargePowerFactor, False)

                ' The Else branch clears highlighting on the numeric boxes only; the companion
                ' combos named in the If branch are not listed.
                .DoChangeHighLighting(.nudSourceRmsVoltage10MinDisconnectTrip, False)
                .DoChangeHighLighting(.cbPowerFactorCorrectionMode, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 28) Then
                ' The frequency ramp limit uses the Deci helper and is gated at version 28. The
                ' related ramp rate loads separately at version 38.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcCoupledFrequencyRampLimit, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_AC_COUPLED_FREQUENCY_RAMP_LIMIT), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudAcCoupledFrequencyRampLimit, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 29) Then
                ' The alarm output column is written as the literal 91 rather than a named
                ' constant. Each per-phase block reads the same literal from its own row, so
                ' moving this column means editing all four places.
                subUpdateOutputSelectionSetting(.cbAcCoupledAlarmOutput, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, 91), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbInverterLockoutInput, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_LOCKOUTINPUT), HighLightChanges)
                ' The lockout input edge uses subUpdateLevelSelectionSetting, whereas the other
                ' input edges in this routine use subUpdateEdgeSelectionSetting.
                subUpdateLevelSelectionSetting(.cbInverterLockoutInputEdge, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_LOCKOUTINPUT_EDGE), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbAcCoupledAlarmOutput, False)
                .DoChangeHighLighting(.cbInverterLockoutInput, False)
                .DoChangeHighLighting(.cbInverterLockoutInputEdge, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 30) Then
                ' The resync delay is a plain number, and the battery-charging voltages and
                ' high-frequency ramp end use the Deci helper.
                subUpdateNumericalSetting(.nudResyncDelay, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_RESYNC_DELAY), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVacBatteryCharging0Percent, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_VAC_BATTERY_CHARGING_0_PERCENT), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVacBatteryCharging100Percent, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_VAC_BATTERY_CHARGING_100_PERCENT), HighLightChanges)
                ' The export ramp time is the only control in this routine loaded through
                ' subUpdateNumericalSettingWhichIsStoredInQuinquadeciUnits. Its stored scale
                ' therefore differs from the Deci values around it, and the helper must not be
                ' swapped for a neighbouring one.
                subUpdateNumericalSettingWhichIsStoredInQuinquadeciUnits(.nudExportRampTime, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_EXPORT_RAMP_TIME), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudExportHighFrequencyRampEnd, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_HIGH_FREQUENCY_RAMP_END), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudResyncDelay, False)
                .DoChangeHighLighting(.nudVacBatteryCharging0Percent, False)
                .DoChangeHighLighting(.nudVacBatteryCharging100Percent, False)
                .DoChangeHighLighting(.nudExportRampTime, False)
                .DoChangeHighLighting(.nudExportHighFrequencyRampEnd, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 36) Then
                ' The pre-trip direction is loaded by subUpdateExportImportSetting, which maps one
                ' column to an export/import choice from version 36.
                subUpdateExportImportSetting(.cbKacoExportPreTripDirection, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_KACO_PRE_TRIP_DIRECTION), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbKacoExportPreTripDirection, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 38) Then
                ' This ramp rate has its own version 38 test, separate from the per-phase blocks
                ' below. It loads whatever the MultiPhase flags and the array source are.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcCoupledFrequencyRampRate, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_AC_COUPLED_FREQUENCY_RAMP_RATE), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudAcCoupledFrequencyRampRate, False)
            End If

            ' L2 controls load only when the version is 38 or more and either MultiPhase_L2InUse
            ' is set or ArraySource is not enConfigSource.Inverter. Visual Basic's And evaluates
            ' both sides, which does no harm here because both are plain Boolean expressions. For
            ' example, version 38 data read from the inverter with L2 not in use takes the Else
            ' branch and leaves the six L2 controls unchanged. The same data from any other source
            ' loads all six.
            If ((InverterConfigurationSettingsVersionNumber >= 38) And (MultiPhase_L2InUse Or (ArraySource <> enConfigSource.Inverter))) Then
                ' The values come from row APPTYPE_LAYER_FULL_CHARGE_L2, using the same column
                ' constants as the main row, so the port, connected-count, backup, alarm and shunt
                ' columns sit in identical positions on each phase row.
                subUpdatePortSetting(.cbKacoPort_L2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L2, APPTYPE_KACO_PORT), HighLightChanges, InverterConfigurationSettingsVersionNumber)
                subUpdateNumericalSetting(.nudNumberOfKacosConnected_L2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L2, APPTYPE_NUMBER_OF_KACOS_CONNECTED), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBackupSelectOutput_L2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L2, APPTYPE_BACKUPSELECT_OUTPUT), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcCoupledAlarmOutput_L2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L2, 91), HighLightChanges)
                subUpdateShuntNameSetting(.cbShunt1Name_L2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L2, APPTYPE_SHUNT_NAME_1), HighLightChanges)
                subUpdateShuntNameSetting(.cbShunt2Name_L2, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L2, APPTYPE_SHUNT_NAME_2), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbKacoPort_L2, False)
                .DoChangeHighLighting(.nudNumberOfKacosConnected_L2, False)
                .DoChangeHighLighting(.cbBackupSelectOutput_L2, False)
                .DoChangeHighLighting(.cbAcCoupledAlarmOutput_L2, False)
                .DoChangeHighLighting(.cbShunt1Name_L2, False)
                .DoChangeHighLighting(.cbShunt2Name_L2, False)
            End If

            ' L3 applies the same rule with its own flag, MultiPhase_L3InUse, and row. Each phase
            ' is tested on its own, so L2 being in use does not cause L3 to load.
            If ((InverterConfigurationSettingsVersionNumber >= 38) And (MultiPhase_L3InUse Or (ArraySource <> enConfigSource.Inverter))) Then
                subUpdatePortSetting(.cbKacoPort_L3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L3, APPTYPE_KACO_PORT), HighLightChanges, InverterConfigurationSettingsVersionNumber)
                subUpdateNumericalSetting(.nudNumberOfKacosConnected_L3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L3, APPTYPE_NUMBER_OF_KACOS_CONNECTED), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBackupSelectOutput_L3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L3, APPTYPE_BACKUPSELECT_OUTPUT), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcCoupledAlarmOutput_L3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L3, 91), HighLightChanges)
                subUpdateShuntNameSetting(.cbShunt1Name_L3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L3, APPTYPE_SHUNT_NAME_1), HighLightChanges)
                subUpdateShuntNameSetting(.cbShunt2Name_L3, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L3, APPTYPE_SHUNT_NAME_2), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbKacoPort_L3, False)
                .DoChangeHighLighting(.nudNumberOfKacosConnected_L3, False)
                .DoChangeHighLighting(.cbBackupSelectOutput_L3, False)
                .DoChangeHighLighting(.cbAcCoupledAlarmOutput_L3, False)
                .DoChangeHighLighting(.cbShunt1Name_L3, False)
                .DoChangeHighLighting(.cbShunt2Name_L3, False)
            End If

            ' L4 repeats the pattern with MultiPhase_L4InUse and row APPTYPE_LAYER_FULL_CHARGE_L4.
            ' A version below 38 always takes the Else branch here, whatever the flags or the
            ' source.
            If ((InverterConfigurationSettingsVersionNumber >= 38) And (MultiPhase_L4InUse Or (ArraySource <> enConfigSource.Inverter))) Then
                subUpdatePortSetting(.cbKacoPort_L4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L4, APPTYPE_KACO_PORT), HighLightChanges, InverterConfigurationSettingsVersionNumber)
                subUpdateNumericalSetting(.nudNumberOfKacosConnected_L4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L4, APPTYPE_NUMBER_OF_KACOS_CONNECTED), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBackupSelectOutput_L4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L4, APPTYPE_BACKUPSELECT_OUTPUT), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcCoupledAlarmOutput_L4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L4, 91), HighLightChanges)
                subUpdateShuntNameSetting(.cbShunt1Name_L4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L4, APPTYPE_SHUNT_NAME_1), HighLightChanges)
                subUpdateShuntNameSetting(.cbShunt2Name_L4, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE_L4, APPTYPE_SHUNT_NAME_2), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbKacoPort_L4, False)
                .DoChangeHighLighting(.nudNumberOfKacosConnected_L4, False)
                .DoChangeHighLighting(.cbBackupSelectOutput_L4, False)
                .DoChangeHighLighting(.cbAcCoupledAlarmOutput_L4, False)
                .DoChangeHighLighting(.cbShunt1Name_L4, False)
                .DoChangeHighLighting(.cbShunt2Name_L4, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 38) Then
                ' The MPPT model and number come from the full-charge row only. The model uses
                ' UpdateMpptModelSetting, which, unlike the other helpers, has no sub prefix.
                UpdateMpptModelSetting(.cbMpptModel, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_MPPT_MODEL_NUMBER), HighLightChanges)
                subUpdateNumericalSetting(.nudMpptNumber, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_MPPT_NUMBER), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbMpptModel, False)
                .DoChangeHighLighting(.nudMpptNumber, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 39) Then
                ' SharedByte1 is declared UInt16 even though bit positions up to 9 are used below.
                ' Ten positions need more than 8 bits, so the full 16-bit word must be kept.
                Dim SharedByte1 As UInt16

                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVoltWattVoltageStart, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_VOLT_WATT_VOLTAGE_START), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVoltWattVoltageStop, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_VOLT_WATT_VOLTAGE_STOP), HighLightChanges)

                ' The volt-var low voltage start reads the literal column 105 and the stop reads
                ' the literal 104. Neither index is a named constant, so a change to the layout
                ' has to update them by hand.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVoltVarLowVoltageStart, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, 105), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVoltVarLowVoltageStop, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, 104), HighLightChanges)

                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVoltVarHighVoltageStart, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_VOLT_VAR_HIGH_VOLTAGE_START), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudVoltVarHighVoltageStop, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_VOLT_VAR_HIGH_VOLTAGE_STOP), HighLightChanges)

                ' The leading and lagging var maximums both use the Deci helper. The cos power
                ' factor end that follows takes a numeric box plus a combo, in the same argument
                ' order as the power factor calls.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudLeadingVarMax, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_LEADING_VAR_MAX), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudLaggingVarMax, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_LAGGING_VAR_MAX), HighLightChanges)

                subUpdateCosPhiPowerFactorSetting(.nudCosPowerFactorEnd, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_COS_POWER_FACTOR_END), .cbCosPowerFactorEnd, HighLightChanges)

                ' One stored word carries ten switches, and each call below passes the bit
                ' position as its third argument. For example, a stored value of 5 is binary 101,
                ' so positions 0 and 2 are set while 1 and 3 to 9 are clear. Position 6 goes to
                ' cbDrmSource through subUpdateDRMSourceSettingFromBitwiseSharedValue rather than
                ' the logical helper.
                SharedByte1 = ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_SHARED_ENABLE)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbVoltWattMode, SharedByte1, 0, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbVoltVarMode, SharedByte1, 1, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbCosMode, SharedByte1, 2, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbVoltageBalanceMode, SharedByte1, 3, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbGenerationManagementMode, SharedByte1, 4, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbDrmMode, SharedByte1, 5, HighLightChanges)
                subUpdateDRMSourceSettingFromBitwiseSharedValue(.cbDrmSource, SharedByte1, 6, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbChargeReductionMode, SharedByte1, 7, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbExportReductionMode, SharedByte1, 8, HighLightChanges)
                subUpdateLogicalSettingFromBitwiseSharedValue(.cbVoltageReductionMode, SharedByte1, 9, HighLightChanges)

                subUpdateNumericalSetting(.nudGenerationManagementRampUp, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GENERATION_MANAGEMENT_RAMP_UP), HighLightChanges)
                subUpdateNumericalSetting(.nudGenerationManagementRampDown, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GENERATION_MANAGEMENT_RAMP_DOWN), HighLightChanges)
                ' The generation management minimum state of charge is the only control in this
                ' routine loaded through subUpdateNumericalSettingAndFitNud. The other numeric
                ' boxes use the plain or scaled helpers.
                subUpdateNumericalSettingAndFitNud(.nudGenerationManagementMinimumSoc, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GENERATION_MANAGEMENT_MINIMUM_SOC), HighLightChanges)
                ' The maximum export power is the only control here loaded through the Centi
                ' helper. The ramp values above it are plain numbers.
                subUpdateNumericalSettingWhichIsStoredInCentiUnits(.nudGenerationManagementMaximumExportPower, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_GENERATION_MANAGEMENT_MAXIMUM_EXPORT_POWER), HighLightChanges)

                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudDrm3ReactivePower, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_DRM3_REACTIVE_POWER), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudDrm7ReactivePower, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_DRM7_REACTIVE_POWER), HighLightChanges)

                ' subUpdateConstantVarSetting takes the numeric box, the stored value and the
                ' cbConstantVarPercent combo, so one column sets both controls, as the power
                ' factor calls do.
                subUpdateConstantVarSetting(.nudConstantVarPercent, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CONSTANT_VAR_PERCENT), .cbConstantVarPercent, HighLightChanges)

                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudChargeLowFrequencyRampEnd, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_CHARGE_LOW_FREQUENCY_RAMP_END), HighLightChanges)

            Else
                ' This Else list covers the version 39 controls, including all ten shared-word
                ' checkboxes and cbDrmSource. It does not include cbCosPowerFactorEnd or
                ' cbConstantVarPercent.
                .DoChangeHighLighting(.nudVoltWattVoltageStart, False)
                .DoChangeHighLighting(.nudVoltWattVoltageStop, False)
                .DoChangeHighLighting(.nudVoltVarLowVoltageStart, False)
                .DoChangeHighLighting(.nudVoltVarLowVoltageStop, False)
                .DoChangeHighLighting(.nudVoltVarHighVoltageStart, False)
                .DoChangeHighLighting(.nudVoltVarHighVoltageStop, False)
                .DoChangeHighLighting(.nudLeadingVarMax, False)
                .DoChangeHighLighting(.nudLaggingVarMax, False)
                .DoChangeHighLighting(.nudCosPowerFactorEnd, False)

                .DoChangeHighLighting(.cbVoltWattMode, False)
                .DoChangeHighLighting(.cbVoltVarMode, False)
                .DoChangeHighLighting(.cbCosMode, False)
                .DoChangeHighLighting(.cbVoltageBalanceMode, False)
                .DoChangeHighLighting(.cbGenerationManagementMode, False)
                .DoChangeHighLighting(.cbDrmMode, False)
                .DoChangeHighLighting(.cbDrmSource, False)
                .DoChangeHighLighting(.cbChargeReductionMode, False)
                .DoChangeHighLighting(.cbExportReductionMode, False)
                .DoChangeHighLighting(.cbVoltageReductionMode, False)

                .DoChangeHighLighting(.nudGenerationManagementRampUp, False)
                .DoChangeHighLighting(.nudGenerationManagementRampDown, False)
                .DoChangeHighLighting(.nudGenerationManagementMinimumSoc, False)
                .DoChangeHighLighting(.nudGenerationManagementMaximumExportPower, False)
                .DoChangeHighLighting(.nudDrm3ReactivePower, False)
                .DoChangeHighLighting(.nudDrm7ReactivePower, False)
                .DoChangeHighLighting(.nudConstantVarPercent, False)

                .DoChangeHighLighting(.nudChargeLowFrequencyRampEnd, False)
            End If


            If (InverterConfigurationSettingsVersionNumber >= 40) Then
                ' The AC-coupled power reduction from the AC source uses the Deci helper and is
                ' the only setting gated at version 40.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcCoupledPowerReductionFromAcSource, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_AC_COUPLING_REDUCTION_ACCOURCE), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudAcCoupledPowerReductionFromAcSource, False)
            End If

            If (InverterConfigurationSettingsVersionNumber >= 44) Then
                ' The region helper also receives tbChargePowerEndPercent, so loading the region
                ' can write to that text box as well as to cbRegion. Its Else branch clears
                ' highlighting on cbRegion only.
                subUpdateRegionSetting(.cbRegion, .tbChargePowerEndPercent, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_REGION), HighLightChanges)
                ' The connect limits combine Deci scaling with a sign change for the minimums. The
                ' maximums get Deci scaling only, which keeps the same minimum/maximum split as
                ' the base AC limits.
                subUpdateNumericalSettingWhichIsStoredInDeciUnitsAndChangeSign(.nudACVMinConnect, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACVIN_MIN_CONNECT), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudACVMaxConnect, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACVIN_MAX_CONNECT), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnitsAndChangeSign(.nudACFreqMinConnect, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACFREQ_MIN_CONNECT), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudACFreqMaxConnect, ArrayOfAppTypeParameterValues(APPTYPE_LAYER_FULL_CHARGE, APPTYPE_ACFREQ_MAX_CONNECT), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbRegion, False)
                .DoChangeHighLighting(.nudACVMinConnect, False)
                .DoChangeHighLighting(.nudACVMaxConnect, False)
                .DoChangeHighLighting(.nudACFreqMinConnect, False)
                .DoChangeHighLighting(.nudACFreqMaxConnect, False)
            End If


            ' With HighLightChanges False, subRemoveStarsFromAllTabs runs after every helper call,
            ' so nothing later in this routine can add stars back. With True, the stars are left
            ' in place.
            If (HighLightChanges = False) Then
                subRemoveStarsFromAllTabs()
            End If

        End With

    End Sub

End Module
