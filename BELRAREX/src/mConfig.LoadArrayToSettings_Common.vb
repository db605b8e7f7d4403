' Copies one inverter configuration snapshot, held as a UInt16 grid with one row per phase and one
' column per setting slot, onto the matching controls of fclsMain. Row 0 carries the primary (L1)
' and shared values, and rows 1 to 3 are read only for the L2, L3 and L4 controls. Each slot goes
' through a typed subUpdate helper chosen by how that slot is encoded (flag, time, schedule day,
' scaled number, input or output selection), and the same highlight flag is passed to each helper.
' Settings added in later configuration revisions are gated on
' InverterConfigurationSettingsVersionNumber, and controls that an older revision lacks get
' DoChangeHighLighting with False instead of a value. When the grid is being built as the Defaults
' set, battery size and primary maximum power are computed from the inverter model rather than
' read from the grid.
Partial Module mConfig

    ''' <summary>
    ''' The grid must have at least 213 columns in row 0 for every revision, because columns 211 and
    ''' 212 are read near the end without any version check; revision 43 and later also reads column
    ''' 214, and revision 38 and later can read rows 1 to 3, so the grid then needs four rows. An
    ''' undersized grid raises IndexOutOfRangeException at the first read past its bounds, with
    ''' every control before that point already updated. InvModel is used only on the Defaults path,
    ''' and HighLightChanges is forwarded unchanged to every helper and also decides the final star
    ''' removal.
    ''' </summary>
    Public Sub subLoadArrayToSettings_Common(ByRef ArrayOfCommonValues(,) As UInt16, ByVal HighLightChanges As Boolean, ByVal InvModel As String, ByVal ArraySource As enConfigSource)

        ' Every dotted name inside this block is a member of fclsMain, so this routine writes
        ' directly into that object's controls rather than building an intermediate result.
        With fclsMain

            ' Column 6 is applied here only when it is nonzero, and the matching zero case is
            ' applied near the end after the edge settings. For any value exactly one of the two
            ' calls runs, so moving or merging them changes when the SoC monitor control changes
            ' relative to every setting loaded between them.
            If ArrayOfCommonValues(0, 6) <> 0 Then
                subUpdateLogicalSetting(.cbSoCMonitor, ArrayOfCommonValues(0, 6), HighLightChanges)
            End If

            ' The application type comes from column 0 and is applied before the battery type list
            ' is adjusted, so the adjustment below runs after the application type has been set.
            subUpdateAppTypeSetting(.cbApplicationType, ArrayOfCommonValues(0, 0), HighLightChanges)

            ' This call sits between the application type and the battery type, so the battery
            ' type value from column 1 is applied only after the list has been adjusted; applying
            ' column 1 first would land it on the list as it stood before the adjustment.
            .AdjustBatteryTypeItemListForBatterylessMode()

            ' Batteryless mode (column 201) exists only from configuration revision 25 onwards;
            ' older revisions skip it entirely, with no DoChangeHighLighting call for it.
            If InverterConfigurationSettingsVersionNumber >= 25 Then
                ' When the factory batteryless flag is StateTrue, column 201 is never applied to
                ' the control, whatever it holds; any other TriBool state lets the stored value
                ' through.
                If ActualSP_PROFactoryBatterylessEnabled <> TriBool.StateTrue Then
                    subUpdateLogicalSetting(.cbBatterylessMode, ArrayOfCommonValues(0, 201), HighLightChanges)
                End If
            End If

            ' Battery type, beeper control and the two beeper lockout times occupy columns 1 to 4
            ' in order.
            subUpdateBatteryTypeSetting(.cbBatteryType, ArrayOfCommonValues(0, 1), HighLightChanges)
            subUpdateBeepControlSetting(.cbBeeperControl, ArrayOfCommonValues(0, 2), HighLightChanges)
            subUpdateTimeSetting(.dtpBeeperLockoutStartTime, ArrayOfCommonValues(0, 3), HighLightChanges)
            subUpdateTimeSetting(.dtpBeeperLockoutStopTime, ArrayOfCommonValues(0, 4), HighLightChanges)
            ' Column 7 is not read anywhere in this routine, so the generator settings start at
            ' column 8.
            subUpdateNumericalSetting(.nudACInputChargeAlert, ArrayOfCommonValues(0, 5), HighLightChanges)
            subUpdateGeneratorAvailableSetting(.cbGeneratorAvailable, ArrayOfCommonValues(0, 8), HighLightChanges)
            ' Each generator schedule takes four consecutive columns: enable, day, start time,
            ' then stop time. Schedule n starts at column 9 + 4 × (n − 1); for example schedule 3
            ' uses columns 17, 18, 19 and 20, exactly as the calls for it below show.
            subUpdateLogicalSetting(.cbGeneratorSchedule1, ArrayOfCommonValues(0, 9), HighLightChanges)
            subUpdateScheduleSetting(.cbGeneratorSchedule1Day, ArrayOfCommonValues(0, 10), HighLightChanges)
            subUpdateTimeSetting(.dtpGeneratorSchedule1StartTime, ArrayOfCommonValues(0, 11), HighLightChanges)
            ' Generator stop times use the With Disable helper, which receives both a time picker
            ' and a companion checkbox for a single stored column; the shutdown schedules further
            ' down use the Without Disable helper and pass only the picker.
            subUpdateStopTimeWithDisableSetting(.dtpGeneratorSchedule1StopTime, .cbGeneratorSchedule1StopTime, ArrayOfCommonValues(0, 12), HighLightChanges)
            subUpdateLogicalSetting(.cbGeneratorSchedule2, ArrayOfCommonValues(0, 13), HighLightChanges)
            subUpdateScheduleSetting(.cbGeneratorSchedule2Day, ArrayOfCommonValues(0, 14), HighLightChanges)
            subUpdateTimeSetting(.dtpGeneratorSchedule2StartTime, ArrayOfCommonValues(0, 15), HighLightChanges)
            subUpdateStopTimeWithDisableSetting(.dtpGeneratorSchedule2StopTime, .cbGeneratorSchedule2StopTime, ArrayOfCommonValues(0, 16), HighLightChanges)
            subUpdateLogicalSetting(.cbGeneratorSchedule3, ArrayOfCommonValues(0, 17), HighLightChanges)
            subUpdateScheduleSetting(.cbGeneratorSchedule3Day, ArrayOfCommonValues(0, 18), HighLightChanges)
            subUpdateTimeSetting(.dtpGeneratorSchedule3StartTime, ArrayOfCommonValues(0, 19), HighLightChanges)
            subUpdateStopTimeWithDisableSetting(.dtpGeneratorSchedule3StopTime, .cbGeneratorSchedule3StopTime, ArrayOfCommonValues(0, 20), HighLightChanges)
            subUpdateLogicalSetting(.cbGeneratorSchedule4, ArrayOfCommonValues(0, 21), HighLightChanges)
            subUpdateScheduleSetting(.cbGeneratorSchedule4Day, ArrayOfCommonValues(0, 22), HighLightChanges)
            subUpdateTimeSetting(.dtpGeneratorSchedule4StartTime, ArrayOfCommonValues(0, 23), HighLightChanges)
            subUpdateStopTimeWithDisableSetting(.dtpGeneratorSchedule4StopTime, .cbGeneratorSchedule4StopTime, ArrayOfCommonValues(0, 24), HighLightChanges)
            ' Shutdown schedules repeat the four-column stride starting at column 25, so schedule
            ' n uses 25 + 4 × (n − 1) through 28 + 4 × (n − 1); schedule 4 therefore ends at
            ' column 40.
            subUpdateLogicalSetting(.cbShutdownTimeSchedule1, ArrayOfCommonValues(0, 25), HighLightChanges)
            subUpdateScheduleSetting(.cbShutdownTimeSchedule1Day, ArrayOfCommonValues(0, 26), HighLightChanges)
            subUpdateTimeSetting(.dtpShutdownTimeSchedule1StartTime, ArrayOfCommonValues(0, 27), HighLightChanges)
            subUpdateStopTimeWithoutDisableSetting(.dtpShutdownTimeSchedule1StopTime, ArrayOfCommonValues(0, 28), HighLightChanges)
            subUpdateLogicalSetting(.cbShutdownTimeSchedule2, ArrayOfCommonValues(0, 29), HighLightChanges)
            subUpdateScheduleSetting(.cbShutdownTimeSchedule2Day, ArrayOfCommonValues(0, 30), HighLightChanges)
            subUpdateTimeSetting(.dtpShutdownTimeSchedule2StartTime, ArrayOfCommonValues(0, 31), HighLightChanges)
            subUpdateStopTimeWithoutDisableSetting(.dtpShutdownTimeSchedule2StopTime, ArrayOfCommonValues(0, 32), HighLightChanges)
            subUpdateLogicalSetting(.cbShutdownTimeSchedule3, ArrayOfCommonValues(0, 33), HighLightChanges)
            subUpdateScheduleSetting(.cbShutdownTimeSchedule3Day, ArrayOfCommonValues(0, 34), HighLightChanges)
            subUpdateTimeSetting(.dtpShutdownTimeSchedule3StartTime, ArrayOfCommonValues(0, 35), HighLightChanges)
            subUpdateStopTimeWithoutDisableSetting(.dtpShutdownTimeSchedule3StopTime, ArrayOfCommonValues(0, 36), HighLightChanges)
            subUpdateLogicalSetting(.cbShutdownTimeSchedule4, ArrayOfCommonValues(0, 37), HighLightChanges)
            subUpdateScheduleSetting(.cbShutdownTimeSchedule4Day, ArrayOfCommonValues(0, 38), HighLightChanges)
            subUpdateTimeSetting(.dtpShutdownTimeSchedule4StartTime, ArrayOfCommonValues(0, 39), HighLightChanges)
            subUpdateStopTimeWithoutDisableSetting(.dtpShutdownTimeSchedule4StopTime, ArrayOfCommonValues(0, 40), HighLightChanges)
            ' Column 41 holds the generator minimum run time, which sits between the shutdown
            ' schedules and the SoC period settings.
            subUpdateNumericalSetting(.nudGeneratorMinimumRunTime, ArrayOfCommonValues(0, 41), HighLightChanges)
            ' The night assist period takes columns 42 to 46 (enable, start time, stop time, start
            ' SoC, stop SoC), and the normal period start and stop SoC follow in columns 47 and
            ' 48.
            subUpdateLogicalSetting(.cbSoCNightAssistPeriod, ArrayOfCommonValues(0, 42), HighLightChanges)
            subUpdateTimeSetting(.dtpSoCNightAssistPeriodStartTime, ArrayOfCommonValues(0, 43), HighLightChanges)
            subUpdateTimeSetting(.dtpSoCNightAssistPeriodStopTime, ArrayOfCommonValues(0, 44), HighLightChanges)
            subUpdateNumericalSetting(.nudSoCNightAssistPeriodStartSoC, ArrayOfCommonValues(0, 45), HighLightChanges)
            subUpdateNumericalSetting(.nudSoCNightAssistPeriodStopSoC, ArrayOfCommonValues(0, 46), HighLightChanges)
            subUpdateNumericalSetting(.nudNormalPeriodStartSoC, ArrayOfCommonValues(0, 47), HighLightChanges)
            subUpdateNumericalSetting(.nudNormalPeriodStopSoC, ArrayOfCommonValues(0, 48), HighLightChanges)
            ' The renew assist period repeats the five-column night assist layout in columns 49 to
            ' 53.
            subUpdateLogicalSetting(.cbSoCRenewAssistPeriod, ArrayOfCommonValues(0, 49), HighLightChanges)
            subUpdateTimeSetting(.dtpSoCRenewAssistPeriodStartTime, ArrayOfCommonValues(0, 50), HighLightChanges)
            subUpdateTimeSetting(.dtpSoCRenewAssistPeriodStopTime, ArrayOfCommonValues(0, 51), HighLightChanges)
            subUpdateNumericalSetting(.nudSoCRenewAssistPeriodStartSoC, ArrayOfCommonValues(0, 52), HighLightChanges)
            subUpdateNumericalSetting(.nudSoCRenewAssistPeriodStopSoC, ArrayOfCommonValues(0, 53), HighLightChanges)
            ' Columns 55 and 57 are skipped in this sequence; they are read at the end of the
            ' routine, each paired with a second column, for the average battery power thresholds.
            subUpdateDataLogIntervalSetting(.cbDetailedDataLogInterval, ArrayOfCommonValues(0, 54), HighLightChanges)
            ' Port 2 DTR/DCD is in column 56, well away from the Port 1 flag in column 69.
            subUpdateLogicalSetting(.cbPort2DTRDCD, ArrayOfCommonValues(0, 56), HighLightChanges)
            ' Generator exercise settings: column 58 holds the maximum days and column 59 the
            ' exercise start time.
            subUpdateNumericalSetting(.nudGeneratorMaxDaysExercise, ArrayOfCommonValues(0, 58), HighLightChanges)
            subUpdateTimeSetting(.dtpGeneratorStartTimeExercise, ArrayOfCommonValues(0, 59), HighLightChanges)
            ' Columns 60 and 61 use the same milli-unit helper as the econo pulse rate below, so
            ' all three slots share one scaling between the grid and the control.
            subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(.nudGeneratorStartDelay, ArrayOfCommonValues(0, 60), HighLightChanges)
            subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(.nudGeneratorStartTime, ArrayOfCommonValues(0, 61), HighLightChanges)

            ' Only the Defaults branch below assigns this variable; on every other path it keeps
            ' its initial zero and is never read.
            Dim DefaultBatterySize As UInt16

            ' When the Defaults set is being built, battery size comes from the 40-degree power
            ' rating and the nominal battery voltage, rounded to a multiple of 5. For example, 3
            ' kW at 48 V gives 5000 / 48 = 104.1667, times 3 = 312.5, divided by 5 = 62.5;
            ' Math.Round rounds that midpoint to the even value 62, and 62 × 5 = 310. The result
            ' must fit in 0 to 65535, otherwise CUShort throws OverflowException.
            If ArraySource = enConfigSource.Defaults Then
                'This routine is being used to POPULATE the Defaults array so because we have no values there yet it gets a bit confused if it tries to use a setting drawn from it
                'When looking up a new default value as there is actually no default value yet!

                'and we want it to calculate it's own
                'GetInvertersNominalBatteryVoltage is OK to use as this value doesn't vary between DOS and WIN and also isn't sourced from the Defaults array
                'GetInverters25DegPowerRatingInKW is not suitable as this value DOES depend on ApplicationType which IS available as an entry in the Defaults ARRAY (WRONG WRONG WRONG!!!!) so we need to call GetInverters40DegPowerRatingInKW directly
                'GetINV3BatteryAHCapacity is not suitable for the same reason as GetInverters25DegPowerRatingInKW so we have to do the calculation manually hard coding a temperature factor of 0.5 derating from the DOS program

                DefaultBatterySize = CUShort(Math.Round(GetInverters40DegPowerRatingInKW(InvModel) * (5000 / GetInvertersNominalBatteryVoltage(InvModel)) / 5, 0) * 5)  'round to the nearest 5AH

                ' On the Defaults path column 63 is ignored, so whatever the Defaults grid holds
                ' there never reaches the control.
                subUpdateNumericalSetting(.nudBatterySize, DefaultBatterySize, HighLightChanges)
            Else
                ' For every other source, the battery size is read from column 63; column 62 is
                ' not read anywhere in this routine.
                subUpdateNumericalSetting(.nudBatterySize, ArrayOfCommonValues(0, 63), HighLightChanges)
            End If

            ' External contactor CT enable and ratio take columns 132 and 133.
            subUpdateLogicalSetting(.cbExternalContactorCT, ArrayOfCommonValues(0, 132), HighLightChanges)
            subUpdateCTRatioSetting(.nudExternalCTRatio, ArrayOfCommonValues(0, 133), HighLightChanges)

            ' On the Defaults path, primary maximum power is 100 times the 40-degree rating in kW,
            ' so 3 kW becomes 300. This value goes to the same helper and units combo that column
            ' 64 feeds otherwise, so it has to use the same scale as the stored value.
            If ArraySource = enConfigSource.Defaults Then
                'This routine is being used to POPULATE the Defaults array so because we have no values there yet it gets a bit confused if it tries to use a setting drawn from it
                'When looking up a new default value as there is actually no default value yet!

                'and we want it to calculate it's own
                'GetInvertersNominalBatteryVoltage is OK to use as this value doesn't vary between DOS and WIN and also isn't sourced from the Defaults array
                'GetInverters25DegPowerRatingInKW is not suitable as this value DOES depend on ApplicationType which IS available as an entry in the Defaults ARRAY (WRONG WRONG WRONG!!!!) so we need to call GetInverters40DegPowerRatingInKW directly
                subUpdateInputPowerSetting(.nudPrimaryMaxPower, .cbPrimaryMaxPowerUnits, (100 * GetInverters40DegPowerRatingInKW(InvModel)), HighLightChanges)
            Else
                ' Outside the Defaults path, primary maximum power is read from column 64 and
                ' passes through the same power and units helper.
                subUpdateInputPowerSetting(.nudPrimaryMaxPower, .cbPrimaryMaxPowerUnits, ArrayOfCommonValues(0, 64), HighLightChanges)
            End If

            ' Alternate maximum power (column 65) is read from the grid even when building
            ' Defaults; only the primary limit is computed.
            subUpdateInputPowerSetting(.nudAlternateMaxPower, .cbAlternateMaxPowerUnits, ArrayOfCommonValues(0, 65), HighLightChanges)
            subUpdateNumericalSetting(.nudInverterAcVolts, ArrayOfCommonValues(0, 66), HighLightChanges)
            subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(.nudEconoPulseRate, ArrayOfCommonValues(0, 67), HighLightChanges) 'accept 0.4 KW from display but store as 400 watts in array
            subUpdateNumericalSetting(.nudEconoThreshold, ArrayOfCommonValues(0, 68), HighLightChanges)

            ' Column 69 is the Port 1 DTR/DCD flag, and columns 70 to 74 are output selections for
            ' generator run, generator start, absorb, float and timed assert.
            subUpdateLogicalSetting(.cbPort1DTRDCD, ArrayOfCommonValues(0, 69), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbGeneratorRunOutput, ArrayOfCommonValues(0, 70), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbGeneratorStartOutput, ArrayOfCommonValues(0, 71), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbAbsorbOutput, ArrayOfCommonValues(0, 72), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbFloatOutput, ArrayOfCommonValues(0, 73), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbTimedAssertOutput, ArrayOfCommonValues(0, 74), HighLightChanges)
            ' Timed assert schedules use four columns each from 75: enable, day, assert time, then
            ' deassert time. Schedule n starts at 75 + 4 × (n − 1), so schedule 4 reads 87 to 90.
            subUpdateLogicalSetting(.cbTimeSchedule1, ArrayOfCommonValues(0, 75), HighLightChanges)
            subUpdateScheduleSetting(.cbTimeSchedule1Day, ArrayOfCommonValues(0, 76), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule1AssertTime, ArrayOfCommonValues(0, 77), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule1DeassertTime, ArrayOfCommonValues(0, 78), HighLightChanges)
            subUpdateLogicalSetting(.cbTimeSchedule2, ArrayOfCommonValues(0, 79), HighLightChanges)
            subUpdateScheduleSetting(.cbTimeSchedule2Day, ArrayOfCommonValues(0, 80), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule2AssertTime, ArrayOfCommonValues(0, 81), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule2DeassertTime, ArrayOfCommonValues(0, 82), HighLightChanges)
            subUpdateLogicalSetting(.cbTimeSchedule3, ArrayOfCommonValues(0, 83), HighLightChanges)
            subUpdateScheduleSetting(.cbTimeSchedule3Day, ArrayOfCommonValues(0, 84), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule3AssertTime, ArrayOfCommonValues(0, 85), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule3DeassertTime, ArrayOfCommonValues(0, 86), HighLightChanges)
            subUpdateLogicalSetting(.cbTimeSchedule4, ArrayOfCommonValues(0, 87), HighLightChanges)
            subUpdateScheduleSetting(.cbTimeSchedule4Day, ArrayOfCommonValues(0, 88), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule4AssertTime, ArrayOfCommonValues(0, 89), HighLightChanges)
            subUpdateTimeSetting(.dtpTimeSchedule4DeassertTime, ArrayOfCommonValues(0, 90), HighLightChanges)
            ' The battery voltage trigger uses columns 91 to 93 (output, assert level, deassert
            ' level) and the SoC trigger mirrors it in columns 94 to 96.
            subUpdateOutputSelectionSetting(.cbBatteryVoltageOutput, ArrayOfCommonValues(0, 91), HighLightChanges)
            subUpdateDCVoltageSetting(.nudBatteryVoltageAssertLevel, ArrayOfCommonValues(0, 92), HighLightChanges)
            subUpdateDCVoltageSetting(.nudBatteryVoltageDeassertLevel, ArrayOfCommonValues(0, 93), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbSoCOutput, ArrayOfCommonValues(0, 94), HighLightChanges)
            subUpdateNumericalSetting(.nudSocAssertLevel, ArrayOfCommonValues(0, 95), HighLightChanges)
            subUpdateNumericalSetting(.nudSocDeassertLevel, ArrayOfCommonValues(0, 96), HighLightChanges)
            ' Columns 97 and 98 hold the digital and analog control outputs; their inputs and
            ' levels appear later in columns 110 to 116.
            subUpdateOutputSelectionSetting(.cbDigitalControlOutput, ArrayOfCommonValues(0, 97), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbAnalogControlOutput, ArrayOfCommonValues(0, 98), HighLightChanges)
            ' Alarm type and alarm output take columns 99 and 100.
            subUpdateAlarmTypeSetting(.cbAlarmType, ArrayOfCommonValues(0, 99), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbAlarmOutput, ArrayOfCommonValues(0, 100), HighLightChanges)
            ' The AC load energy trigger uses columns 101 and 102, and the AC load power trigger
            ' uses columns 103 and 104, with the power threshold in deci-units.
            subUpdateNumericalSetting(.nudAcLoadKwhCtrlAssertThreshold, ArrayOfCommonValues(0, 101), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbAcLoadKwhCtrlOutput, ArrayOfCommonValues(0, 102), HighLightChanges)
            subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcLoadKwCtrlAssertThreshold, ArrayOfCommonValues(0, 103), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbAcLoadKwCtrlOutput, ArrayOfCommonValues(0, 104), HighLightChanges)
            ' Columns 105 to 109 select digital inputs; their edge settings are stored apart from
            ' them, at column 141 for float return and 160 to 163 for the four generator inputs.
            subUpdateDigitalInputSelectionSetting(.cbFloatReturnInput, ArrayOfCommonValues(0, 105), HighLightChanges)
            subUpdateDigitalInputSelectionSetting(.cbGeneratorFaultInput, ArrayOfCommonValues(0, 106), HighLightChanges)
            subUpdateDigitalInputSelectionSetting(.cbGeneratorLowFuelInput, ArrayOfCommonValues(0, 107), HighLightChanges)
            subUpdateDigitalInputSelectionSetting(.cbGeneratorNoFuelInput, ArrayOfCommonValues(0, 108), HighLightChanges)
            subUpdateDigitalInputSelectionSetting(.cbGeneratorAvailableInput, ArrayOfCommonValues(0, 109), HighLightChanges)
            ' Digital control takes its state from column 110 and its input from column 111, with
            ' the matching edge at column 164; the AC input power level input at 112 pairs with
            ' edge 165.
            subUpdateControlStateSetting(.cbDigitalControlState, ArrayOfCommonValues(0, 110), HighLightChanges)

            subUpdateDigitalInputSelectionSetting(.cbDigitalControlInput, ArrayOfCommonValues(0, 111), HighLightChanges)
            subUpdateDigitalInputSelectionSetting(.cbAcInputPowerLevelInput, ArrayOfCommonValues(0, 112), HighLightChanges)
            ' Column 113 is the SoC shutdown level, whose enable flag is in column 130; columns
            ' 114 to 116 hold the analog control levels (deci-units) and the analog input.
            subUpdateNumericalSetting(.nudStatOfChargeShutdownSoC, ArrayOfCommonValues(0, 113), HighLightChanges)
            subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlAssertLevel, ArrayOfCommonValues(0, 114), HighLightChanges)
            subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlDeassertLevel, ArrayOfCommonValues(0, 115), HighLightChanges)
            subUpdateAnalogueInputSelectionSetting(.cbAnalogControlInput, ArrayOfCommonValues(0, 116), HighLightChanges)
            subUpdateNumericalSetting(.nudMidPointRange, ArrayOfCommonValues(0, 117), HighLightChanges)

            'Moved to common list in version 1406
            subUpdateNumericalSetting(.nudScalingShunt1MaxCurrent, ArrayOfCommonValues(0, 118), HighLightChanges)
            ' The four shunt scaling values are also read per phase in the L2 to L4 blocks, from
            ' the same columns in rows 1 to 3.
            subUpdateNumericalSetting(.nudScalingShunt1MaxVoltage, ArrayOfCommonValues(0, 119), HighLightChanges)
            subUpdateNumericalSetting(.nudScalingShunt2MaxCurrent, ArrayOfCommonValues(0, BatteryVolts120), HighLightChanges)
            subUpdateNumericalSetting(.nudScalingShunt2MaxVoltage, ArrayOfCommonValues(0, 121), HighLightChanges)

            ' AC input lockout takes columns 122 to 124 (enable, start time, stop time).
            subUpdateLogicalSetting(.cbACInputLockout, ArrayOfCommonValues(0, 122), HighLightChanges)
            subUpdateTimeSetting(.dtpACInputStartTime, ArrayOfCommonValues(0, 123), HighLightChanges)
            subUpdateTimeSetting(.dtpACInputStopTime, ArrayOfCommonValues(0, 124), HighLightChanges)
            ' The first inverter lockout enable (column 125) is loaded for every revision, but its
            ' day (174) and times (126, 127) are loaded only from revision 14 onwards; this is why
            ' the pre-14 branch below leaves out this enable control.
            subUpdateLogicalSetting(.cbInverterLockOutSchedule1, ArrayOfCommonValues(0, 125), HighLightChanges)
            ' Columns 128 and 129 are system fault recovery and nominal frequency; 130 and 131 are
            ' the SoC shutdown enable and AC load hold-on.
            subUpdateLogicalSetting(.cbSystemFaultRecovery, ArrayOfCommonValues(0, 128), HighLightChanges)
            subUpdateFrequencySetting(.cbNominalFrequency, ArrayOfCommonValues(0, 129), HighLightChanges)
            subUpdateLogicalSetting(.cbStateOfChargeShutdown, ArrayOfCommonValues(0, 130), HighLightChanges)
            subUpdateNumericalSetting(.nudAcLoadHoldOn, ArrayOfCommonValues(0, 131), HighLightChanges)
            subUpdateLogicalSetting(.cbExternalContactorCT, ArrayOfCommonValues(0, 132), HighLightChanges)
            subUpdateCTRatioSetting(.nudExternalCTRatio, ArrayOfCommonValues(0, 133), HighLightChanges)
            ' Port 1 baud rate is column 134 and Port 2 baud rate is column 140; column 135 (Port
            ' 1 accessory input) is read only inside the revision 38 block.
            subUpdateBaudRateSetting(.cbPort1Baudrate, ArrayOfCommonValues(0, 134), HighLightChanges)
            ' High battery alert and remote AC input contactor are output selections in columns
            ' 136 and 137.
            subUpdateOutputSelectionSetting(.cbHighBatteryAlert, ArrayOfCommonValues(0, 136), HighLightChanges)
            subUpdateOutputSelectionSetting(.cbRemoteAcInputContactor, ArrayOfCommonValues(0, 137), HighLightChanges)
            ' Generator cool down and warm up take columns 138 and 139; the pre-synch warm up
            ' added in revision 15 uses column 197.
            subUpdateNumericalSetting(.nudGeneratorCoolDown, ArrayOfCommonValues(0, 138), HighLightChanges)
            subUpdateNumericalSetting(.nudGeneratorWarmUp, ArrayOfCommonValues(0, 139), HighLightChanges)
            subUpdateBaudRateSetting(.cbPort2Baudrate, ArrayOfCommonValues(0, 140), HighLightChanges)
            ' The float return edge (141) belongs to the float return input read from column 105.
            subUpdateEdgeSelectionSetting(.cbFloatReturnInputEdge, ArrayOfCommonValues(0, 141), HighLightChanges)
            ' The low battery shutdown override input is column 142, and its edge is stored at
            ' column 166.
            subUpdateDigitalInputSelectionSetting(.cbLowBattShdwnOverrride, ArrayOfCommonValues(0, 142), HighLightChanges)
            ' The renew preferred period mirrors the five-column assist layout in columns 144 to
            ' 148.
            subUpdateLogicalSetting(.cbSoCRenewPrefferedPeriod, ArrayOfCommonValues(0, 144), HighLightChanges)
            subUpdateTimeSetting(.dtpSoCRenewPrefferedPeriodStartTime, ArrayOfCommonValues(0, 145), HighLightChanges)
            subUpdateTimeSetting(.dtpSoCRenewPrefferedPeriodStopTime, ArrayOfCommonValues(0, 146), HighLightChanges)
            subUpdateNumericalSetting(.nudSoCRenewPrefferedPeriodStartSoC, ArrayOfCommonValues(0, 147), HighLightChanges)
            subUpdateNumericalSetting(.nudSoCRenewPrefferedPeriodStopSoC, ArrayOfCommonValues(0, 148), HighLightChanges)
            ' Low SoC generator start uses column 149 for the enable and columns 150 and 151 for
            ' the start and stop levels.
            subUpdateLogicalSetting(.cbLowSoCToStartGen, ArrayOfCommonValues(0, 149), HighLightChanges)
            subUpdateNumericalSetting(.nudLowSoCToStartGenStartSoC, ArrayOfCommonValues(0, 150), HighLightChanges)
            subUpdateNumericalSetting(.nudLowSoCToStartGenStopSoC, ArrayOfCommonValues(0, 151), HighLightChanges)
            ' Generator lockout takes columns 152 to 154 (enable, start time, stop time).
            subUpdateLogicalSetting(.cbGenLockOut, ArrayOfCommonValues(0, 152), HighLightChanges)
            subUpdateTimeSetting(.dtpGenLockOutStartTime, ArrayOfCommonValues(0, 153), HighLightChanges)
            subUpdateTimeSetting(.dtpGenLockOutStopTime, ArrayOfCommonValues(0, 154), HighLightChanges)
            ' The year-to-date rollover date is built from two columns, 155 and 156, passed
            ' together to one date control.
            subUpdateDayMonthSetting(.dtpYearToDateRollOverDate, ArrayOfCommonValues(0, 155), ArrayOfCommonValues(0, 156), HighLightChanges)
            ' Column 157 is not read in this routine; peak AC voltage and the partial SoC stop
            ' override use 158 and 159.
            subUpdateNumericalSetting(.nudMaxPeakACVoltage, ArrayOfCommonValues(0, 158), HighLightChanges)
            subUpdateLogicalSetting(.cbOveridePartialSoCStop, ArrayOfCommonValues(0, 159), HighLightChanges)

            ' This is the zero case of column 6, deliberately run after every setting above and
            ' before the edge settings.
            If ArrayOfCommonValues(0, 6) = 0 Then
                subUpdateLogicalSetting(.cbSoCMonitor, ArrayOfCommonValues(0, 6), HighLightChanges)
            End If

            ' Edges 160 to 166 pair with the inputs at 106, 107, 108, 109, 111, 112 and 142, in
            ' that order.
            subUpdateEdgeSelectionSetting(.cbGeneratorFaultInputEdge, ArrayOfCommonValues(0, 160), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbGeneratorLowFuelInputEdge, ArrayOfCommonValues(0, 161), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbGeneratorNoFuelInputEdge, ArrayOfCommonValues(0, 162), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbGeneratorAvailableInputEdge, ArrayOfCommonValues(0, 163), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbDigitalControlInputEdge, ArrayOfCommonValues(0, 164), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbAcInputPowerLevelInputEdge, ArrayOfCommonValues(0, 165), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbLowBattShdwnOverrrideEdge, ArrayOfCommonValues(0, 166), HighLightChanges)
            ' Column 167 is the generator wait time for external AC.
            subUpdateNumericalSetting(.nudGeneratorWaitExternalACTime, ArrayOfCommonValues(0, 167), HighLightChanges)

            ' The generator remote start input (168) and its edge (169) are stored next to each
            ' other, unlike the older input and edge pairs.
            subUpdateDigitalInputSelectionSetting(.cbGeneratorRemoteStart, ArrayOfCommonValues(0, 168), HighLightChanges)
            subUpdateEdgeSelectionSetting(.cbGeneratorRemoteStartEdge, ArrayOfCommonValues(0, 169), HighLightChanges)

            ' These enable flags in columns 170 and 171 pair with the average battery power
            ' thresholds applied at the end of the routine.
            subUpdateLogicalSetting(.cb5MinAveBatteryPowerToStartGen, ArrayOfCommonValues(0, 170), HighLightChanges)
            subUpdateLogicalSetting(.cb15MinAveBatteryPowerToStartGen, ArrayOfCommonValues(0, 171), HighLightChanges)

            ' This call runs after every setting that is loaded for all revisions and before each
            ' version-gated block, so each gated block below either loads its controls or calls
            ' DoChangeHighLighting on them with False after this call has run.
            InhibitNewFunctionsInCommonArea()

            'If this isn't an old version them unhide (and populate) these previously hidden items
            If InverterConfigurationSettingsVersionNumber >= 14 Then
                ' Input and edge columns interleave here (189 input, 190 edge, 191 input, and so
                ' on up to 196), while the outputs sit at 187, 188 and the lone column 173 for
                ' equalise.
                subUpdateDigitalInputSelectionSetting(.cbInitialInput, ArrayOfCommonValues(0, 189), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbBulkInput, ArrayOfCommonValues(0, 191), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbAbsorbInput, ArrayOfCommonValues(0, 193), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbEqualiseInput, ArrayOfCommonValues(0, 195), HighLightChanges)

                subUpdateEdgeSelectionSetting(.cbInitialInputEdge, ArrayOfCommonValues(0, 190), HighLightChanges)
                subUpdateEdgeSelectionSetting(.cbBulkInputEdge, ArrayOfCommonValues(0, 192), HighLightChanges)
                subUpdateEdgeSelectionSetting(.cbAbsorbInputEdge, ArrayOfCommonValues(0, 194), HighLightChanges)
                subUpdateEdgeSelectionSetting(.cbEqualiseInputEdge, ArrayOfCommonValues(0, 196), HighLightChanges)

                subUpdateOutputSelectionSetting(.cbInitialOutput, ArrayOfCommonValues(0, 187), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBulkOutput, ArrayOfCommonValues(0, 188), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbEqualiseOutput, ArrayOfCommonValues(0, 173), HighLightChanges)

                ' Inverter lockout schedule 1 takes its day from column 174 and its times from 126
                ' and 127; schedules 2 to 4 use the four-column stride from 175, so schedule n
                ' starts at 175 + 4 × (n − 2) and schedule 4 ends at 186.
                subUpdateScheduleSetting(.cbInverterLockOutSchedule1Day, ArrayOfCommonValues(0, 174), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule1StartTime, ArrayOfCommonValues(0, 126), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule1StopTime, ArrayOfCommonValues(0, 127), HighLightChanges)

                subUpdateLogicalSetting(.cbInverterLockOutSchedule2, ArrayOfCommonValues(0, 175), HighLightChanges)
                subUpdateScheduleSetting(.cbInverterLockOutSchedule2Day, ArrayOfCommonValues(0, 176), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule2StartTime, ArrayOfCommonValues(0, 177), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule2StopTime, ArrayOfCommonValues(0, 178), HighLightChanges)

                subUpdateLogicalSetting(.cbInverterLockOutSchedule3, ArrayOfCommonValues(0, 179), HighLightChanges)
                subUpdateScheduleSetting(.cbInverterLockOutSchedule3Day, ArrayOfCommonValues(0, 180), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule3StartTime, ArrayOfCommonValues(0, 181), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule3StopTime, ArrayOfCommonValues(0, 182), HighLightChanges)

                subUpdateLogicalSetting(.cbInverterLockOutSchedule4, ArrayOfCommonValues(0, 183), HighLightChanges)
                subUpdateScheduleSetting(.cbInverterLockOutSchedule4Day, ArrayOfCommonValues(0, 184), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule4StartTime, ArrayOfCommonValues(0, 185), HighLightChanges)
                subUpdateTimeSetting(.dtpInverterLockoutSchedule4StopTime, ArrayOfCommonValues(0, 186), HighLightChanges)

            Else
                ' Before revision 14, no value is loaded for these controls; each is passed to
                ' DoChangeHighLighting with False, whatever HighLightChanges is.
                .DoChangeHighLighting(.cbInitialInput, False)
                .DoChangeHighLighting(.cbBulkInput, False)
                .DoChangeHighLighting(.cbAbsorbInput, False)
                .DoChangeHighLighting(.cbEqualiseInput, False)

                .DoChangeHighLighting(.cbInitialInputEdge, False)
                .DoChangeHighLighting(.cbBulkInputEdge, False)
                .DoChangeHighLighting(.cbAbsorbInputEdge, False)
                .DoChangeHighLighting(.cbEqualiseInputEdge, False)

                .DoChangeHighLighting(.cbInitialOutput, False)
                .DoChangeHighLighting(.cbBulkOutput, False)
                .DoChangeHighLighting(.cbEqualiseOutput, False)

                .DoChangeHighLighting(.cbInverterLockOutSchedule1Day, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule1StartTime, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule1StopTime, False)

                .DoChangeHighLighting(.cbInverterLockOutSchedule2, False)
                .DoChangeHighLighting(.cbInverterLockOutSchedule2Day, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule2StartTime, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule2StopTime, False)

                .DoChangeHighLighting(.cbInverterLockOutSchedule3, False)
                .DoChangeHighLighting(.cbInverterLockOutSchedule3Day, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule3StartTime, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule3StopTime, False)

                .DoChangeHighLighting(.cbInverterLockOutSchedule4, False)
                .DoChangeHighLighting(.cbInverterLockOutSchedule4Day, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule4StartTime, False)
                .DoChangeHighLighting(.dtpInverterLockoutSchedule4StopTime, False)
            End If

            ' Revision 15 adds the pre-synch generator warm up in column 197.
            If InverterConfigurationSettingsVersionNumber >= 15 Then
                subUpdateNumericalSetting(.nudPreSynchGeneratorWarmUp, ArrayOfCommonValues(0, 197), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudPreSynchGeneratorWarmUp, False)
            End If

            ' Revision 21 adds the charger lockout input (198) and its edge (199), and the extra
            ' multiple phase entry.
            If InverterConfigurationSettingsVersionNumber >= 21 Then
                subUpdateDigitalInputSelectionSetting(.cbChargerLockoutInput, ArrayOfCommonValues(0, 198), HighLightChanges)
                subUpdateEdgeSelectionSetting(.cbChargerLockoutInputEdge, ArrayOfCommonValues(0, 199), HighLightChanges)

                'Add in the hidden option for three phase inverters if they are up to this revision or newer
                'code below is cheeky cos we know split phase is the last option so simply add it!
                If .cbMultiplePhase.Items.Count < 5 Then .cbMultiplePhase.Items.Add("Split Phase-Secondary") ' LP_PHASE_MODE_SPLIT_PHASE
            Else
                'Hide these two new items if this is an old revision
                .DoChangeHighLighting(.cbChargerLockoutInput, False)
                .DoChangeHighLighting(.cbChargerLockoutInputEdge, False)

                ' The selection moves off index 4 before that item is removed, so a control
                ' showing the removed entry ends on index 0.
                If .cbMultiplePhase.SelectedIndex = 4 Then .cbMultiplePhase.SelectedIndex = 0
                If .cbMultiplePhase.Items.Count > 4 Then .cbMultiplePhase.Items.RemoveAt(4)
            End If

            'If this inverter has this new revision then show and poulate it - if not then hide it    
            If InverterConfigurationSettingsVersionNumber >= 25 Then
                ' Kaco fallback (column 200) shares revision 25 with batteryless mode, which is
                ' handled near the start of the routine.
                subUpdateLogicalSetting(.cbKacoFallback, ArrayOfCommonValues(0, 200), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbKacoFallback, False)

            End If

            If InverterConfigurationSettingsVersionNumber >= 26 Then
                ' The islanding power limit uses the same value and units helper as the primary
                ' and alternate maximum power settings.
                subUpdateInputPowerSetting(.nudIslandingPowerLimit, .cbIslandingPowerLimitUnits, ArrayOfCommonValues(0, 202), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudIslandingPowerLimit, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 27 Then
                ' Revisions 27 and 28 each add one output selection, in columns 203 and 204.
                subUpdateOutputSelectionSetting(.cbAcSourceInToleranceOutput, ArrayOfCommonValues(0, 203), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbAcSourceInToleranceOutput, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 28 Then
                subUpdateOutputSelectionSetting(.cbZeroPercentAcCoupledOutput, ArrayOfCommonValues(0, 204), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbZeroPercentAcCoupledOutput, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 38 Then
                'the setting below is only applicable to L1 as the other phases always are configured with difference phases unlike 'l1 which could have single phase.
                subUpdateAdvancedMultiplePhaseStructureSetting(.cbAdvancedMultiPhaseStructure, ArrayOfCommonValues(0, 205), HighLightChanges)
                ' This call receives the multi-phase structure value before the L2, L3 and L4
                ' blocks test MultiPhase_L2InUse, MultiPhase_L3InUse and MultiPhase_L4InUse, so it
                ' must stay ahead of them. Below revision 38 it is skipped, but those blocks also
                ' require revision 38, so the flags are not consulted then.
                UpdateWhichPhasesAreInUse(ArrayOfCommonValues(0, 205))

                subUpdateAdvancedMultiplePhasePhaseSetting(.cbAdvancedMultiPhasePhase_L1, ArrayOfCommonValues(0, 206), HighLightChanges)
                ' Port 1 accessory input (column 135) is loaded only from revision 38 onwards,
                ' even though its column sits among the older settings.
                subUpdateAccPortSetting(.cbPort1AccInput, ArrayOfCommonValues(0, 135), HighLightChanges)
                subUpdateThreePhaseAcSourceBalancedSetting(.cbAdvancedMultiPhaseThreePhaseACSourceBalanced, ArrayOfCommonValues(0, 207), HighLightChanges)
            Else
                ' Before revision 38, the four L1-only multi-phase controls get no value and are
                ' passed to DoChangeHighLighting with False.
                .DoChangeHighLighting(.cbAdvancedMultiPhaseStructure, False)
                .DoChangeHighLighting(.cbAdvancedMultiPhasePhase_L1, False)
                .DoChangeHighLighting(.cbPort1AccInput, False)
                .DoChangeHighLighting(.cbAdvancedMultiPhaseThreePhaseACSourceBalanced, False)
            End If

            ' Phase L2 reads row 1. For the Inverter source it loads only when the L2 in-use flag
            ' is set, while any other source always loads it, so default and file grids fill every
            ' phase. With the older VB And both sides are evaluated, which is harmless here
            ' because neither has a side effect.
            If InverterConfigurationSettingsVersionNumber >= 38 And
            (MultiPhase_L2InUse Or ArraySource <> enConfigSource.Inverter) Then
                'Experimentally Enabling all settings for configured but possibly yet unused phases - this may be bad???
                'This should allow for updating inverters which have had a default process run on them before the phase is introduced
                'warning - the items above for L1 are ignored in phases 2,3 and 4 as these options are only set for the primary phase

                subUpdateAdvancedMultiplePhasePhaseSetting(.cbAdvancedMultiPhasePhase_L2, ArrayOfCommonValues(1, 206), HighLightChanges)
                ' Each per-phase call reads the same column as the L1 setting with the same name,
                ' only from the phase row.
                subUpdateLogicalSetting(.cbKacoFallback_L2, ArrayOfCommonValues(1, 200), HighLightChanges)
                subUpdateBaudRateSetting(.cbPort2Baudrate_L2, ArrayOfCommonValues(1, 140), HighLightChanges)
                subUpdateLogicalSetting(.cbPort2DTRDCD_L2, ArrayOfCommonValues(1, 56), HighLightChanges)
                subUpdateAnalogueInputSelectionSetting(.cbAnalogControlInput_L2, ArrayOfCommonValues(1, 116), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlAssertLevel_L2, ArrayOfCommonValues(1, 114), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlDeassertLevel_L2, ArrayOfCommonValues(1, 115), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAnalogControlOutput_L2, ArrayOfCommonValues(1, 98), HighLightChanges)
                subUpdateNumericalSetting(.nudAcLoadKwhCtrlAssertThreshold_L2, ArrayOfCommonValues(1, 101), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcLoadKwhCtrlOutput_L2, ArrayOfCommonValues(1, 102), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcLoadKwCtrlAssertThreshold_L2, ArrayOfCommonValues(1, 103), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcLoadKwCtrlOutput_L2, ArrayOfCommonValues(1, 104), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbZeroPercentAcCoupledOutput_L2, ArrayOfCommonValues(1, 204), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbRemoteAcInputContactor_L2, ArrayOfCommonValues(1, 137), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcSourceInToleranceOutput_L2, ArrayOfCommonValues(1, 203), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbHighBatteryAlert_L2, ArrayOfCommonValues(1, 136), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBatteryVoltageOutput_L2, ArrayOfCommonValues(1, 91), HighLightChanges)
                subUpdateDCVoltageSetting(.nudBatteryVoltageAssertLevel_L2, ArrayOfCommonValues(1, 92), HighLightChanges)
                subUpdateDCVoltageSetting(.nudBatteryVoltageDeassertLevel_L2, ArrayOfCommonValues(1, 93), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSoCOutput_L2, ArrayOfCommonValues(1, 94), HighLightChanges)
                subUpdateNumericalSetting(.nudSocAssertLevel_L2, ArrayOfCommonValues(1, 95), HighLightChanges)
                subUpdateNumericalSetting(.nudSocDeassertLevel_L2, ArrayOfCommonValues(1, 96), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbInitialOutput_L2, ArrayOfCommonValues(1, 187), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBulkOutput_L2, ArrayOfCommonValues(1, 188), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAbsorbOutput_L2, ArrayOfCommonValues(1, 72), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbFloatOutput_L2, ArrayOfCommonValues(1, 73), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbEqualiseOutput_L2, ArrayOfCommonValues(1, 173), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbTimedAssertOutput_L2, ArrayOfCommonValues(1, 74), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule1_L2, ArrayOfCommonValues(1, 75), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule1Day_L2, ArrayOfCommonValues(1, 76), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule1AssertTime_L2, ArrayOfCommonValues(1, 77), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule1DeassertTime_L2, ArrayOfCommonValues(1, 78), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule2_L2, ArrayOfCommonValues(1, 79), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule2Day_L2, ArrayOfCommonValues(1, 80), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule2AssertTime_L2, ArrayOfCommonValues(1, 81), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule2DeassertTime_L2, ArrayOfCommonValues(1, 82), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule3_L2, ArrayOfCommonValues(1, 83), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule3Day_L2, ArrayOfCommonValues(1, 84), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule3AssertTime_L2, ArrayOfCommonValues(1, 85), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule3DeassertTime_L2, ArrayOfCommonValues(1, 86), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule4_L2, ArrayOfCommonValues(1, 87), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule4Day_L2, ArrayOfCommonValues(1, 88), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule4AssertTime_L2, ArrayOfCommonValues(1, 89), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule4DeassertTime_L2, ArrayOfCommonValues(1, 90), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt1MaxCurrent_L2, ArrayOfCommonValues(1, 118), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt1MaxVoltage_L2, ArrayOfCommonValues(1, 119), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt2MaxCurrent_L2, ArrayOfCommonValues(1, BatteryVolts120), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt2MaxVoltage_L2, ArrayOfCommonValues(1, 121), HighLightChanges)

            Else
                ' When L2 is skipped, this branch passes every control of the L2 load block above
                ' to DoChangeHighLighting with False, in the same order.
                .DoChangeHighLighting(.cbAdvancedMultiPhasePhase_L2, False)
                .DoChangeHighLighting(.cbKacoFallback_L2, False)
                .DoChangeHighLighting(.cbPort2Baudrate_L2, False)
                .DoChangeHighLighting(.cbPort2DTRDCD_L2, False)
                .DoChangeHighLighting(.cbAnalogControlInput_L2, False)
                .DoChangeHighLighting(.nudAnalogControlAssertLevel_L2, False)
                .DoChangeHighLighting(.nudAnalogControlDeassertLevel_L2, False)
                .DoChangeHighLighting(.cbAnalogControlOutput_L2, False)
                .DoChangeHighLighting(.nudAcLoadKwhCtrlAssertThreshold_L2, False)
                .DoChangeHighLighting(.cbAcLoadKwhCtrlOutput_L2, False)
                .DoChangeHighLighting(.nudAcLoadKwCtrlAssertThreshold_L2, False)
                .DoChangeHighLighting(.cbAcLoadKwCtrlOutput_L2, False)
                .DoChangeHighLighting(.cbZeroPercentAcCoupledOutput_L2, False)
                .DoChangeHighLighting(.cbRemoteAcInputContactor_L2, False)
                .DoChangeHighLighting(.cbAcSourceInToleranceOutput_L2, False)
                .DoChangeHighLighting(.cbHighBatteryAlert_L2, False)
                .DoChangeHighLighting(.cbBatteryVoltageOutput_L2, False)
                .DoChangeHighLighting(.nudBatteryVoltageAssertLevel_L2, False)
                .DoChangeHighLighting(.nudBatteryVoltageDeassertLevel_L2, False)
                .DoChangeHighLighting(.cbSoCOutput_L2, False)
                .DoChangeHighLighting(.nudSocAssertLevel_L2, False)
                .DoChangeHighLighting(.nudSocDeassertLevel_L2, False)
                .DoChangeHighLighting(.cbInitialOutput_L2, False)
                .DoChangeHighLighting(.cbBulkOutput_L2, False)
                .DoChangeHighLighting(.cbAbsorbOutput_L2, False)
                .DoChangeHighLighting(.cbFloatOutput_L2, False)
                .DoChangeHighLighting(.cbEqualiseOutput_L2, False)
                .DoChangeHighLighting(.cbTimedAssertOutput_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule1_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule1Day_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule1AssertTime_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule1DeassertTime_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule2_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule2Day_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule2AssertTime_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule2DeassertTime_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule3_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule3Day_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule3AssertTime_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule3DeassertTime_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule4_L2, False)
                .DoChangeHighLighting(.cbTimeSchedule4Day_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule4AssertTime_L2, False)
                .DoChangeHighLighting(.dtpTimeSchedule4DeassertTime_L2, False)
                .DoChangeHighLighting(.nudScalingShunt1MaxCurrent_L2, False)
                .DoChangeHighLighting(.nudScalingShunt1MaxVoltage_L2, False)
                .DoChangeHighLighting(.nudScalingShunt2MaxCurrent_L2, False)
                .DoChangeHighLighting(.nudScalingShunt2MaxVoltage_L2, False)
            End If

            ' Phase L3 follows the L2 rule with row 2 and the L3 in-use flag.
            If InverterConfigurationSettingsVersionNumber >= 38 And
            (MultiPhase_L3InUse Or ArraySource <> enConfigSource.Inverter) Then

                subUpdateAdvancedMultiplePhasePhaseSetting(.cbAdvancedMultiPhasePhase_L3, ArrayOfCommonValues(2, 206), HighLightChanges)
                subUpdateLogicalSetting(.cbKacoFallback_L3, ArrayOfCommonValues(2, 200), HighLightChanges)
                subUpdateBaudRateSetting(.cbPort2Baudrate_L3, ArrayOfCommonValues(2, 140), HighLightChanges)
                subUpdateLogicalSetting(.cbPort2DTRDCD_L3, ArrayOfCommonValues(2, 56), HighLightChanges)
                subUpdateAnalogueInputSelectionSetting(.cbAnalogControlInput_L3, ArrayOfCommonValues(2, 116), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlAssertLevel_L3, ArrayOfCommonValues(2, 114), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlDeassertLevel_L3, ArrayOfCommonValues(2, 115), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAnalogControlOutput_L3, ArrayOfCommonValues(2, 98), HighLightChanges)
                subUpdateNumericalSetting(.nudAcLoadKwhCtrlAssertThreshold_L3, ArrayOfCommonValues(2, 101), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcLoadKwhCtrlOutput_L3, ArrayOfCommonValues(2, 102), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcLoadKwCtrlAssertThreshold_L3, ArrayOfCommonValues(2, 103), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcLoadKwCtrlOutput_L3, ArrayOfCommonValues(2, 104), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbZeroPercentAcCoupledOutput_L3, ArrayOfCommonValues(2, 204), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbRemoteAcInputContactor_L3, ArrayOfCommonValues(2, 137), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcSourceInToleranceOutput_L3, ArrayOfCommonValues(2, 203), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbHighBatteryAlert_L3, ArrayOfCommonValues(2, 136), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBatteryVoltageOutput_L3, ArrayOfCommonValues(2, 91), HighLightChanges)
                subUpdateDCVoltageSetting(.nudBatteryVoltageAssertLevel_L3, ArrayOfCommonValues(2, 92), HighLightChanges)
                subUpdateDCVoltageSetting(.nudBatteryVoltageDeassertLevel_L3, ArrayOfCommonValues(2, 93), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSoCOutput_L3, ArrayOfCommonValues(2, 94), HighLightChanges)
                subUpdateNumericalSetting(.nudSocAssertLevel_L3, ArrayOfCommonValues(2, 95), HighLightChanges)
                subUpdateNumericalSetting(.nudSocDeassertLevel_L3, ArrayOfCommonValues(2, 96), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbInitialOutput_L3, ArrayOfCommonValues(2, 187), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBulkOutput_L3, ArrayOfCommonValues(2, 188), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAbsorbOutput_L3, ArrayOfCommonValues(2, 72), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbFloatOutput_L3, ArrayOfCommonValues(2, 73), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbEqualiseOutput_L3, ArrayOfCommonValues(2, 173), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbTimedAssertOutput_L3, ArrayOfCommonValues(2, 74), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule1_L3, ArrayOfCommonValues(2, 75), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule1Day_L3, ArrayOfCommonValues(2, 76), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule1AssertTime_L3, ArrayOfCommonValues(2, 77), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule1DeassertTime_L3, ArrayOfCommonValues(2, 78), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule2_L3, ArrayOfCommonValues(2, 79), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule2Day_L3, ArrayOfCommonValues(2, 80), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule2AssertTime_L3, ArrayOfCommonValues(2, 81), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule2DeassertTime_L3, ArrayOfCommonValues(2, 82), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule3_L3, ArrayOfCommonValues(2, 83), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule3Day_L3, ArrayOfCommonValues(2, 84), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule3AssertTime_L3, ArrayOfCommonValues(2, 85), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule3DeassertTime_L3, ArrayOfCommonValues(2, 86), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule4_L3, ArrayOfCommonValues(2, 87), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule4Day_L3, ArrayOfCommonValues(2, 88), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule4AssertTime_L3, ArrayOfCommonValues(2, 89), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule4DeassertTime_L3, ArrayOfCommonValues(2, 90), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt1MaxCurrent_L3, ArrayOfCommonValues(2, 118), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt1MaxVoltage_L3, ArrayOfCommonValues(2, 119), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt2MaxCurrent_L3, ArrayOfCommonValues(2, BatteryVolts120), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt2MaxVoltage_L3, ArrayOfCommonValues(2, 121), HighLightChanges)

            Else
                ' When L3 is skipped, the same list of controls with the L3 suffix is passed to
                ' DoChangeHighLighting with False.
                .DoChangeHighLighting(.cbAdvancedMultiPhasePhase_L3, False)
                .DoChangeHighLighting(.cbKacoFallback_L3, False)
                .DoChangeHighLighting(.cbPort2Baudrate_L3, False)
                .DoChangeHighLighting(.cbPort2DTRDCD_L3, False)
                .DoChangeHighLighting(.cbAnalogControlInput_L3, False)
                .DoChangeHighLighting(.nudAnalogControlAssertLevel_L3, False)
                .DoChangeHighLighting(.nudAnalogControlDeassertLevel_L3, False)
                .DoChangeHighLighting(.cbAnalogControlOutput_L3, False)
                .DoChangeHighLighting(.nudAcLoadKwhCtrlAssertThreshold_L3, False)
                .DoChangeHighLighting(.cbAcLoadKwhCtrlOutput_L3, False)
                .DoChangeHighLighting(.nudAcLoadKwCtrlAssertThreshold_L3, False)
                .DoChangeHighLighting(.cbAcLoadKwCtrlOutput_L3, False)
                .DoChangeHighLighting(.cbZeroPercentAcCoupledOutput_L3, False)
                .DoChangeHighLighting(.cbRemoteAcInputContactor_L3, False)
                .DoChangeHighLighting(.cbAcSourceInToleranceOutput_L3, False)
                .DoChangeHighLighting(.cbHighBatteryAlert_L3, False)
                .DoChangeHighLighting(.cbBatteryVoltageOutput_L3, False)
                .DoChangeHighLighting(.nudBatteryVoltageAssertLevel_L3, False)
                .DoChangeHighLighting(.nudBatteryVoltageDeassertLevel_L3, False)
                .DoChangeHighLighting(.cbSoCOutput_L3, False)
                .DoChangeHighLighting(.nudSocAssertLevel_L3, False)
                .DoChangeHighLighting(.nudSocDeassertLevel_L3, False)
                .DoChangeHighLighting(.cbInitialOutput_L3, False)
                .DoChangeHighLighting(.cbBulkOutput_L3, False)
                .DoChangeHighLighting(.cbAbsorbOutput_L3, False)
                .DoChangeHighLighting(.cbFloatOutput_L3, False)
                .DoChangeHighLighting(.cbEqualiseOutput_L3, False)
                .DoChangeHighLighting(.cbTimedAssertOutput_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule1_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule1Day_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule1AssertTime_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule1DeassertTime_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule2_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule2Day_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule2AssertTime_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule2DeassertTime_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule3_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule3Day_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule3AssertTime_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule3DeassertTime_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule4_L3, False)
                .DoChangeHighLighting(.cbTimeSchedule4Day_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule4AssertTime_L3, False)
                .DoChangeHighLighting(.dtpTimeSchedule4DeassertTime_L3, False)
                .DoChangeHighLighting(.nudScalingShunt1MaxCurrent_L3, False)
                .DoChangeHighLighting(.nudScalingShunt1MaxVoltage_L3, False)
                .DoChangeHighLighting(.nudScalingShunt2MaxCurrent_L3, False)
                .DoChangeHighLighting(.nudScalingShunt2MaxVoltage_L3, False)
            End If

            ' Phase L4 follows the same rule with row 3 and the L4 in-use flag, so from revision
            ' 38 an Inverter-sourced grid needs four rows only if L4 is in use, while every other
            ' source always needs four.
            If InverterConfigurationSettingsVersionNumber >= 38 And
            (MultiPhase_L4InUse Or ArraySource <> enConfigSource.Inverter) Then

                subUpdateAdvancedMultiplePhasePhaseSetting(.cbAdvancedMultiPhasePhase_L4, ArrayOfCommonValues(3, 206), HighLightChanges)
                subUpdateLogicalSetting(.cbKacoFallback_L4, ArrayOfCommonValues(3, 200), HighLightChanges)
                subUpdateBaudRateSetting(.cbPort2Baudrate_L4, ArrayOfCommonValues(3, 140), HighLightChanges)
                subUpdateLogicalSetting(.cbPort2DTRDCD_L4, ArrayOfCommonValues(3, 56), HighLightChanges)
                subUpdateAnalogueInputSelectionSetting(.cbAnalogControlInput_L4, ArrayOfCommonValues(3, 116), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlAssertLevel_L4, ArrayOfCommonValues(3, 114), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAnalogControlDeassertLevel_L4, ArrayOfCommonValues(3, 115), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAnalogControlOutput_L4, ArrayOfCommonValues(3, 98), HighLightChanges)
                subUpdateNumericalSetting(.nudAcLoadKwhCtrlAssertThreshold_L4, ArrayOfCommonValues(3, 101), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcLoadKwhCtrlOutput_L4, ArrayOfCommonValues(3, 102), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcLoadKwCtrlAssertThreshold_L4, ArrayOfCommonValues(3, 103), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcLoadKwCtrlOutput_L4, ArrayOfCommonValues(3, 104), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbZeroPercentAcCoupledOutput_L4, ArrayOfCommonValues(3, 204), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbRemoteAcInputContactor_L4, ArrayOfCommonValues(3, 137), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAcSourceInToleranceOutput_L4, ArrayOfCommonValues(3, 203), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbHighBatteryAlert_L4, ArrayOfCommonValues(3, 136), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBatteryVoltageOutput_L4, ArrayOfCommonValues(3, 91), HighLightChanges)
                subUpdateDCVoltageSetting(.nudBatteryVoltageAssertLevel_L4, ArrayOfCommonValues(3, 92), HighLightChanges)
                subUpdateDCVoltageSetting(.nudBatteryVoltageDeassertLevel_L4, ArrayOfCommonValues(3, 93), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSoCOutput_L4, ArrayOfCommonValues(3, 94), HighLightChanges)
                subUpdateNumericalSetting(.nudSocAssertLevel_L4, ArrayOfCommonValues(3, 95), HighLightChanges)
                subUpdateNumericalSetting(.nudSocDeassertLevel_L4, ArrayOfCommonValues(3, 96), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbInitialOutput_L4, ArrayOfCommonValues(3, 187), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbBulkOutput_L4, ArrayOfCommonValues(3, 188), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbAbsorbOutput_L4, ArrayOfCommonValues(3, 72), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbFloatOutput_L4, ArrayOfCommonValues(3, 73), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbEqualiseOutput_L4, ArrayOfCommonValues(3, 173), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbTimedAssertOutput_L4, ArrayOfCommonValues(3, 74), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule1_L4, ArrayOfCommonValues(3, 75), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule1Day_L4, ArrayOfCommonValues(3, 76), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule1AssertTime_L4, ArrayOfCommonValues(3, 77), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule1DeassertTime_L4, ArrayOfCommonValues(3, 78), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule2_L4, ArrayOfCommonValues(3, 79), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule2Day_L4, ArrayOfCommonValues(3, 80), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule2AssertTime_L4, ArrayOfCommonValues(3, 81), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule2DeassertTime_L4, ArrayOfCommonValues(3, 82), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule3_L4, ArrayOfCommonValues(3, 83), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule3Day_L4, ArrayOfCommonValues(3, 84), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule3AssertTime_L4, ArrayOfCommonValues(3, 85), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule3DeassertTime_L4, ArrayOfCommonValues(3, 86), HighLightChanges)
                subUpdateLogicalSetting(.cbTimeSchedule4_L4, ArrayOfCommonValues(3, 87), HighLightChanges)
                subUpdateScheduleSetting(.cbTimeSchedule4Day_L4, ArrayOfCommonValues(3, 88), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule4AssertTime_L4, ArrayOfCommonValues(3, 89), HighLightChanges)
                subUpdateTimeSetting(.dtpTimeSchedule4DeassertTime_L4, ArrayOfCommonValues(3, 90), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt1MaxCurrent_L4, ArrayOfCommonValues(3, 118), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt1MaxVoltage_L4, ArrayOfCommonValues(3, 119), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt2MaxCurrent_L4, ArrayOfCommonValues(3, BatteryVolts120), HighLightChanges)
                subUpdateNumericalSetting(.nudScalingShunt2MaxVoltage_L4, ArrayOfCommonValues(3, 121), HighLightChanges)

            Else
                ' When L4 is skipped, the same list of controls with the L4 suffix is passed to
                ' DoChangeHighLighting with False.
                .DoChangeHighLighting(.cbAdvancedMultiPhasePhase_L4, False)
                .DoChangeHighLighting(.cbKacoFallback_L4, False)
                .DoChangeHighLighting(.cbPort2Baudrate_L4, False)
                .DoChangeHighLighting(.cbPort2DTRDCD_L4, False)
                .DoChangeHighLighting(.cbAnalogControlInput_L4, False)
                .DoChangeHighLighting(.nudAnalogControlAssertLevel_L4, False)
                .DoChangeHighLighting(.nudAnalogControlDeassertLevel_L4, False)
                .DoChangeHighLighting(.cbAnalogControlOutput_L4, False)
                .DoChangeHighLighting(.nudAcLoadKwhCtrlAssertThreshold_L4, False)
                .DoChangeHighLighting(.cbAcLoadKwhCtrlOutput_L4, False)
                .DoChangeHighLighting(.nudAcLoadKwCtrlAssertThreshold_L4, False)
                .DoChangeHighLighting(.cbAcLoadKwCtrlOutput_L4, False)
                .DoChangeHighLighting(.cbZeroPercentAcCoupledOutput_L4, False)
                .DoChangeHighLighting(.cbRemoteAcInputContactor_L4, False)
                .DoChangeHighLighting(.cbAcSourceInToleranceOutput_L4, False)
                .DoChangeHighLighting(.cbHighBatteryAlert_L4, False)
                .DoChangeHighLighting(.cbBatteryVoltageOutput_L4, False)
                .DoChangeHighLighting(.nudBatteryVoltageAssertLevel_L4, False)
                .DoChangeHighLighting(.nudBatteryVoltageDeassertLevel_L4, False)
                .DoChangeHighLighting(.cbSoCOutput_L4, False)
                .DoChangeHighLighting(.nudSocAssertLevel_L4, False)
                .DoChangeHighLighting(.nudSocDeassertLevel_L4, False)
                .DoChangeHighLighting(.cbInitialOutput_L4, False)
                .DoChangeHighLighting(.cbBulkOutput_L4, False)
                .DoChangeHighLighting(.cbAbsorbOutput_L4, False)
                .DoChangeHighLighting(.cbFloatOutput_L4, False)
                .DoChangeHighLighting(.cbEqualiseOutput_L4, False)
                .DoChangeHighLighting(.cbTimedAssertOutput_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule1_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule1Day_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule1AssertTime_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule1DeassertTime_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule2_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule2Day_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule2AssertTime_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule2DeassertTime_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule3_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule3Day_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule3AssertTime_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule3DeassertTime_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule4_L4, False)
                .DoChangeHighLighting(.cbTimeSchedule4Day_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule4AssertTime_L4, False)
                .DoChangeHighLighting(.dtpTimeSchedule4DeassertTime_L4, False)
                .DoChangeHighLighting(.nudScalingShunt1MaxCurrent_L4, False)
                .DoChangeHighLighting(.nudScalingShunt1MaxVoltage_L4, False)
                .DoChangeHighLighting(.nudScalingShunt2MaxCurrent_L4, False)
                .DoChangeHighLighting(.nudScalingShunt2MaxVoltage_L4, False)
            End If

            ' The count defaults to 1, but only the revision 40 branch uses it; older revisions
            ' never pass it to a control.
            Dim NumberOfWorkers As UInt16 = 1
            If InverterConfigurationSettingsVersionNumber >= 40 Then
                'number of workers equals one (for the primary worker) plus value programmed in the advanced setup screen
                'Don't allow it to be above 65534 else it will overload the datatype by one
                NumberOfWorkers = CUShort(1 + Math.Min(65534, CInt(ArrayOfCommonValues(0, 208))))
                subUpdateNumericalSetting(.nudAdvancedMultiphaseNumberOfWorkers, NumberOfWorkers, HighLightChanges)
                ' Revision 40 also adds the external contactor pull-in and release times in
                ' columns 209 and 210.
                subUpdateNumericalSetting(.nudExternalContactorPullInTime, ArrayOfCommonValues(0, 209), HighLightChanges)
                subUpdateNumericalSetting(.nudExternalContactorReleaseTime, ArrayOfCommonValues(0, 210), HighLightChanges)
            Else
                ' Before revision 40, the worker count and both contactor timings are passed to
                ' DoChangeHighLighting with False.
                .DoChangeHighLighting(.nudAdvancedMultiphaseNumberOfWorkers, False)
                .DoChangeHighLighting(.nudExternalContactorPullInTime, False)
                .DoChangeHighLighting(.nudExternalContactorReleaseTime, False)
            End If

            ' Each average battery power threshold is built from two columns, 55 with 211 and 57
            ' with 212. These reads have no version check, so columns 211 and 212 are read even
            ' for old revisions.
            subUpdateAverageBatteryToStartGeneratorSetting(.nud5MinuteAverageBatteryToStartGenerator, ArrayOfCommonValues(0, 55), ArrayOfCommonValues(0, 211), HighLightChanges)
            subUpdateAverageBatteryToStartGeneratorSetting(.nud15MinuteAverageBatteryToStartGenerator, ArrayOfCommonValues(0, 57), ArrayOfCommonValues(0, 212), HighLightChanges)

            ' Revision 43 adds the Modbus RTU port and address in columns 213 and 214.
            If InverterConfigurationSettingsVersionNumber >= 43 Then
                subUpdateModbusPortSetting(.cbModbusRtuPort, ArrayOfCommonValues(0, 213), HighLightChanges)
                subUpdateNumericalSetting(.nudModbusRtuAddress, ArrayOfCommonValues(0, 214), HighLightChanges)
            Else
                .DoChangeHighLighting(.cbModbusRtuPort, False)
                .DoChangeHighLighting(.nudModbusRtuAddress, False)
            End If

            ' Stars are cleared from every tab only for a non-highlighting load, and only after
            ' all controls have been updated; a highlighting load leaves them in place.
            If HighLightChanges = False Then Call subRemoveStarsFromAllTabs()

        End With

    End Sub

End Module
