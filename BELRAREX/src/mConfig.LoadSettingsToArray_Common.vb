' Builds a four-row table of 16-bit setting values from the main form's controls and returns it,
' with each column index fixed to one setting. Row 0 is filled first from the unsuffixed controls.
' That row is then copied into row 1, and a handful of row 1 slots are forced to fixed choices.
' Row 1 is copied into rows 2 and 3, and finally the controls suffixed _L2, _L3 and _L4 overwrite
' their own slots in rows 1, 2 and 3. The order of these stages matters, because each copy
' replaces a whole row and would wipe anything written into it earlier.
Partial Module mConfig

    ''' <summary>
    ''' Each call allocates a fresh table and reads the form's controls as they are at that moment,
    ''' so the result is a snapshot and must be rebuilt after the user changes anything. A column
    ''' means the same setting in all four rows, so any reader of the table must use one index per
    ''' setting across rows.
    ''' </summary>
    Function fnLoadSettingsToArray_Common() As UInt16(,)
        ' Used as a value, fclsMain is the form's default instance, so every control read below
        ' belongs to that instance and not to any separately created copy of the form.
        Dim FrmMain As fclsMain = fclsMain
        ' These stay unassigned until the end of row 0, where one helper call per control returns
        ' two values that are spread over slots 55, 211 and 57, 212.
        Dim AverageBatteryToStartGeneratorSettingValue5Min() As UInt16
        Dim AverageBatteryToStartGeneratorSettingValue15Min() As UInt16

        ' The bounds are upper indexes, not counts: 4 rows (0 to 3) by 224 columns (0 to 223), all
        ' starting at zero. A slot this function never assigns therefore reaches the caller as 0.
        ' A literal index above 223 would throw IndexOutOfRangeException, so a new setting needs a
        ' free column within that range or a larger bound here.
        fnLoadSettingsToArray_Common = New UInt16(3, 223) {}
        ' The function's name followed by indexes would call the function again, so the table is
        ' filled through this second reference to the same array.
        Dim CommonSettings As UInt16(,) = fnLoadSettingsToArray_Common
        ' This is called before any control is read, so whatever it changes on the form's tabs is
        ' already done when the values below are taken.
        subRemoveStarsFromAllTabs()

        ' Row 0 is the template for rows 1 to 3, so any slot set here and not overwritten later
        ' reaches all four rows. Order inside this block doesn't matter, since each line reads
        ' only its own control and no line reads back another slot of the table.
        CommonSettings(0, 0) = fnGetComboBoxValue(FrmMain.cbApplicationType)
        CommonSettings(0, 1) = fnGetComboBoxValue(FrmMain.cbBatteryType)
        CommonSettings(0, 2) = fnGetComboBoxValue(FrmMain.cbBeeperControl)
        ' Time pickers go through fnGetTimeValue. The start and stop of a window sit in adjacent
        ' slots, here 3 and 4, and the same pairing is used for the other lockout and assist
        ' windows below.
        CommonSettings(0, 3) = fnGetTimeValue(FrmMain.dtpBeeperLockoutStartTime)
        CommonSettings(0, 4) = fnGetTimeValue(FrmMain.dtpBeeperLockoutStopTime)
        CommonSettings(0, 5) = fnGetNumericalValue(FrmMain.nudACInputChargeAlert)
        CommonSettings(0, 6) = fnGetComboBoxValue(FrmMain.cbSoCMonitor)
        CommonSettings(0, 8) = fnGetComboBoxValue(FrmMain.cbGeneratorAvailable)
        ' The four generator schedules each take four consecutive slots: combo box, day, start
        ' time and stop time, at 9-12, 13-16, 17-20 and 21-24. Schedule n therefore starts at 9 +
        ' 4 × (n − 1); for example, schedule 3 starts at 9 + 8 = 17.
        CommonSettings(0, 9) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule1)
        CommonSettings(0, 10) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule1Day)
        CommonSettings(0, 11) = fnGetTimeValue(FrmMain.dtpGeneratorSchedule1StartTime)
        ' The generator stop time passes both the picker and a companion combo box to
        ' fnGetStopTimeWithDisableValue. The shutdown schedules further down pass only the picker
        ' to fnGetStopTimeWithOutDisableValue, so the two kinds of stop time are encoded by
        ' different helpers and are not interchangeable.
        CommonSettings(0, 12) = fnGetStopTimeWithDisableValue(FrmMain.dtpGeneratorSchedule1StopTime, FrmMain.cbGeneratorSchedule1StopTime)
        CommonSettings(0, 13) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule2)
        CommonSettings(0, 14) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule2Day)
        CommonSettings(0, 15) = fnGetTimeValue(FrmMain.dtpGeneratorSchedule2StartTime)
        CommonSettings(0, 16) = fnGetStopTimeWithDisableValue(FrmMain.dtpGeneratorSchedule2StopTime, FrmMain.cbGeneratorSchedule2StopTime)
        CommonSettings(0, 17) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule3)
        CommonSettings(0, 18) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule3Day)
        CommonSettings(0, 19) = fnGetTimeValue(FrmMain.dtpGeneratorSchedule3StartTime)
        CommonSettings(0, 20) = fnGetStopTimeWithDisableValue(FrmMain.dtpGeneratorSchedule3StopTime, FrmMain.cbGeneratorSchedule3StopTime)
        CommonSettings(0, 21) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule4)
        CommonSettings(0, 22) = fnGetComboBoxValue(FrmMain.cbGeneratorSchedule4Day)
        CommonSettings(0, 23) = fnGetTimeValue(FrmMain.dtpGeneratorSchedule4StartTime)
        CommonSettings(0, 24) = fnGetStopTimeWithDisableValue(FrmMain.dtpGeneratorSchedule4StopTime, FrmMain.cbGeneratorSchedule4StopTime)
        ' Shutdown schedules repeat the four-slot pattern of the generator schedules at 25-28,
        ' 29-32, 33-36 and 37-40.
        CommonSettings(0, 25) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule1)
        CommonSettings(0, 26) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule1Day)
        CommonSettings(0, 27) = fnGetTimeValue(FrmMain.dtpShutdownTimeSchedule1StartTime)
        CommonSettings(0, 28) = fnGetStopTimeWithOutDisableValue(FrmMain.dtpShutdownTimeSchedule1StopTime)
        CommonSettings(0, 29) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule2)
        CommonSettings(0, 30) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule2Day)
        CommonSettings(0, 31) = fnGetTimeValue(FrmMain.dtpShutdownTimeSchedule2StartTime)
        CommonSettings(0, 32) = fnGetStopTimeWithOutDisableValue(FrmMain.dtpShutdownTimeSchedule2StopTime)
        CommonSettings(0, 33) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule3)
        CommonSettings(0, 34) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule3Day)
        CommonSettings(0, 35) = fnGetTimeValue(FrmMain.dtpShutdownTimeSchedule3StartTime)
        CommonSettings(0, 36) = fnGetStopTimeWithOutDisableValue(FrmMain.dtpShutdownTimeSchedule3StopTime)
        CommonSettings(0, 37) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule4)
        CommonSettings(0, 38) = fnGetComboBoxValue(FrmMain.cbShutdownTimeSchedule4Day)
        CommonSettings(0, 39) = fnGetTimeValue(FrmMain.dtpShutdownTimeSchedule4StartTime)
        CommonSettings(0, 40) = fnGetStopTimeWithOutDisableValue(FrmMain.dtpShutdownTimeSchedule4StopTime)
        CommonSettings(0, 41) = fnGetNumericalValue(FrmMain.nudGeneratorMinimumRunTime)
        CommonSettings(0, 42) = fnGetComboBoxValue(FrmMain.cbSoCNightAssistPeriod)
        CommonSettings(0, 43) = fnGetTimeValue(FrmMain.dtpSoCNightAssistPeriodStartTime)
        CommonSettings(0, 44) = fnGetTimeValue(FrmMain.dtpSoCNightAssistPeriodStopTime)
        CommonSettings(0, 45) = fnGetNumericalValue(FrmMain.nudSoCNightAssistPeriodStartSoC)
        CommonSettings(0, 46) = fnGetNumericalValue(FrmMain.nudSoCNightAssistPeriodStopSoC)
        CommonSettings(0, 47) = fnGetNumericalValue(FrmMain.nudNormalPeriodStartSoC)
        CommonSettings(0, 48) = fnGetNumericalValue(FrmMain.nudNormalPeriodStopSoC)
        CommonSettings(0, 49) = fnGetComboBoxValue(FrmMain.cbSoCRenewAssistPeriod)
        CommonSettings(0, 50) = fnGetTimeValue(FrmMain.dtpSoCRenewAssistPeriodStartTime)
        CommonSettings(0, 51) = fnGetTimeValue(FrmMain.dtpSoCRenewAssistPeriodStopTime)
        CommonSettings(0, 52) = fnGetNumericalValue(FrmMain.nudSoCRenewAssistPeriodStartSoC)
        CommonSettings(0, 53) = fnGetNumericalValue(FrmMain.nudSoCRenewAssistPeriodStopSoC)
        ' The data log interval is converted by its own helper rather than by the general combo
        ' box reader, so its slot need not hold the same kind of number as the other combo box
        ' slots.
        CommonSettings(0, 54) = fnGetDetailedDataLogInterval(FrmMain.cbDetailedDataLogInterval)
        ' Row 0 gets slot 56 from the unsuffixed control here. Rows 1 to 3 replace it near the end
        ' with the _L2 to _L4 controls.
        CommonSettings(0, 56) = fnGetComboBoxValue(FrmMain.cbPort2DTRDCD)
        CommonSettings(0, 58) = fnGetNumericalValue(FrmMain.nudGeneratorMaxDaysExercise)
        CommonSettings(0, 59) = fnGetTimeValue(FrmMain.dtpGeneratorStartTimeExercise)
        CommonSettings(0, 60) = fnGetNumericalValueInMiliUnits(FrmMain.nudGeneratorStartDelay)
        CommonSettings(0, 61) = fnGetNumericalValueInMiliUnits(FrmMain.nudGeneratorStartTime)
        CommonSettings(0, 63) = fnGetNumericalValue(FrmMain.nudBatterySize)
        ' The primary and alternate input power limits pass the same extra arguments (0.1D and
        ' True), while the islanding limit at slot 202 passes 0 and False. The three power slots
        ' are therefore not converted identically, and editing one call's arguments affects only
        ' that slot.
        CommonSettings(0, 64) = fnGetInputPowerSettingValue(FrmMain.nudPrimaryMaxPower, FrmMain.cbPrimaryMaxPowerUnits, 0.1D, True)
        CommonSettings(0, 65) = fnGetInputPowerSettingValue(FrmMain.nudAlternateMaxPower, FrmMain.cbAlternateMaxPowerUnits, 0.1D, True)
        CommonSettings(0, 66) = fnGetNumericalValue(FrmMain.nudInverterAcVolts)
        CommonSettings(0, 67) = fnGetNumericalValueInMiliUnits(FrmMain.nudEconoPulseRate)
        CommonSettings(0, 68) = fnGetNumericalValue(FrmMain.nudEconoThreshold)
        CommonSettings(0, 69) = fnGetComboBoxValue(FrmMain.cbPort1DTRDCD)
        CommonSettings(0, 70) = fnGetComboBoxValue(FrmMain.cbGeneratorRunOutput)
        CommonSettings(0, 71) = fnGetComboBoxValue(FrmMain.cbGeneratorStartOutput)
        CommonSettings(0, 72) = fnGetComboBoxValue(FrmMain.cbAbsorbOutput)
        CommonSettings(0, 73) = fnGetComboBoxValue(FrmMain.cbFloatOutput)
        ' Slot 173 is out of numeric order. The equalise output is grouped in the code with the
        ' absorb (72) and float (73) outputs, but its column is 173. Slots 174 to 186 for the
        ' inverter lockout schedules are interleaved the same way, so locate a setting by its
        ' index, not by where it appears in this list.
        CommonSettings(0, 173) = fnGetComboBoxValue(FrmMain.cbEqualiseOutput)
        CommonSettings(0, 74) = fnGetComboBoxValue(FrmMain.cbTimedAssertOutput)
        ' The four timed assert schedules take slots 75-78, 79-82, 83-86 and 87-90. Rows 1 to 3
        ' later replace all of these, plus slot 74, from their own suffixed controls.
        CommonSettings(0, 75) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1)
        CommonSettings(0, 76) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1Day)
        CommonSettings(0, 77) = fnGetTimeValue(FrmMain.dtpTimeSchedule1AssertTime)
        CommonSettings(0, 78) = fnGetTimeValue(FrmMain.dtpTimeSchedule1DeassertTime)
        CommonSettings(0, 79) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2)
        CommonSettings(0, 80) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2Day)
        CommonSettings(0, 81) = fnGetTimeValue(FrmMain.dtpTimeSchedule2AssertTime)
        CommonSettings(0, 82) = fnGetTimeValue(FrmMain.dtpTimeSchedule2DeassertTime)
        CommonSettings(0, 83) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3)
        CommonSettings(0, 84) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3Day)
        CommonSettings(0, 85) = fnGetTimeValue(FrmMain.dtpTimeSchedule3AssertTime)
        CommonSettings(0, 86) = fnGetTimeValue(FrmMain.dtpTimeSchedule3DeassertTime)
        CommonSettings(0, 87) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4)
        CommonSettings(0, 88) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4Day)
        CommonSettings(0, 89) = fnGetTimeValue(FrmMain.dtpTimeSchedule4AssertTime)
        CommonSettings(0, 90) = fnGetTimeValue(FrmMain.dtpTimeSchedule4DeassertTime)
        CommonSettings(0, 91) = fnGetComboBoxValue(FrmMain.cbBatteryVoltageOutput)
        ' The battery voltage assert and deassert levels go through fnGetDCVoltNumericalValue. The
        ' SoC levels at 95 and 96 use the plain numeric reader, so these two kinds of threshold
        ' are scaled by different helpers.
        CommonSettings(0, 92) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageAssertLevel)
        CommonSettings(0, 93) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageDeassertLevel)
        CommonSettings(0, 94) = fnGetComboBoxValue(FrmMain.cbSoCOutput)
        CommonSettings(0, 95) = fnGetNumericalValue(FrmMain.nudSocAssertLevel)
        CommonSettings(0, 96) = fnGetNumericalValue(FrmMain.nudSocDeassertLevel)
        CommonSettings(0, 97) = fnGetComboBoxValue(FrmMain.cbDigitalControlOutput)
        CommonSettings(0, 98) = fnGetComboBoxValue(FrmMain.cbAnalogControlOutput)
        CommonSettings(0, 99) = fnGetComboBoxValue(FrmMain.cbAlarmType)
        CommonSettings(0, 100) = fnGetComboBoxValue(FrmMain.cbAlarmOutput)
        CommonSettings(0, 101) = fnGetNumericalValue(FrmMain.nudAcLoadKwhCtrlAssertThreshold)
        CommonSettings(0, 102) = fnGetComboBoxValue(FrmMain.cbAcLoadKwhCtrlOutput)
        ' The kW threshold (103) and the analog control levels (114, 115) use the deci-unit
        ' reader, while the kWh threshold at 101 uses the plain reader. The per-row copies near
        ' the end repeat the same choice for each slot.
        CommonSettings(0, 103) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAcLoadKwCtrlAssertThreshold)
        CommonSettings(0, 104) = fnGetComboBoxValue(FrmMain.cbAcLoadKwCtrlOutput)
        CommonSettings(0, 105) = fnGetComboBoxValue(FrmMain.cbFloatReturnInput)
        CommonSettings(0, 106) = fnGetComboBoxValue(FrmMain.cbGeneratorFaultInput)
        CommonSettings(0, 107) = fnGetComboBoxValue(FrmMain.cbGeneratorLowFuelInput)
        CommonSettings(0, 108) = fnGetComboBoxValue(FrmMain.cbGeneratorNoFuelInput)
        CommonSettings(0, 109) = fnGetComboBoxValue(FrmMain.cbGeneratorAvailableInput)
        CommonSettings(0, 110) = fnGetComboBoxValue(FrmMain.cbDigitalControlState)
        CommonSettings(0, 111) = fnGetComboBoxValue(FrmMain.cbDigitalControlInput)
        CommonSettings(0, 112) = fnGetComboBoxValue(FrmMain.cbAcInputPowerLevelInput)
        CommonSettings(0, 113) = fnGetNumericalValue(FrmMain.nudStatOfChargeShutdownSoC)
        CommonSettings(0, 114) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlAssertLevel)
        CommonSettings(0, 115) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlDeassertLevel)
        CommonSettings(0, 116) = fnGetComboBoxValue(FrmMain.cbAnalogControlInput)
        CommonSettings(0, 117) = fnGetNumericalValue(FrmMain.nudMidPointRange)
        CommonSettings(0, 118) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxCurrent)
        CommonSettings(0, 119) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxVoltage)
        ' This column is addressed through BatteryVolts120 instead of a literal. Rows 1 to 3 use
        ' the same name below, so all four rows write the same column whatever its value is.
        CommonSettings(0, BatteryVolts120) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxCurrent)
        CommonSettings(0, 121) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxVoltage)
        CommonSettings(0, 122) = fnGetComboBoxValue(FrmMain.cbACInputLockout)
        CommonSettings(0, 123) = fnGetTimeValue(FrmMain.dtpACInputStartTime)
        CommonSettings(0, 124) = fnGetTimeValue(FrmMain.dtpACInputStopTime)
        CommonSettings(0, 125) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule1)
        ' Inverter lockout schedule 1 is split across the table: combo box at 125, day at 174, and
        ' times at 126 and 127. Schedules 2 to 4 take the consecutive runs 175-178, 179-182 and
        ' 183-186.
        CommonSettings(0, 174) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule1Day)
        CommonSettings(0, 126) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule1StartTime)
        CommonSettings(0, 127) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule1StopTime)
        CommonSettings(0, 175) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule2)
        CommonSettings(0, 176) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule2Day)
        CommonSettings(0, 177) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule2StartTime)
        CommonSettings(0, 178) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule2StopTime)
        CommonSettings(0, 179) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule3)
        CommonSettings(0, 180) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule3Day)
        CommonSettings(0, 181) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule3StartTime)
        CommonSettings(0, 182) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule3StopTime)
        CommonSettings(0, 183) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule4)
        CommonSettings(0, 184) = fnGetComboBoxValue(FrmMain.cbInverterLockOutSchedule4Day)
        CommonSettings(0, 185) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule4StartTime)
        CommonSettings(0, 186) = fnGetTimeValue(FrmMain.dtpInverterLockoutSchedule4StopTime)
        CommonSettings(0, 128) = fnGetComboBoxValue(FrmMain.cbSystemFaultRecovery)
        CommonSettings(0, 129) = fnGetComboBoxValue(FrmMain.cbNominalFrequency)
        CommonSettings(0, 130) = fnGetComboBoxValue(FrmMain.cbStateOfChargeShutdown)
        CommonSettings(0, 131) = fnGetNumericalValue(FrmMain.nudAcLoadHoldOn)
        CommonSettings(0, 132) = fnGetComboBoxValue(FrmMain.cbExternalContactorCT)
        CommonSettings(0, 133) = fnGetCTRatioValue(FrmMain.nudExternalCTRatio)
        CommonSettings(0, 134) = fnGetComboBoxValue(FrmMain.cbPort1Baudrate)
        CommonSettings(0, 136) = fnGetComboBoxValue(FrmMain.cbHighBatteryAlert)
        CommonSettings(0, 137) = fnGetComboBoxValue(FrmMain.cbRemoteAcInputContactor)
        CommonSettings(0, 138) = fnGetNumericalValue(FrmMain.nudGeneratorCoolDown)
        CommonSettings(0, 139) = fnGetNumericalValue(FrmMain.nudGeneratorWarmUp)
        ' Port 2 baud rate (140) and DTR/DCD (56) are replaced per row at the end. Port 1's baud
        ' rate (134) and DTR/DCD (69) keep row 0's value in all four rows.
        CommonSettings(0, 140) = fnGetComboBoxValue(FrmMain.cbPort2Baudrate)
        CommonSettings(0, 141) = fnGetComboBoxValue(FrmMain.cbFloatReturnInputEdge)
        CommonSettings(0, 142) = fnGetComboBoxValue(FrmMain.cbLowBattShdwnOverrride)
        CommonSettings(0, 144) = fnGetComboBoxValue(FrmMain.cbSoCRenewPrefferedPeriod)
        CommonSettings(0, 145) = fnGetTimeValue(FrmMain.dtpSoCRenewPrefferedPeriodStartTime)
        CommonSettings(0, 146) = fnGetTimeValue(FrmMain.dtpSoCRenewPrefferedPeriodStopTime)
        CommonSettings(0, 147) = fnGetNumericalValue(FrmMain.nudSoCRenewPrefferedPeriodStartSoC)
        CommonSettings(0, 148) = fnGetNumericalValue(FrmMain.nudSoCRenewPrefferedPeriodStopSoC)
        CommonSettings(0, 149) = fnGetComboBoxValue(FrmMain.cbLowSoCToStartGen)
        CommonSettings(0, 150) = fnGetNumericalValue(FrmMain.nudLowSoCToStartGenStartSoC)
        CommonSettings(0, 151) = fnGetNumericalValue(FrmMain.nudLowSoCToStartGenStopSoC)
        CommonSettings(0, 152) = fnGetComboBoxValue(FrmMain.cbGenLockOut)
        CommonSettings(0, 153) = fnGetTimeValue(FrmMain.dtpGenLockOutStartTime)
        CommonSettings(0, 154) = fnGetTimeValue(FrmMain.dtpGenLockOutStopTime)
        ' The day and the month of the same date picker go to separate slots, 155 and 156. No year
        ' is stored.
        CommonSettings(0, 155) = fnGetDayFromDayMonthDTPWBC(FrmMain.dtpYearToDateRollOverDate)
        CommonSettings(0, 156) = fnGetMonthFromDayMonthDTPWBC(FrmMain.dtpYearToDateRollOverDate)
        CommonSettings(0, 158) = fnGetNumericalValue(FrmMain.nudMaxPeakACVoltage)
        CommonSettings(0, 159) = fnGetComboBoxValue(FrmMain.cbOveridePartialSoCStop)
        ' Charge-stage inputs and their edges (189 to 196) are written only for row 0, and rows 1
        ' to 3 inherit them through the copy. The charge-stage outputs 187 and 188 just below are
        ' replaced per row later.
        CommonSettings(0, 189) = fnGetComboBoxValue(FrmMain.cbInitialInput)
        CommonSettings(0, 190) = fnGetComboBoxValue(FrmMain.cbInitialInputEdge)
        CommonSettings(0, 191) = fnGetComboBoxValue(FrmMain.cbBulkInput)
        CommonSettings(0, 192) = fnGetComboBoxValue(FrmMain.cbBulkInputEdge)
        CommonSettings(0, 193) = fnGetComboBoxValue(FrmMain.cbAbsorbInput)
        CommonSettings(0, 194) = fnGetComboBoxValue(FrmMain.cbAbsorbInputEdge)
        CommonSettings(0, 195) = fnGetComboBoxValue(FrmMain.cbEqualiseInput)
        CommonSettings(0, 196) = fnGetComboBoxValue(FrmMain.cbEqualiseInputEdge)
        CommonSettings(0, 187) = fnGetComboBoxValue(FrmMain.cbInitialOutput)
        CommonSettings(0, 188) = fnGetComboBoxValue(FrmMain.cbBulkOutput)
        ' Each input keeps its edge setting in a separate slot. The pairs are: generator fault
        ' input 106/160, low fuel 107/161, no fuel 108/162, generator available 109/163, digital
        ' control 111/164, AC power level 112/165, low battery override 142/166, remote start
        ' 168/169, float return 105/141 and charger lockout 198/199. Row 1 forces several of these
        ' inputs to "None" but leaves their edge slots as copied.
        CommonSettings(0, 160) = fnGetComboBoxValue(FrmMain.cbGeneratorFaultInputEdge)
        CommonSettings(0, 161) = fnGetComboBoxValue(FrmMain.cbGeneratorLowFuelInputEdge)
        CommonSettings(0, 162) = fnGetComboBoxValue(FrmMain.cbGeneratorNoFuelInputEdge)
        CommonSettings(0, 163) = fnGetComboBoxValue(FrmMain.cbGeneratorAvailableInputEdge)
        CommonSettings(0, 164) = fnGetComboBoxValue(FrmMain.cbDigitalControlInputEdge)
        CommonSettings(0, 165) = fnGetComboBoxValue(FrmMain.cbAcInputPowerLevelInputEdge)
        CommonSettings(0, 166) = fnGetComboBoxValue(FrmMain.cbLowBattShdwnOverrrideEdge)
        CommonSettings(0, 167) = fnGetNumericalValue(FrmMain.nudGeneratorWaitExternalACTime)
        CommonSettings(0, 168) = fnGetComboBoxValue(FrmMain.cbGeneratorRemoteStart)
        CommonSettings(0, 169) = fnGetComboBoxValue(FrmMain.cbGeneratorRemoteStartEdge)
        CommonSettings(0, 170) = fnGetComboBoxValue(FrmMain.cb5MinAveBatteryPowerToStartGen)
        CommonSettings(0, 171) = fnGetComboBoxValue(FrmMain.cb15MinAveBatteryPowerToStartGen)
        CommonSettings(0, 197) = fnGetNumericalValue(FrmMain.nudPreSynchGeneratorWarmUp)
        CommonSettings(0, 198) = fnGetComboBoxValue(FrmMain.cbChargerLockoutInput)
        CommonSettings(0, 199) = fnGetComboBoxValue(FrmMain.cbChargerLockoutInputEdge)
        CommonSettings(0, 200) = fnGetComboBoxValue(FrmMain.cbKacoFallback)
        CommonSettings(0, 201) = fnGetComboBoxValue(FrmMain.cbBatterylessMode)
        CommonSettings(0, 202) = fnGetInputPowerSettingValue(FrmMain.nudIslandingPowerLimit, FrmMain.cbIslandingPowerLimitUnits, 0, False)
        CommonSettings(0, 203) = fnGetComboBoxValue(FrmMain.cbAcSourceInToleranceOutput)
        CommonSettings(0, 204) = fnGetComboBoxValue(FrmMain.cbZeroPercentAcCoupledOutput)
        CommonSettings(0, 205) = fnGetComboBoxValue(FrmMain.cbAdvancedMultiPhaseStructure)
        ' Row 0 takes slot 206 from the _L1 control, while most row-0 slots come from an
        ' unsuffixed control. Rows 1 to 3 fill the same slot from _L2 to _L4.
        CommonSettings(0, 206) = fnGetComboBoxValue(FrmMain.cbAdvancedMultiPhasePhase_L1)
        ' Row 0 reads the port 1 accessory input from the form. Rows 1 to 3 get the fixed
        ' "External (DB9)" choice instead.
        CommonSettings(0, 135) = fnGetComboBoxValue(FrmMain.cbPort1AccInput)
        CommonSettings(0, 207) = fnGetComboBoxValue(FrmMain.cbAdvancedMultiPhaseThreePhaseACSourceBalanced)
        ' The slot stores the worker count minus one; for example, 3 workers are stored as 2. The
        ' subtraction happens after the helper returns, so the table always holds one less than
        ' the control shows.
        CommonSettings(0, 208) = fnGetNumericalValue(FrmMain.nudAdvancedMultiphaseNumberOfWorkers) - 1
        CommonSettings(0, 209) = fnGetNumericalValue(FrmMain.nudExternalContactorPullInTime)
        CommonSettings(0, 210) = fnGetNumericalValue(FrmMain.nudExternalContactorReleaseTime)

        ' One control yields two slots. Element 0 of the returned array goes to 55 (5-minute) or
        ' 57 (15-minute), and element 1 goes to 211 or 212. The helper must return at least two
        ' elements, or the read of index 1 throws IndexOutOfRangeException. These slots only have
        ' to be set before row 0 is copied.
        AverageBatteryToStartGeneratorSettingValue5Min = fnGetAverageBatteryToStartGeneratorSettingValue(FrmMain.nud5MinuteAverageBatteryToStartGenerator)
        AverageBatteryToStartGeneratorSettingValue15Min = fnGetAverageBatteryToStartGeneratorSettingValue(FrmMain.nud15MinuteAverageBatteryToStartGenerator)
        CommonSettings(0, 55) = AverageBatteryToStartGeneratorSettingValue5Min(0)
        CommonSettings(0, 57) = AverageBatteryToStartGeneratorSettingValue15Min(0)
        CommonSettings(0, 211) = AverageBatteryToStartGeneratorSettingValue5Min(1)
        CommonSettings(0, 212) = AverageBatteryToStartGeneratorSettingValue15Min(1)
        ' Slot 214 holds row 0's Modbus address. Rows 1 to 3 derive theirs from this same control
        ' at the very end instead of reading their own controls.
        CommonSettings(0, 213) = fnGetComboBoxValue(FrmMain.cbModbusRtuPort)
        CommonSettings(0, 214) = fnGetNumericalValue(FrmMain.nudModbusRtuAddress)

        'Pre set the advanced scaling to a known state
        Insert1DimConfigArrayInto2DimConfigArray(fnLoadSettingsToArray_Common, 1, Get1DimConfigArrayFrom2DimConfigArray(fnLoadSettingsToArray_Common, 0))
        ' These overrides look up fixed item text with GetComboBoxTextValue instead of reading a
        ' control, so rows 1 to 3 get these choices whatever the form shows. They must run before
        ' rows 2 and 3 are copied from row 1, or those rows would keep row 0's values in these
        ' slots.
        CommonSettings(1, 130) = GetComboBoxTextValue("Disabled") 'cbStateOfChargeShutdown
        CommonSettings(1, 111) = GetComboBoxTextValue("None") 'cbDigitalControlInput

        CommonSettings(1, 97) = GetComboBoxTextValue("None") 'cbDigitalControlOutput
        CommonSettings(1, 168) = GetComboBoxTextValue("None") 'cbGeneratorRemoteStart

        CommonSettings(1, 109) = GetComboBoxTextValue("None") 'cbGeneratorAvailableInput
        CommonSettings(1, 107) = GetComboBoxTextValue("None") 'cbGeneratorLowFuelInput
        CommonSettings(1, 108) = GetComboBoxTextValue("None") 'cbGeneratorNoFuelInput
        CommonSettings(1, 106) = GetComboBoxTextValue("None") 'cbGeneratorFaultInput
        CommonSettings(1, 70) = GetComboBoxTextValue("None") 'cbGeneratorRunOutput
        CommonSettings(1, 71) = GetComboBoxTextValue("None") 'cbGeneratorStartOutput
        CommonSettings(1, 100) = GetComboBoxTextValue("None") 'cbAlarmOutput
        CommonSettings(1, 135) = GetComboBoxTextValue("External (DB9)") 'cbPort1AccInput

        ' Rows 2 and 3 are copied from row 1, not row 0, so they inherit the forced values above.
        ' No row is copied after this point, so every per-row assignment below survives. Moving
        ' any of them above these copies would let the copy overwrite it.
        Insert1DimConfigArrayInto2DimConfigArray(fnLoadSettingsToArray_Common, 2, Get1DimConfigArrayFrom2DimConfigArray(fnLoadSettingsToArray_Common, 1))
        Insert1DimConfigArrayInto2DimConfigArray(fnLoadSettingsToArray_Common, 3, Get1DimConfigArrayFrom2DimConfigArray(fnLoadSettingsToArray_Common, 1))


        ' From here on, each setting is read from three suffixed controls into the same column of
        ' rows 1, 2 and 3. Any slot not listed below keeps the value row 1 had when it was copied.
        CommonSettings(1, 206) = fnGetComboBoxValue(FrmMain.cbAdvancedMultiPhasePhase_L2)
        CommonSettings(2, 206) = fnGetComboBoxValue(FrmMain.cbAdvancedMultiPhasePhase_L3)
        CommonSettings(3, 206) = fnGetComboBoxValue(FrmMain.cbAdvancedMultiPhasePhase_L4)

        CommonSettings(1, 200) = fnGetComboBoxValue(FrmMain.cbKacoFallback_L2)
        CommonSettings(2, 200) = fnGetComboBoxValue(FrmMain.cbKacoFallback_L3)
        CommonSettings(3, 200) = fnGetComboBoxValue(FrmMain.cbKacoFallback_L4)


        CommonSettings(1, 140) = fnGetComboBoxValue(FrmMain.cbPort2Baudrate_L2)
        CommonSettings(2, 140) = fnGetComboBoxValue(FrmMain.cbPort2Baudrate_L3)
        CommonSettings(3, 140) = fnGetComboBoxValue(FrmMain.cbPort2Baudrate_L4)

        CommonSettings(1, 56) = fnGetComboBoxValue(FrmMain.cbPort2DTRDCD_L2)
        CommonSettings(2, 56) = fnGetComboBoxValue(FrmMain.cbPort2DTRDCD_L3)
        CommonSettings(3, 56) = fnGetComboBoxValue(FrmMain.cbPort2DTRDCD_L4)

        CommonSettings(1, 116) = fnGetComboBoxValue(FrmMain.cbAnalogControlInput_L2)
        CommonSettings(2, 116) = fnGetComboBoxValue(FrmMain.cbAnalogControlInput_L3)
        CommonSettings(3, 116) = fnGetComboBoxValue(FrmMain.cbAnalogControlInput_L4)

        ' Each per-row line uses the same conversion helper as the row-0 line for that slot, so a
        ' column keeps one encoding in every row. A new per-row setting should follow the same
        ' rule.
        CommonSettings(1, 114) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlAssertLevel_L2)
        CommonSettings(2, 114) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlAssertLevel_L3)
        CommonSettings(3, 114) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlAssertLevel_L4)

        CommonSettings(1, 115) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlDeassertLevel_L2)
        CommonSettings(2, 115) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlDeassertLevel_L3)
        CommonSettings(3, 115) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAnalogControlDeassertLevel_L4)

        CommonSettings(1, 98) = fnGetComboBoxValue(FrmMain.cbAnalogControlOutput_L2)
        CommonSettings(2, 98) = fnGetComboBoxValue(FrmMain.cbAnalogControlOutput_L3)
        CommonSettings(3, 98) = fnGetComboBoxValue(FrmMain.cbAnalogControlOutput_L4)

        CommonSettings(1, 101) = fnGetNumericalValue(FrmMain.nudAcLoadKwhCtrlAssertThreshold_L2)
        CommonSettings(2, 101) = fnGetNumericalValue(FrmMain.nudAcLoadKwhCtrlAssertThreshold_L3)
        CommonSettings(3, 101) = fnGetNumericalValue(FrmMain.nudAcLoadKwhCtrlAssertThreshold_L4)

        CommonSettings(1, 102) = fnGetComboBoxValue(FrmMain.cbAcLoadKwhCtrlOutput_L2)
        CommonSettings(2, 102) = fnGetComboBoxValue(FrmMain.cbAcLoadKwhCtrlOutput_L3)
        CommonSettings(3, 102) = fnGetComboBoxValue(FrmMain.cbAcLoadKwhCtrlOutput_L4)

        CommonSettings(1, 103) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAcLoadKwCtrlAssertThreshold_L2)
        CommonSettings(2, 103) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAcLoadKwCtrlAssertThreshold_L3)
        CommonSettings(3, 103) = fnGetNumericalValueWhichIsStoredInDeciUnits(FrmMain.nudAcLoadKwCtrlAssertThreshold_L4)

        CommonSettings(1, 104) = fnGetComboBoxValue(FrmMain.cbAcLoadKwCtrlOutput_L2)
        CommonSettings(2, 104) = fnGetComboBoxValue(FrmMain.cbAcLoadKwCtrlOutput_L3)
        CommonSettings(3, 104) = fnGetComboBoxValue(FrmMain.cbAcLoadKwCtrlOutput_L4)

        CommonSettings(1, 204) = fnGetComboBoxValue(FrmMain.cbZeroPercentAcCoupledOutput_L2)
        CommonSettings(2, 204) = fnGetComboBoxValue(FrmMain.cbZeroPercentAcCoupledOutput_L3)
        CommonSettings(3, 204) = fnGetComboBoxValue(FrmMain.cbZeroPercentAcCoupledOutput_L4)

        CommonSettings(1, 137) = fnGetComboBoxValue(FrmMain.cbRemoteAcInputContactor_L2)
        CommonSettings(2, 137) = fnGetComboBoxValue(FrmMain.cbRemoteAcInputContactor_L3)
        CommonSettings(3, 137) = fnGetComboBoxValue(FrmMain.cbRemoteAcInputContactor_L4)

        CommonSettings(1, 203) = fnGetComboBoxValue(FrmMain.cbAcSourceInToleranceOutput_L2)
        CommonSettings(2, 203) = fnGetComboBoxValue(FrmMain.cbAcSourceInToleranceOutput_L3)
        CommonSettings(3, 203) = fnGetComboBoxValue(FrmMain.cbAcSourceInToleranceOutput_L4)

        CommonSettings(1, 136) = fnGetComboBoxValue(FrmMain.cbHighBatteryAlert_L2)
        CommonSettings(2, 136) = fnGetComboBoxValue(FrmMain.cbHighBatteryAlert_L3)
        CommonSettings(3, 136) = fnGetComboBoxValue(FrmMain.cbHighBatteryAlert_L4)

        CommonSettings(1, 94) = fnGetComboBoxValue(FrmMain.cbSoCOutput_L2)
        CommonSettings(2, 94) = fnGetComboBoxValue(FrmMain.cbSoCOutput_L3)
        CommonSettings(3, 94) = fnGetComboBoxValue(FrmMain.cbSoCOutput_L4)

        CommonSettings(1, 95) = fnGetNumericalValue(FrmMain.nudSocAssertLevel_L2)
        CommonSettings(2, 95) = fnGetNumericalValue(FrmMain.nudSocAssertLevel_L3)
        CommonSettings(3, 95) = fnGetNumericalValue(FrmMain.nudSocAssertLevel_L4)

        CommonSettings(1, 96) = fnGetNumericalValue(FrmMain.nudSocDeassertLevel_L2)
        CommonSettings(2, 96) = fnGetNumericalValue(FrmMain.nudSocDeassertLevel_L3)
        CommonSettings(3, 96) = fnGetNumericalValue(FrmMain.nudSocDeassertLevel_L4)

        CommonSettings(1, 91) = fnGetComboBoxValue(FrmMain.cbBatteryVoltageOutput_L2)
        CommonSettings(2, 91) = fnGetComboBoxValue(FrmMain.cbBatteryVoltageOutput_L3)
        CommonSettings(3, 91) = fnGetComboBoxValue(FrmMain.cbBatteryVoltageOutput_L4)

        ' The per-row battery voltage levels go through the same DC volt helper as row 0's slots
        ' 92 and 93.
        CommonSettings(1, 92) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageAssertLevel_L2)
        CommonSettings(2, 92) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageAssertLevel_L3)
        CommonSettings(3, 92) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageAssertLevel_L4)

        CommonSettings(1, 93) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageDeassertLevel_L2)
        CommonSettings(2, 93) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageDeassertLevel_L3)
        CommonSettings(3, 93) = fnGetDCVoltNumericalValue(FrmMain.nudBatteryVoltageDeassertLevel_L4)

        CommonSettings(1, 187) = fnGetComboBoxValue(FrmMain.cbInitialOutput_L2)
        CommonSettings(2, 187) = fnGetComboBoxValue(FrmMain.cbInitialOutput_L3)
        CommonSettings(3, 187) = fnGetComboBoxValue(FrmMain.cbInitialOutput_L4)

        CommonSettings(1, 188) = fnGetComboBoxValue(FrmMain.cbBulkOutput_L2)
        CommonSettings(2, 188) = fnGetComboBoxValue(FrmMain.cbBulkOutput_L3)
        CommonSettings(3, 188) = fnGetComboBoxValue(FrmMain.cbBulkOutput_L4)

        CommonSettings(1, 72) = fnGetComboBoxValue(FrmMain.cbAbsorbOutput_L2)
        CommonSettings(2, 72) = fnGetComboBoxValue(FrmMain.cbAbsorbOutput_L3)
        CommonSettings(3, 72) = fnGetComboBoxValue(FrmMain.cbAbsorbOutput_L4)

        CommonSettings(1, 73) = fnGetComboBoxValue(FrmMain.cbFloatOutput_L2)
        CommonSettings(2, 73) = fnGetComboBoxValue(FrmMain.cbFloatOutput_L3)
        CommonSettings(3, 73) = fnGetComboBoxValue(FrmMain.cbFloatOutput_L4)

        CommonSettings(1, 173) = fnGetComboBoxValue(FrmMain.cbEqualiseOutput_L2) 'cbEqualiseOutput
        CommonSettings(2, 173) = fnGetComboBoxValue(FrmMain.cbEqualiseOutput_L3)
        CommonSettings(3, 173) = fnGetComboBoxValue(FrmMain.cbEqualiseOutput_L4)

        ' Unlike the blocks above, which go slot by slot across rows, the timed assert settings
        ' are filled row by row. The 17 slots from 74 to 90 are filled for row 1 here, then for
        ' rows 2 and 3 in the next two runs.
        CommonSettings(1, 74) = fnGetComboBoxValue(FrmMain.cbTimedAssertOutput_L2)
        CommonSettings(1, 75) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1_L2)
        CommonSettings(1, 76) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1Day_L2)
        CommonSettings(1, 77) = fnGetTimeValue(FrmMain.dtpTimeSchedule1AssertTime_L2)
        CommonSettings(1, 78) = fnGetTimeValue(FrmMain.dtpTimeSchedule1DeassertTime_L2)
        CommonSettings(1, 79) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2_L2)
        CommonSettings(1, 80) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2Day_L2)
        CommonSettings(1, 81) = fnGetTimeValue(FrmMain.dtpTimeSchedule2AssertTime_L2)
        CommonSettings(1, 82) = fnGetTimeValue(FrmMain.dtpTimeSchedule2DeassertTime_L2)
        CommonSettings(1, 83) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3_L2)
        CommonSettings(1, 84) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3Day_L2)
        CommonSettings(1, 85) = fnGetTimeValue(FrmMain.dtpTimeSchedule3AssertTime_L2)
        CommonSettings(1, 86) = fnGetTimeValue(FrmMain.dtpTimeSchedule3DeassertTime_L2)
        CommonSettings(1, 87) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4_L2)
        CommonSettings(1, 88) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4Day_L2)
        CommonSettings(1, 89) = fnGetTimeValue(FrmMain.dtpTimeSchedule4AssertTime_L2)
        CommonSettings(1, 90) = fnGetTimeValue(FrmMain.dtpTimeSchedule4DeassertTime_L2)

        ' The same 17 slots are filled for row 2 from the _L3 controls, in the same order as the
        ' row 1 run.
        CommonSettings(2, 74) = fnGetComboBoxValue(FrmMain.cbTimedAssertOutput_L3)
        CommonSettings(2, 75) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1_L3)
        CommonSettings(2, 76) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1Day_L3)
        CommonSettings(2, 77) = fnGetTimeValue(FrmMain.dtpTimeSchedule1AssertTime_L3)
        CommonSettings(2, 78) = fnGetTimeValue(FrmMain.dtpTimeSchedule1DeassertTime_L3)
        CommonSettings(2, 79) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2_L3)
        CommonSettings(2, 80) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2Day_L3)
        CommonSettings(2, 81) = fnGetTimeValue(FrmMain.dtpTimeSchedule2AssertTime_L3)
        CommonSettings(2, 82) = fnGetTimeValue(FrmMain.dtpTimeSchedule2DeassertTime_L3)
        CommonSettings(2, 83) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3_L3)
        CommonSettings(2, 84) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3Day_L3)
        CommonSettings(2, 85) = fnGetTimeValue(FrmMain.dtpTimeSchedule3AssertTime_L3)
        CommonSettings(2, 86) = fnGetTimeValue(FrmMain.dtpTimeSchedule3DeassertTime_L3)
        CommonSettings(2, 87) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4_L3)
        CommonSettings(2, 88) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4Day_L3)
        CommonSettings(2, 89) = fnGetTimeValue(FrmMain.dtpTimeSchedule4AssertTime_L3)
        CommonSettings(2, 90) = fnGetTimeValue(FrmMain.dtpTimeSchedule4DeassertTime_L3)

        ' The same 17 slots are filled for row 3 from the _L4 controls, completing the timed
        ' assert schedules for every row.
        CommonSettings(3, 74) = fnGetComboBoxValue(FrmMain.cbTimedAssertOutput_L4)
        CommonSettings(3, 75) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1_L4)
        CommonSettings(3, 76) = fnGetComboBoxValue(FrmMain.cbTimeSchedule1Day_L4)
        CommonSettings(3, 77) = fnGetTimeValue(FrmMain.dtpTimeSchedule1AssertTime_L4)
        CommonSettings(3, 78) = fnGetTimeValue(FrmMain.dtpTimeSchedule1DeassertTime_L4)
        CommonSettings(3, 79) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2_L4)
        CommonSettings(3, 80) = fnGetComboBoxValue(FrmMain.cbTimeSchedule2Day_L4)
        CommonSettings(3, 81) = fnGetTimeValue(FrmMain.dtpTimeSchedule2AssertTime_L4)
        CommonSettings(3, 82) = fnGetTimeValue(FrmMain.dtpTimeSchedule2DeassertTime_L4)
        CommonSettings(3, 83) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3_L4)
        CommonSettings(3, 84) = fnGetComboBoxValue(FrmMain.cbTimeSchedule3Day_L4)
        CommonSettings(3, 85) = fnGetTimeValue(FrmMain.dtpTimeSchedule3AssertTime_L4)
        CommonSettings(3, 86) = fnGetTimeValue(FrmMain.dtpTimeSchedule3DeassertTime_L4)
        CommonSettings(3, 87) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4_L4)
        CommonSettings(3, 88) = fnGetComboBoxValue(FrmMain.cbTimeSchedule4Day_L4)
        CommonSettings(3, 89) = fnGetTimeValue(FrmMain.dtpTimeSchedule4AssertTime_L4)
        CommonSettings(3, 90) = fnGetTimeValue(FrmMain.dtpTimeSchedule4DeassertTime_L4)

        ' The shunt scaling slots 118, 119, BatteryVolts120 and 121 are replaced per row with the
        ' same plain numeric reader used for row 0.
        CommonSettings(1, 118) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxCurrent_L2)
        CommonSettings(2, 118) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxCurrent_L3)
        CommonSettings(3, 118) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxCurrent_L4)

        CommonSettings(1, 119) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxVoltage_L2)
        CommonSettings(2, 119) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxVoltage_L3)
        CommonSettings(3, 119) = fnGetNumericalValue(FrmMain.nudScalingShunt1MaxVoltage_L4)

        CommonSettings(1, BatteryVolts120) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxCurrent_L2)
        CommonSettings(2, BatteryVolts120) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxCurrent_L3)
        CommonSettings(3, BatteryVolts120) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxCurrent_L4)

        CommonSettings(1, 121) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxVoltage_L2)
        CommonSettings(2, 121) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxVoltage_L3)
        CommonSettings(3, 121) = fnGetNumericalValue(FrmMain.nudScalingShunt2MaxVoltage_L4)

        ' These addresses are derived, not read per row: row r gets the base address plus r. With
        ' the control set to 10, rows 0 to 3 hold 10, 11, 12 and 13.
        CommonSettings(1, 214) = fnGetNumericalValue(FrmMain.nudModbusRtuAddress) + 1
        CommonSettings(2, 214) = fnGetNumericalValue(FrmMain.nudModbusRtuAddress) + 2
        CommonSettings(3, 214) = fnGetNumericalValue(FrmMain.nudModbusRtuAddress) + 3

    End Function
End Module
