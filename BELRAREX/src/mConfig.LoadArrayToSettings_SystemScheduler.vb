Partial Module mConfig

    ''' <summary>
    ''' Fills the System Scheduler controls on the main form from a table of raw 16-bit words. Row 0
    ''' holds eight 23-column schedule blocks (columns 0 to 183), then one charge-override word per
    ''' schedule (columns 184 to 191). Rows 1 to 3 are read only for the extra digital outputs, at
    ''' offset 17 of each block. The array is only read here, never written.
    ''' </summary>
    Public Sub subLoadArrayToSettings_SystemScheduler(ByRef ArrayOfSystemSchedulerValues(,) As UShort, _
                                                      ByVal HighLightChanges As Boolean, _
                                                      ByVal InvModel As String, _
                                                      ByVal ArraySource As enConfigSource)

        ' The local reference is assigned once and then used by every With block below, so each
        ' helper call and each DoChangeHighLighting call in this method works on one form
        ' instance. Three values pick the branches: InverterConfigurationSettingsVersionNumber,
        ' MultiPhase_L2InUse and the ArraySource argument. The version is not a parameter and is
        ' not read from the array, so it has to describe the table passed in. With a mismatched
        ' version, the columns are read with the wrong layout.
        Dim fMain As fclsMain
        ' This is called on every load, before any version test. It therefore runs even when every
        ' block below only clears highlighting.
        InhibitNewFunctionsInSystemScheduler()
        ' This uses the form's default instance, so the controls updated are those of the main
        ' form the user already sees.
        fMain = fclsMain

        'Schedule 1
        If InverterConfigurationSettingsVersionNumber >= 22 Then
            ' From settings version 22 the table carries all eight schedule blocks. Block n starts
            ' at column 23 × (n − 1). Offsets 0 to 18 and 21 feed the controls below, and offsets
            ' 19 and 20 hold the packed start and stop dates. Offset 22 of each block is never
            ' read. Below version 22 nothing is written to these controls.
            With fMain
                ' The date word is split into two bytes, with the low byte passed first and the
                ' high byte second. For example, &H0C1F gives 31 (&H1F) and 12 (&H0C). The mask
                ' leaves only bits 8 to 15 set, so the division by &H100 always yields a whole
                ' number from 0 to 255, even though "/" divides in floating point.
                subUpdateDayMonthSetting(.dtpSystemSchedule1StartDate, ArrayOfSystemSchedulerValues(0, 19) And &HFF, (ArrayOfSystemSchedulerValues(0, 19) And &HFF00) / &H100, HighLightChanges)
                ' The stop date uses the same byte packing, at offset 20 of the block.
                subUpdateDayMonthSetting(.dtpSystemSchedule1StopDate, ArrayOfSystemSchedulerValues(0, 20) And &HFF, (ArrayOfSystemSchedulerValues(0, 20) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 1 has base 0, so its columns equal the block offsets directly.
                subUpdateLogicalSetting(.cbSystemSchedule1Enable, ArrayOfSystemSchedulerValues(0, 0), HighLightChanges)
                ' Offset 1 is the only field of a block handed to the schedule helper.
                ' HighLightChanges goes unchanged to every helper in this method, so one load
                ' either highlights on all the controls it fills or on none of them.
                subUpdateScheduleSetting(.cbSystemSchedule1Day, ArrayOfSystemSchedulerValues(0, 1), HighLightChanges)
                ' Start and stop times go through as raw words. Any conversion to a time of day
                ' happens inside the helper.
                subUpdateTimeSetting(.dtpSystemSchedule1StartTime, ArrayOfSystemSchedulerValues(0, 2), HighLightChanges)
                ' The two time words at offsets 2 and 3 are passed independently. This method does
                ' not compare them, so a stop time earlier than the start time reaches the
                ' controls as it stands.
                subUpdateTimeSetting(.dtpSystemSchedule1StopTime, ArrayOfSystemSchedulerValues(0, 3), HighLightChanges)
                ' One raw word drives both the number box and its units box. How it is split
                ' between the two is decided inside the helper, not here.
                subUpdateInputPowerSetting(.nudSystemSchedule1AcInputCapacity, .cbSystemSchedule1AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 4), HighLightChanges)
                ' Offsets 4 to 8 are five consecutive capacity words, each paired with its own
                ' number and units controls. Schedule n reads them at columns 23 × (n − 1) + 4 to
                ' 23 × (n − 1) + 8. For schedule 5 that is 92 + 4 to 92 + 8, so columns 96 to 100.
                subUpdateInputPowerSetting(.nudSystemSchedule1AcExportCapacity, .cbSystemSchedule1AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 5), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule1InvDcSupportCapacity, .cbSystemSchedule1InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 6), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule1InvDcChargeCapacity, .cbSystemSchedule1InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 7), HighLightChanges)
                ' Offset 8 is a separate word from offset 7, even though both feed charge capacity
                ' controls. A change to one in the table leaves the other's control as it was.
                subUpdateInputPowerSetting(.nudSystemSchedule1InvDcChargeCapacityViaSoC, .cbSystemSchedule1InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 8), HighLightChanges)
                ' Offsets 9 to 11 go to the deci-unit helper unchanged. Any scaling of the stored
                ' word is done there.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule1MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 9), HighLightChanges)
                ' Offsets 10 and 11 are two independent words. No order between the start and stop
                ' levels is checked here, and each helper call sees only its own word.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule1SoCStartCharging, ArrayOfSystemSchedulerValues(0, 10), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule1SoCStopCharging, ArrayOfSystemSchedulerValues(0, 11), HighLightChanges)
                ' The logical helper takes offsets 0, 12 and 18 of every block, so enable,
                ' inverter lockout and AC source disconnect are all converted from their words the
                ' same way.
                subUpdateLogicalSetting(.cbSystemSchedule1InverterLockout, ArrayOfSystemSchedulerValues(0, 12), HighLightChanges)
                ' The charger lockout helper serves two fields per block, offset 13 here and
                ' offset 21 at the end of the block, so both words are interpreted alike.
                subUpdateChargerLockoutSetting(.cbSystemSchedule1ChargerLockout, ArrayOfSystemSchedulerValues(0, 13), HighLightChanges)
                ' Offset 14 is the sixth word per block that goes through the input power helper,
                ' after offsets 4 to 8. Like them, it fills a number control and a units control.
                subUpdateInputPowerSetting(.nudSystemSchedule1ExportOnDemand, .cbSystemSchedule1ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 14), HighLightChanges)
                ' Offsets 15 and 16 form a pair, the input selection and its edge setting. Each
                ' has its own helper and its own word.
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule1DigitalInput, ArrayOfSystemSchedulerValues(0, 15), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule1DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 16), HighLightChanges)
                ' Offset 17 is also the column that the _L2, _L3 and _L4 outputs read from rows 1,
                ' 2 and 3 further down. Moving this field means moving those reads too.
                subUpdateOutputSelectionSetting(.cbSystemSchedule1DigitalOutput, ArrayOfSystemSchedulerValues(0, 17), HighLightChanges)
                ' Offset 18 is the last field before the two date words, which is why the next
                ' call jumps to offset 21.
                subUpdateLogicalSetting(.cbSystemSchedule1AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 18), HighLightChanges)
                ' Offset 21 lies after the two date words, so here it is column 21, not 19. The
                ' later blocks keep the same layout: columns 44, 67, 90, 113, 136, 159 and 182.
                subUpdateChargerLockoutSetting(.cbSystemSchedule1ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 21), HighLightChanges)

                'Schedule 2
                subUpdateDayMonthSetting(.dtpSystemSchedule2StartDate, ArrayOfSystemSchedulerValues(0, 42) And &HFF, (ArrayOfSystemSchedulerValues(0, 42) And &HFF00) / &H100, HighLightChanges)
                ' The stop date of schedule 2 splits the same way as schedule 1's. A word of
                ' &H0A14 would pass 20 (&H14) first and 10 (&H0A) second.
                subUpdateDayMonthSetting(.dtpSystemSchedule2StopDate, ArrayOfSystemSchedulerValues(0, 43) And &HFF, (ArrayOfSystemSchedulerValues(0, 43) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 2 has base 23 (1 × 23). Its dates are at columns 42 and 43 (23 + 19, 23
                ' + 20), and its charger lockout via SoC is at column 44 (23 + 21).
                subUpdateLogicalSetting(.cbSystemSchedule2Enable, ArrayOfSystemSchedulerValues(0, 23), HighLightChanges)
                ' From here to column 41, the columns are offsets 1 to 18 of block 2 in order,
                ' each 23 more than the schedule 1 column for the same control. For example, the
                ' day word moves from column 1 to column 24.
                subUpdateScheduleSetting(.cbSystemSchedule2Day, ArrayOfSystemSchedulerValues(0, 24), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule2StartTime, ArrayOfSystemSchedulerValues(0, 25), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule2StopTime, ArrayOfSystemSchedulerValues(0, 26), HighLightChanges)
                ' Columns 27 to 31 are the five capacity words of block 2, 23 + 4 to 23 + 8.
                subUpdateInputPowerSetting(.nudSystemSchedule2AcInputCapacity, .cbSystemSchedule2AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 27), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule2AcExportCapacity, .cbSystemSchedule2AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 28), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule2InvDcSupportCapacity, .cbSystemSchedule2InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 29), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule2InvDcChargeCapacity, .cbSystemSchedule2InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 30), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule2InvDcChargeCapacityViaSoC, .cbSystemSchedule2InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 31), HighLightChanges)
                ' Columns 32 to 34 are offsets 9 to 11 of block 2 and go to the deci-unit helper.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule2MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 32), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule2SoCStartCharging, ArrayOfSystemSchedulerValues(0, 33), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule2SoCStopCharging, ArrayOfSystemSchedulerValues(0, 34), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule2InverterLockout, ArrayOfSystemSchedulerValues(0, 35), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule2ChargerLockout, ArrayOfSystemSchedulerValues(0, 36), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule2ExportOnDemand, .cbSystemSchedule2ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 37), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule2DigitalInput, ArrayOfSystemSchedulerValues(0, 38), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule2DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 39), HighLightChanges)
                ' Column 40 is offset 17 of block 2. Rows 1, 2 and 3 at this same column feed
                ' schedule 2's _L2, _L3 and _L4 outputs further down.
                subUpdateOutputSelectionSetting(.cbSystemSchedule2DigitalOutput, ArrayOfSystemSchedulerValues(0, 40), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule2AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 41), HighLightChanges)
                ' Column 44 follows column 41 because columns 42 and 43 were already passed at the
                ' top of this block. Column 45, offset 22, is not read, and block 3 starts at 46.
                subUpdateChargerLockoutSetting(.cbSystemSchedule2ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 44), HighLightChanges)

                'Schedule 3
                subUpdateDayMonthSetting(.dtpSystemSchedule3StartDate, ArrayOfSystemSchedulerValues(0, 65) And &HFF, (ArrayOfSystemSchedulerValues(0, 65) And &HFF00) / &H100, HighLightChanges)
                ' Column 66 is 46 + 20. A word of &H0B1E here would pass 30 (&H1E) and 11 (&H0B)
                ' as the two bytes.
                subUpdateDayMonthSetting(.dtpSystemSchedule3StopDate, ArrayOfSystemSchedulerValues(0, 66) And &HFF, (ArrayOfSystemSchedulerValues(0, 66) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 3 has base 46 (2 × 23). Its dates are at columns 65 and 66, and its
                ' charger lockout via SoC is at column 67.
                subUpdateLogicalSetting(.cbSystemSchedule3Enable, ArrayOfSystemSchedulerValues(0, 46), HighLightChanges)
                ' Columns 47 to 64 carry offsets 1 to 18 of block 3 in order, each equal to the
                ' schedule 1 column plus 46.
                subUpdateScheduleSetting(.cbSystemSchedule3Day, ArrayOfSystemSchedulerValues(0, 47), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule3StartTime, ArrayOfSystemSchedulerValues(0, 48), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule3StopTime, ArrayOfSystemSchedulerValues(0, 49), HighLightChanges)
                ' Columns 50 to 54 are the capacity words, 46 + 4 to 46 + 8.
                subUpdateInputPowerSetting(.nudSystemSchedule3AcInputCapacity, .cbSystemSchedule3AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 50), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule3AcExportCapacity, .cbSystemSchedule3AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 51), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule3InvDcSupportCapacity, .cbSystemSchedule3InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 52), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule3InvDcChargeCapacity, .cbSystemSchedule3InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 53), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule3InvDcChargeCapacityViaSoC, .cbSystemSchedule3InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 54), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule3MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 55), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule3SoCStartCharging, ArrayOfSystemSchedulerValues(0, 56), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule3SoCStopCharging, ArrayOfSystemSchedulerValues(0, 57), HighLightChanges)
                ' Columns 58 and 59 are offsets 12 and 13, the inverter and charger lockouts of
                ' block 3.
                subUpdateLogicalSetting(.cbSystemSchedule3InverterLockout, ArrayOfSystemSchedulerValues(0, 58), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule3ChargerLockout, ArrayOfSystemSchedulerValues(0, 59), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule3ExportOnDemand, .cbSystemSchedule3ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 60), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule3DigitalInput, ArrayOfSystemSchedulerValues(0, 61), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule3DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 62), HighLightChanges)
                ' Column 63 is 46 + 17, the same column that rows 1 to 3 use for schedule 3's _L2,
                ' _L3 and _L4 outputs.
                subUpdateOutputSelectionSetting(.cbSystemSchedule3DigitalOutput, ArrayOfSystemSchedulerValues(0, 63), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule3AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 64), HighLightChanges)
                ' Column 67 is 46 + 21. Column 68, offset 22, is skipped, and block 4 starts at
                ' 69.
                subUpdateChargerLockoutSetting(.cbSystemSchedule3ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 67), HighLightChanges)

                'Schedule 4
                subUpdateDayMonthSetting(.dtpSystemSchedule4StartDate, ArrayOfSystemSchedulerValues(0, 88) And &HFF, (ArrayOfSystemSchedulerValues(0, 88) And &HFF00) / &H100, HighLightChanges)
                ' Column 89 is 69 + 20, the second date word of block 4, split into bytes like
                ' every other date word.
                subUpdateDayMonthSetting(.dtpSystemSchedule4StopDate, ArrayOfSystemSchedulerValues(0, 89) And &HFF, (ArrayOfSystemSchedulerValues(0, 89) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 4 has base 69 (3 × 23). Its dates are at columns 88 and 89, and its
                ' charger lockout via SoC is at column 90.
                subUpdateLogicalSetting(.cbSystemSchedule4Enable, ArrayOfSystemSchedulerValues(0, 69), HighLightChanges)
                ' Columns 70 to 87 are offsets 1 to 18 of block 4, each equal to the schedule 1
                ' column plus 69.
                subUpdateScheduleSetting(.cbSystemSchedule4Day, ArrayOfSystemSchedulerValues(0, 70), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule4StartTime, ArrayOfSystemSchedulerValues(0, 71), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule4StopTime, ArrayOfSystemSchedulerValues(0, 72), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule4AcInputCapacity, .cbSystemSchedule4AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 73), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule4AcExportCapacity, .cbSystemSchedule4AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 74), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule4InvDcSupportCapacity, .cbSystemSchedule4InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 75), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule4InvDcChargeCapacity, .cbSystemSchedule4InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 76), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule4InvDcChargeCapacityViaSoC, .cbSystemSchedule4InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 77), HighLightChanges)
                ' Columns 78 to 80 are offsets 9 to 11 of block 4, the three deci-unit words.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule4MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 78), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule4SoCStartCharging, ArrayOfSystemSchedulerValues(0, 79), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule4SoCStopCharging, ArrayOfSystemSchedulerValues(0, 80), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule4InverterLockout, ArrayOfSystemSchedulerValues(0, 81), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule4ChargerLockout, ArrayOfSystemSchedulerValues(0, 82), HighLightChanges)
                ' Column 83 is 69 + 14, the export-on-demand word of the block. It is followed by
                ' the input selection at column 84 and its edge at column 85.
                subUpdateInputPowerSetting(.nudSystemSchedule4ExportOnDemand, .cbSystemSchedule4ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 83), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule4DigitalInput, ArrayOfSystemSchedulerValues(0, 84), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule4DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 85), HighLightChanges)
                ' Column 86 is 69 + 17, the column that rows 1 to 3 also use for schedule 4's _L2,
                ' _L3 and _L4 outputs.
                subUpdateOutputSelectionSetting(.cbSystemSchedule4DigitalOutput, ArrayOfSystemSchedulerValues(0, 86), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule4AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 87), HighLightChanges)
                ' Column 90 is 69 + 21. Column 91 is skipped, and block 5 begins at 92.
                subUpdateChargerLockoutSetting(.cbSystemSchedule4ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 90), HighLightChanges)

                'Schedule 5
                subUpdateDayMonthSetting(.dtpSystemSchedule5StartDate, ArrayOfSystemSchedulerValues(0, 111) And &HFF, (ArrayOfSystemSchedulerValues(0, 111) And &HFF00) / &H100, HighLightChanges)
                subUpdateDayMonthSetting(.dtpSystemSchedule5StopDate, ArrayOfSystemSchedulerValues(0, 112) And &HFF, (ArrayOfSystemSchedulerValues(0, 112) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 5 has base 92 (4 × 23). Its dates are at columns 111 and 112, and its
                ' charger lockout via SoC is at column 113.
                subUpdateLogicalSetting(.cbSystemSchedule5Enable, ArrayOfSystemSchedulerValues(0, 92), HighLightChanges)
                ' Columns 93 to 110 are offsets 1 to 18 of block 5, each equal to the schedule 1
                ' column plus 92.
                subUpdateScheduleSetting(.cbSystemSchedule5Day, ArrayOfSystemSchedulerValues(0, 93), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule5StartTime, ArrayOfSystemSchedulerValues(0, 94), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule5StopTime, ArrayOfSystemSchedulerValues(0, 95), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule5AcInputCapacity, .cbSystemSchedule5AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 96), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule5AcExportCapacity, .cbSystemSchedule5AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 97), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule5InvDcSupportCapacity, .cbSystemSchedule5InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 98), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule5InvDcChargeCapacity, .cbSystemSchedule5InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 99), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule5InvDcChargeCapacityViaSoC, .cbSystemSchedule5InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 100), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule5MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 101), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule5SoCStartCharging, ArrayOfSystemSchedulerValues(0, 102), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule5SoCStopCharging, ArrayOfSystemSchedulerValues(0, 103), HighLightChanges)
                ' Columns 104 and 105 are offsets 12 and 13, the two lockouts of block 5.
                subUpdateLogicalSetting(.cbSystemSchedule5InverterLockout, ArrayOfSystemSchedulerValues(0, 104), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule5ChargerLockout, ArrayOfSystemSchedulerValues(0, 105), HighLightChanges)
                ' Column 106 is 92 + 14, the last input power field of block 5.
                subUpdateInputPowerSetting(.nudSystemSchedule5ExportOnDemand, .cbSystemSchedule5ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 106), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule5DigitalInput, ArrayOfSystemSchedulerValues(0, 107), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule5DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 108), HighLightChanges)
                ' Column 109 is 92 + 17, and it is read again from rows 1 to 3 for schedule 5's
                ' per-phase outputs.
                subUpdateOutputSelectionSetting(.cbSystemSchedule5DigitalOutput, ArrayOfSystemSchedulerValues(0, 109), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule5AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 110), HighLightChanges)
                ' Column 113 is 92 + 21. Column 114 is skipped, and block 6 begins at 115.
                subUpdateChargerLockoutSetting(.cbSystemSchedule5ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 113), HighLightChanges)

                'Schedule 6
                subUpdateDayMonthSetting(.dtpSystemSchedule6StartDate, ArrayOfSystemSchedulerValues(0, 134) And &HFF, (ArrayOfSystemSchedulerValues(0, 134) And &HFF00) / &H100, HighLightChanges)
                subUpdateDayMonthSetting(.dtpSystemSchedule6StopDate, ArrayOfSystemSchedulerValues(0, 135) And &HFF, (ArrayOfSystemSchedulerValues(0, 135) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 6 has base 115 (5 × 23). Its dates are at columns 134 and 135, and its
                ' charger lockout via SoC is at column 136.
                subUpdateLogicalSetting(.cbSystemSchedule6Enable, ArrayOfSystemSchedulerValues(0, 115), HighLightChanges)
                ' Columns 116 to 133 are offsets 1 to 18 of block 6, each equal to the schedule 1
                ' column plus 115.
                subUpdateScheduleSetting(.cbSystemSchedule6Day, ArrayOfSystemSchedulerValues(0, 116), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule6StartTime, ArrayOfSystemSchedulerValues(0, 117), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule6StopTime, ArrayOfSystemSchedulerValues(0, 118), HighLightChanges)
                ' Columns 119 to 123 are the capacity words, 115 + 4 to 115 + 8.
                subUpdateInputPowerSetting(.nudSystemSchedule6AcInputCapacity, .cbSystemSchedule6AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 119), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule6AcExportCapacity, .cbSystemSchedule6AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 120), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule6InvDcSupportCapacity, .cbSystemSchedule6InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 121), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule6InvDcChargeCapacity, .cbSystemSchedule6InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 122), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule6InvDcChargeCapacityViaSoC, .cbSystemSchedule6InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 123), HighLightChanges)
                ' Columns 124 to 126 are the deci-unit words at offsets 9 to 11 of block 6.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule6MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 124), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule6SoCStartCharging, ArrayOfSystemSchedulerValues(0, 125), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule6SoCStopCharging, ArrayOfSystemSchedulerValues(0, 126), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule6InverterLockout, ArrayOfSystemSchedulerValues(0, 127), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule6ChargerLockout, ArrayOfSystemSchedulerValues(0, 128), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule6ExportOnDemand, .cbSystemSchedule6ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 129), HighLightChanges)
                ' Columns 130 and 131 are offsets 15 and 16, the input selection and its edge.
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule6DigitalInput, ArrayOfSystemSchedulerValues(0, 130), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule6DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 131), HighLightChanges)
                ' Column 132 is 115 + 17, the same column that rows 1 to 3 use for schedule 6.
                subUpdateOutputSelectionSetting(.cbSystemSchedule6DigitalOutput, ArrayOfSystemSchedulerValues(0, 132), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule6AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 133), HighLightChanges)
                ' Column 136 is 115 + 21. Column 137 is skipped, and block 7 begins at 138.
                subUpdateChargerLockoutSetting(.cbSystemSchedule6ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 136), HighLightChanges)

                'Schedule 7
                subUpdateDayMonthSetting(.dtpSystemSchedule7StartDate, ArrayOfSystemSchedulerValues(0, 157) And &HFF, (ArrayOfSystemSchedulerValues(0, 157) And &HFF00) / &H100, HighLightChanges)
                subUpdateDayMonthSetting(.dtpSystemSchedule7StopDate, ArrayOfSystemSchedulerValues(0, 158) And &HFF, (ArrayOfSystemSchedulerValues(0, 158) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 7 has base 138 (6 × 23). Its dates are at columns 157 and 158, and its
                ' charger lockout via SoC is at column 159.
                subUpdateLogicalSetting(.cbSystemSchedule7Enable, ArrayOfSystemSchedulerValues(0, 138), HighLightChanges)
                ' Columns 139 to 156 are offsets 1 to 18 of block 7, each equal to the schedule 1
                ' column plus 138.
                subUpdateScheduleSetting(.cbSystemSchedule7Day, ArrayOfSystemSchedulerValues(0, 139), HighLightChanges)
                ' Columns 140 and 141 are the two time words at offsets 2 and 3 of block 7.
                subUpdateTimeSetting(.dtpSystemSchedule7StartTime, ArrayOfSystemSchedulerValues(0, 140), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule7StopTime, ArrayOfSystemSchedulerValues(0, 141), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule7AcInputCapacity, .cbSystemSchedule7AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 142), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule7AcExportCapacity, .cbSystemSchedule7AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 143), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule7InvDcSupportCapacity, .cbSystemSchedule7InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 144), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule7InvDcChargeCapacity, .cbSystemSchedule7InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 145), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule7InvDcChargeCapacityViaSoC, .cbSystemSchedule7InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 146), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule7MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 147), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule7SoCStartCharging, ArrayOfSystemSchedulerValues(0, 148), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule7SoCStopCharging, ArrayOfSystemSchedulerValues(0, 149), HighLightChanges)
                ' Columns 150 and 151 are offsets 12 and 13, the two lockouts of block 7.
                subUpdateLogicalSetting(.cbSystemSchedule7InverterLockout, ArrayOfSystemSchedulerValues(0, 150), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule7ChargerLockout, ArrayOfSystemSchedulerValues(0, 151), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule7ExportOnDemand, .cbSystemSchedule7ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 152), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule7DigitalInput, ArrayOfSystemSchedulerValues(0, 153), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule7DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 154), HighLightChanges)
                ' Column 155 is 138 + 17, and it is shared with schedule 7's _L2, _L3 and _L4
                ' reads.
                subUpdateOutputSelectionSetting(.cbSystemSchedule7DigitalOutput, ArrayOfSystemSchedulerValues(0, 155), HighLightChanges)
                ' Column 156 is 138 + 18, the last field before the date words at columns 157 and
                ' 158.
                subUpdateLogicalSetting(.cbSystemSchedule7AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 156), HighLightChanges)
                ' Column 159 is 138 + 21. Column 160 is skipped, and block 8 begins at 161.
                subUpdateChargerLockoutSetting(.cbSystemSchedule7ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 159), HighLightChanges)

                'Schedule 8
                subUpdateDayMonthSetting(.dtpSystemSchedule8StartDate, ArrayOfSystemSchedulerValues(0, 180) And &HFF, (ArrayOfSystemSchedulerValues(0, 180) And &HFF00) / &H100, HighLightChanges)
                subUpdateDayMonthSetting(.dtpSystemSchedule8StopDate, ArrayOfSystemSchedulerValues(0, 181) And &HFF, (ArrayOfSystemSchedulerValues(0, 181) And &HFF00) / &H100, HighLightChanges)
                ' Schedule 8 has base 161 (7 × 23). Its dates are at columns 180 and 181, and its
                ' charger lockout via SoC is at column 182. Column 182 is the highest read in this
                ' branch, so row 0 must have at least 183 columns here.
                subUpdateLogicalSetting(.cbSystemSchedule8Enable, ArrayOfSystemSchedulerValues(0, 161), HighLightChanges)
                ' Columns 162 to 179 are offsets 1 to 18 of block 8, each equal to the schedule 1
                ' column plus 161.
                subUpdateScheduleSetting(.cbSystemSchedule8Day, ArrayOfSystemSchedulerValues(0, 162), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule8StartTime, ArrayOfSystemSchedulerValues(0, 163), HighLightChanges)
                subUpdateTimeSetting(.dtpSystemSchedule8StopTime, ArrayOfSystemSchedulerValues(0, 164), HighLightChanges)
                ' Columns 165 to 169 are the capacity words, 161 + 4 to 161 + 8.
                subUpdateInputPowerSetting(.nudSystemSchedule8AcInputCapacity, .cbSystemSchedule8AcInputCapacityUnits, ArrayOfSystemSchedulerValues(0, 165), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule8AcExportCapacity, .cbSystemSchedule8AcExportCapacityUnits, ArrayOfSystemSchedulerValues(0, 166), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule8InvDcSupportCapacity, .cbSystemSchedule8InvDcSupportCapacityUnits, ArrayOfSystemSchedulerValues(0, 167), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule8InvDcChargeCapacity, .cbSystemSchedule8InvDcChargeCapacityUnits, ArrayOfSystemSchedulerValues(0, 168), HighLightChanges)
                subUpdateInputPowerSetting(.nudSystemSchedule8InvDcChargeCapacityViaSoC, .cbSystemSchedule8InvDcChargeCapacityViaSoCUnits, ArrayOfSystemSchedulerValues(0, 169), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule8MinSoCToSupportLoad, ArrayOfSystemSchedulerValues(0, 170), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule8SoCStartCharging, ArrayOfSystemSchedulerValues(0, 171), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudSystemSchedule8SoCStopCharging, ArrayOfSystemSchedulerValues(0, 172), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule8InverterLockout, ArrayOfSystemSchedulerValues(0, 173), HighLightChanges)
                subUpdateChargerLockoutSetting(.cbSystemSchedule8ChargerLockout, ArrayOfSystemSchedulerValues(0, 174), HighLightChanges)
                ' Column 175 is 161 + 14, the sixth input power word of block 8.
                subUpdateInputPowerSetting(.nudSystemSchedule8ExportOnDemand, .cbSystemSchedule8ExportOnDemandUnits, ArrayOfSystemSchedulerValues(0, 175), HighLightChanges)
                subUpdateDigitalInputSelectionSetting(.cbSystemSchedule8DigitalInput, ArrayOfSystemSchedulerValues(0, 176), HighLightChanges)
                subUpdateLevelSelectionSetting(.cbSystemSchedule8DigitalInputEdge, ArrayOfSystemSchedulerValues(0, 177), HighLightChanges)
                ' Column 178 is 161 + 17, and it is also the highest column read from rows 1 to 3.
                subUpdateOutputSelectionSetting(.cbSystemSchedule8DigitalOutput, ArrayOfSystemSchedulerValues(0, 178), HighLightChanges)
                subUpdateLogicalSetting(.cbSystemSchedule8AcSourceDisconnect, ArrayOfSystemSchedulerValues(0, 179), HighLightChanges)
                ' If row 0 is shorter than required, the first read past its end raises
                ' IndexOutOfRangeException. Nothing in this method catches it, so controls set
                ' earlier keep their new values, while the later blocks and the tab-star step are
                ' not reached. Column 183, offset 22 of block 8, is skipped, so the override words
                ' start at 184.
                subUpdateChargerLockoutSetting(.cbSystemSchedule8ChargerLockoutViaSoC, ArrayOfSystemSchedulerValues(0, 182), HighLightChanges)


            End With
        Else
            ' With settings older than version 22, these controls keep whatever values they
            ' already hold; only their change highlighting is turned off. This stops markers from
            ' an earlier load from being shown against values this load did not set.
            With fMain
                ' Each schedule lists the same 22 controls that the fill branch sets. A control
                ' added to the fill branch must also be added here, or it keeps its marker when
                ' older settings are loaded.
                .DoChangeHighLighting(.cbSystemSchedule1Enable, False)
                ' No array element is read in this branch. Below version 22, the later tests at 29
                ' and 38 also fail, so for such a table this method reads no array element at all.
                .DoChangeHighLighting(.cbSystemSchedule1Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule1StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule1StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule1AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule1AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule1InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule1InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule1InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule1MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule1SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule1SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule1InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule1ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule1ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule1DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule1DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule1DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule1AcSourceDisconnect, False)
                ' The dates come after offset 18 in this list, in block order, while the fill
                ' branch passes them first. The two branches must cover the same controls, but not
                ' in the same order.
                .DoChangeHighLighting(.dtpSystemSchedule1StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule1StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule1ChargerLockoutViaSoC, False)

                ' This is schedule 2's list, the controls filled from columns 23 to 44 in the
                ' other branch. Each of the eight lists has 22 calls, 176 in all.
                .DoChangeHighLighting(.cbSystemSchedule2Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule2Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule2StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule2StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule2AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule2AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule2InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule2InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule2InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule2MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule2SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule2SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule2InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule2ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule2ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule2DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule2DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule2DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule2AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule2StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule2StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule2ChargerLockoutViaSoC, False)

                ' These are schedule 3's controls, filled from columns 46 to 67 in the other
                ' branch.
                .DoChangeHighLighting(.cbSystemSchedule3Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule3Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule3StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule3StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule3AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule3AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule3InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule3InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule3InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule3MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule3SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule3SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule3InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule3ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule3ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule3DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule3DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule3DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule3AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule3StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule3StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule3ChargerLockoutViaSoC, False)

                ' These are schedule 4's controls, filled from columns 69 to 90 in the other
                ' branch.
                .DoChangeHighLighting(.cbSystemSchedule4Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule4Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule4StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule4StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule4AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule4AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule4InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule4InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule4InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule4MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule4SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule4SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule4InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule4ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule4ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule4DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule4DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule4DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule4AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule4StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule4StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule4ChargerLockoutViaSoC, False)

                ' These are schedule 5's controls, filled from columns 92 to 113 in the other
                ' branch.
                .DoChangeHighLighting(.cbSystemSchedule5Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule5Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule5StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule5StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule5AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule5AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule5InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule5InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule5InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule5MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule5SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule5SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule5InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule5ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule5ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule5DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule5DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule5DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule5AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule5StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule5StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule5ChargerLockoutViaSoC, False)

                ' These are schedule 6's controls, filled from columns 115 to 136 in the other
                ' branch.
                .DoChangeHighLighting(.cbSystemSchedule6Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule6Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule6StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule6StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule6AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule6AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule6InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule6InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule6InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule6MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule6SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule6SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule6InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule6ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule6ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule6DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule6DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule6DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule6AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule6StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule6StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule6ChargerLockoutViaSoC, False)

                ' These are schedule 7's controls, filled from columns 138 to 159 in the other
                ' branch.
                .DoChangeHighLighting(.cbSystemSchedule7Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule7Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule7StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule7StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule7AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule7AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule7InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule7InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule7InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule7MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule7SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule7SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule7InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule7ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule7ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule7DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule7DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule7DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule7AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule7StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule7StopDate, False)
                .DoChangeHighLighting(.cbSystemSchedule7ChargerLockoutViaSoC, False)

                ' These are schedule 8's controls, filled from columns 161 to 182 in the other
                ' branch.
                .DoChangeHighLighting(.cbSystemSchedule8Enable, False)
                .DoChangeHighLighting(.cbSystemSchedule8Day, False)
                .DoChangeHighLighting(.dtpSystemSchedule8StartTime, False)
                .DoChangeHighLighting(.dtpSystemSchedule8StopTime, False)
                .DoChangeHighLighting(.nudSystemSchedule8AcInputCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule8AcExportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule8InvDcSupportCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule8InvDcChargeCapacity, False)
                .DoChangeHighLighting(.nudSystemSchedule8InvDcChargeCapacityViaSoC, False)
                .DoChangeHighLighting(.nudSystemSchedule8MinSoCToSupportLoad, False)
                .DoChangeHighLighting(.nudSystemSchedule8SoCStartCharging, False)
                .DoChangeHighLighting(.nudSystemSchedule8SoCStopCharging, False)
                .DoChangeHighLighting(.cbSystemSchedule8InverterLockout, False)
                .DoChangeHighLighting(.cbSystemSchedule8ChargerLockout, False)
                .DoChangeHighLighting(.nudSystemSchedule8ExportOnDemand, False)
                .DoChangeHighLighting(.cbSystemSchedule8DigitalInput, False)
                .DoChangeHighLighting(.cbSystemSchedule8DigitalInputEdge, False)
                .DoChangeHighLighting(.cbSystemSchedule8DigitalOutput, False)
                .DoChangeHighLighting(.cbSystemSchedule8AcSourceDisconnect, False)
                .DoChangeHighLighting(.dtpSystemSchedule8StartDate, False)
                .DoChangeHighLighting(.dtpSystemSchedule8StopDate, False)
                ' This call ends the 176-call list. The override and per-phase output controls are
                ' not cleared here, because the later If blocks handle them separately.
                .DoChangeHighLighting(.cbSystemSchedule8ChargerLockoutViaSoC, False)


            End With
        End If

        ' Version 29 adds one charge-override word per schedule at column 184 + (n − 1). This is
        ' the first column after the eight blocks, since 8 × 23 = 184. For example, schedule 5
        ' reads column 188.
        If InverterConfigurationSettingsVersionNumber >= 29 Then
            ' Any version that reaches this branch is also 22 or more, so the eight blocks above
            ' were filled as well. For example, a version-29 table fills both the blocks and the
            ' overrides.
            With fMain
                ' Column 184 is schedule 1's override. The last read, column 191 (184 + 7), means
                ' row 0 needs at least 192 columns when the version is 29 or more.
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule1ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 184), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule2ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 185), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule3ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 186), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule4ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 187), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule5ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 188), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule6ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 189), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule7ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 190), HighLightChanges)
                subUpdateChargerOverrideACSourceLimitSetting(.cbSystemSchedule8ChargeOverrideACSource, ArrayOfSystemSchedulerValues(0, 191), HighLightChanges)
            End With
        Else
            ' Below version 29 the override boxes keep their current values, and only their change
            ' highlighting is turned off.
            With fMain
                ' A version from 22 to 28 reaches this line after filling the blocks, so for such
                ' a table row 0 needs to reach only column 182.
                .DoChangeHighLighting(.cbSystemSchedule1ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule2ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule3ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule4ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule5ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule6ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule7ChargeOverrideACSource, False)
                .DoChangeHighLighting(.cbSystemSchedule8ChargeOverrideACSource, False)
            End With
        End If

        ' Version 38 adds the per-phase digital outputs held in rows 1 to 3. They are filled when
        ' MultiPhase_L2InUse is set, or when the table did not come from the inverter. A table
        ' read from an inverter without that flag leaves these boxes untouched. The _L2, _L3 and
        ' _L4 blocks all use this same condition, so they are always filled or cleared together.
        If InverterConfigurationSettingsVersionNumber >= 38 And (MultiPhase_L2InUse Or (ArraySource <> enConfigSource.Inverter)) Then
            ' Together with the two blocks below, which use the same test, this reads rows 1 to 3.
            ' The array's first dimension must therefore include index 3, and each of those rows
            ' must reach column 178.
            With fMain
                ' Row 1 is read at offset 17 of each block: columns 17, 40, 63, 86, 109, 132, 155
                ' and 178, that is 17 + 23 × (n − 1).
                subUpdateOutputSelectionSetting(.cbSystemSchedule1DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 17), HighLightChanges)
                ' Column 40 is 17 + 23. Each later schedule adds 23, ending at 178 for schedule 8.
                subUpdateOutputSelectionSetting(.cbSystemSchedule2DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 40), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule3DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 63), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule4DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 86), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule5DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 109), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule6DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 132), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule7DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 155), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule8DigitalOutput_L2, ArrayOfSystemSchedulerValues(1, 178), HighLightChanges)
            End With
        Else
            ' When skipped, the _L2 boxes keep their previous values and only lose their change
            ' highlighting.
            With fMain
                ' No array element is read here, so a table that holds only row 0 is accepted
                ' whenever this branch is taken, which is always the case below version 38.
                .DoChangeHighLighting(.cbSystemSchedule1DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule2DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule3DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule4DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule5DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule6DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule7DigitalOutput_L2, False)
                .DoChangeHighLighting(.cbSystemSchedule8DigitalOutput_L2, False)
            End With
        End If


        ' Rows map to outputs by adding one: row 1 to _L2, row 2 to _L3 and row 3 to _L4.
        If InverterConfigurationSettingsVersionNumber >= 38 And (MultiPhase_L2InUse Or (ArraySource <> enConfigSource.Inverter)) Then
            With fMain
                ' Row 2 feeds the _L3 outputs from the same offset-17 columns as row 1.
                subUpdateOutputSelectionSetting(.cbSystemSchedule1DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 17), HighLightChanges)
                ' The columns match the _L2 block one for one; only the row index changes, from 1
                ' to 2.
                subUpdateOutputSelectionSetting(.cbSystemSchedule2DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 40), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule3DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 63), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule4DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 86), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule5DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 109), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule6DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 132), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule7DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 155), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule8DigitalOutput_L3, ArrayOfSystemSchedulerValues(2, 178), HighLightChanges)
            End With
        Else
            ' When skipped, the _L3 boxes keep their previous values and only lose their change
            ' highlighting.
            With fMain
                .DoChangeHighLighting(.cbSystemSchedule1DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule2DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule3DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule4DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule5DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule6DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule7DigitalOutput_L3, False)
                .DoChangeHighLighting(.cbSystemSchedule8DigitalOutput_L3, False)
            End With
        End If

        If InverterConfigurationSettingsVersionNumber >= 38 And (MultiPhase_L2InUse Or (ArraySource <> enConfigSource.Inverter)) Then
            With fMain
                ' Row 3 feeds the _L4 outputs from the same offset-17 columns as rows 1 and 2.
                subUpdateOutputSelectionSetting(.cbSystemSchedule1DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 17), HighLightChanges)
                ' Column 40 of row 3 holds schedule 2's _L4 output. A schedule's output column is
                ' the same in all four rows, so row 0 at that column holds its main digital
                ' output.
                subUpdateOutputSelectionSetting(.cbSystemSchedule2DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 40), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule3DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 63), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule4DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 86), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule5DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 109), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule6DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 132), HighLightChanges)
                subUpdateOutputSelectionSetting(.cbSystemSchedule7DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 155), HighLightChanges)
                ' Column 178 of row 3 is the last array element this method reads.
                subUpdateOutputSelectionSetting(.cbSystemSchedule8DigitalOutput_L4, ArrayOfSystemSchedulerValues(3, 178), HighLightChanges)
            End With
        Else
            ' When skipped, the _L4 boxes keep their previous values and only lose their change
            ' highlighting.
            With fMain
                .DoChangeHighLighting(.cbSystemSchedule1DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule2DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule3DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule4DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule5DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule6DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule7DigitalOutput_L4, False)
                .DoChangeHighLighting(.cbSystemSchedule8DigitalOutput_L4, False)
            End With
        End If


        ' The stars on the tabs are cleared only for a load without highlighting. A highlighting
        ' load leaves the existing tab markers as they are.
        If HighLightChanges = False Then
            ' This runs after all the branches above, whatever the version. For example, a
            ' version-10 load with HighLightChanges False turns off highlighting on every schedule
            ' control and then removes the tab stars, without setting any schedule value from the
            ' table.
            subRemoveStarsFromAllTabs()
        End If

        ' This clears only the local reference. The form's default instance is neither closed nor
        ' disposed.
        fMain = Nothing
    End Sub

End Module
