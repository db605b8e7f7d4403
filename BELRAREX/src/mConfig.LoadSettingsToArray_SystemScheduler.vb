Partial Module mConfig

    ''' <summary>
    ''' Builds the scheduler settings table from the controls of fclsMain. Each field's column is
    ''' fixed by position. Adding a field inside a block would shift every later index in all eight
    ''' blocks, and in the per-row writes at the end.
    ''' </summary>
    Public Function fnLoadSettingsToArray_SystemScheduler() As UInt16(,)
        With fclsMain
            ' Four rows of 256 columns: row 0 holds the full schedules, rows 1 to 3 the L2, L3 and
            ' L4 rows. Schedule n uses columns 23 × (n − 1) to 23 × (n − 1) + 22, so schedule 8
            ' ends at 183. Charge override AC source uses 184 to 191, one per schedule. Columns
            ' 192 to 255 are never written and stay 0, since a new UInt16 array starts zeroed.
            Dim TempArray(3, 255) As UInt16
            'Settings for the 1st system scheduler:
            TempArray(0, 0) = fnGetComboBoxValue(.cbSystemSchedule1Enable)                             'system scheduler enable
            TempArray(0, 1) = fnGetComboBoxValue(.cbSystemSchedule1Day)                                'day
            TempArray(0, 2) = fnGetTimeValue(.dtpSystemSchedule1StartTime)                             'start time
            TempArray(0, 3) = fnGetTimeValue(.dtpSystemSchedule1StopTime)                              'stop time
            TempArray(0, 4) = fnGetInputPowerSettingValue(.nudSystemSchedule1AcInputCapacity, _
                                                          .cbSystemSchedule1AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 5) = fnGetInputPowerSettingValue(.nudSystemSchedule1AcExportCapacity, _
                                                          .cbSystemSchedule1AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 6) = fnGetInputPowerSettingValue(.nudSystemSchedule1InvDcSupportCapacity, _
                                                          .cbSystemSchedule1InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 7) = fnGetInputPowerSettingValue(.nudSystemSchedule1InvDcChargeCapacity, _
                                                          .cbSystemSchedule1InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 8) = fnGetInputPowerSettingValue(.nudSystemSchedule1InvDcChargeCapacityViaSoC, _
                                                          .cbSystemSchedule1InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 9) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule1MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 10) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule1SoCStartCharging)        'SoC to start charging
            TempArray(0, 11) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule1SoCStopCharging)         'SoC to stop charging
            TempArray(0, 12) = fnGetComboBoxValue(.cbSystemSchedule1InverterLockout)                   'inverter lockout
            TempArray(0, 13) = fnGetComboBoxValue(.cbSystemSchedule1ChargerLockout)                    'charger lockout
            TempArray(0, 14) = fnGetInputPowerSettingValue(.nudSystemSchedule1ExportOnDemand, .cbSystemSchedule1ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 15) = fnGetComboBoxValue(.cbSystemSchedule1DigitalInput)                      'digital input
            TempArray(0, 16) = fnGetComboBoxValue(.cbSystemSchedule1DigitalInputEdge)                  'digital input edge
            TempArray(0, 17) = fnGetComboBoxValue(.cbSystemSchedule1DigitalOutput)                     'digital output
            TempArray(0, 18) = fnGetComboBoxValue(.cbSystemSchedule1AcSourceDisconnect)                'AC source disconnect
            ' Packs the date as month × 256 + day, month in the high byte and day in the low byte.
            ' 15 March gives 3 × 256 + 15 = 783 (0x030F). CUShort throws an OverflowException
            ' rather than wrapping if the sum falls outside 0 to 65535.
            TempArray(0, 19) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule1StartDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule1StartDate))             'start date
            ' Same month × 256 + day packing as the start date; 31 December gives 12 × 256 + 31 =
            ' 3103.
            TempArray(0, 20) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule1StopDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule1StopDate))              'stop date
            TempArray(0, 21) = fnGetComboBoxValue(.cbSystemSchedule1ChargerLockoutViaSoC)              'charger lockout via SoC enable
            ' Offset 22 of each block holds UInt16.MaxValue (65535) as an end marker. The next
            ' schedule starts one column later, at 23.
            TempArray(0, 22) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            ' Charge override AC source is kept outside the 23-column block, at 184 + (schedule −
            ' 1). This leaves the block layout and the end markers where they are.
            TempArray(0, 184) = fnGetComboBoxValue(.cbSystemSchedule1ChargeOverrideACSource)           'charge override AC source
            'Settings for the 2nd system scheduler:
            TempArray(0, 23) = fnGetComboBoxValue(.cbSystemSchedule2Enable)                             'system scheduler enable
            TempArray(0, 24) = fnGetComboBoxValue(.cbSystemSchedule2Day)                               'day
            TempArray(0, 25) = fnGetTimeValue(.dtpSystemSchedule2StartTime)                             'start time
            TempArray(0, 26) = fnGetTimeValue(.dtpSystemSchedule2StopTime)                              'stop time
            TempArray(0, 27) = fnGetInputPowerSettingValue(.nudSystemSchedule2AcInputCapacity, _
                                                           .cbSystemSchedule2AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 28) = fnGetInputPowerSettingValue(.nudSystemSchedule2AcExportCapacity, _
                                                           .cbSystemSchedule2AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 29) = fnGetInputPowerSettingValue(.nudSystemSchedule2InvDcSupportCapacity, _
                                                           .cbSystemSchedule2InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 30) = fnGetInputPowerSettingValue(.nudSystemSchedule2InvDcChargeCapacity, _
                                                           .cbSystemSchedule2InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 31) = fnGetInputPowerSettingValue(.nudSystemSchedule2InvDcChargeCapacityViaSoC, _
                                                           .cbSystemSchedule2InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 32) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule2MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 33) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule2SoCStartCharging)        'SoC to start charging
            TempArray(0, 34) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule2SoCStopCharging)         'SoC to stop charging
            TempArray(0, 35) = fnGetComboBoxValue(.cbSystemSchedule2InverterLockout)                   'inverter lockout
            TempArray(0, 36) = fnGetComboBoxValue(.cbSystemSchedule2ChargerLockout)                    'charger lockout
            TempArray(0, 37) = fnGetInputPowerSettingValue(.nudSystemSchedule2ExportOnDemand, .cbSystemSchedule2ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 38) = fnGetComboBoxValue(.cbSystemSchedule2DigitalInput)                      'digital input
            TempArray(0, 39) = fnGetComboBoxValue(.cbSystemSchedule2DigitalInputEdge)                  'digital input edge
            TempArray(0, 40) = fnGetComboBoxValue(.cbSystemSchedule2DigitalOutput)                     'digital output
            TempArray(0, 41) = fnGetComboBoxValue(.cbSystemSchedule2AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 42) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule2StartDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule2StartDate))             'start date
            TempArray(0, 43) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule2StopDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule2StopDate))              'stop date
            TempArray(0, 44) = fnGetComboBoxValue(.cbSystemSchedule2ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 45) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            TempArray(0, 185) = fnGetComboBoxValue(.cbSystemSchedule2ChargeOverrideACSource)           'charge override AC source
            'Settings for the 3rd system scheduler:
            TempArray(0, 46) = fnGetComboBoxValue(.cbSystemSchedule3Enable)                             'system scheduler enable
            TempArray(0, 47) = fnGetComboBoxValue(.cbSystemSchedule3Day)                               'day
            TempArray(0, 48) = fnGetTimeValue(.dtpSystemSchedule3StartTime)                             'start time
            TempArray(0, 49) = fnGetTimeValue(.dtpSystemSchedule3StopTime)                              'stop time
            TempArray(0, 50) = fnGetInputPowerSettingValue(.nudSystemSchedule3AcInputCapacity, _
                                                           .cbSystemSchedule3AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 51) = fnGetInputPowerSettingValue(.nudSystemSchedule3AcExportCapacity, _
                                                           .cbSystemSchedule3AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 52) = fnGetInputPowerSettingValue(.nudSystemSchedule3InvDcSupportCapacity, _
                                                           .cbSystemSchedule3InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 53) = fnGetInputPowerSettingValue(.nudSystemSchedule3InvDcChargeCapacity, _
                                                           .cbSystemSchedule3InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 54) = fnGetInputPowerSettingValue(.nudSystemSchedule3InvDcChargeCapacityViaSoC, _
                                                           .cbSystemSchedule3InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 55) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule3MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 56) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule3SoCStartCharging)        'SoC to start charging
            TempArray(0, 57) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule3SoCStopCharging)         'SoC to stop charging
            TempArray(0, 58) = fnGetComboBoxValue(.cbSystemSchedule3InverterLockout)                   'inverter lockout
            TempArray(0, 59) = fnGetComboBoxValue(.cbSystemSchedule3ChargerLockout)                    'charger lockout
            TempArray(0, 60) = fnGetInputPowerSettingValue(.nudSystemSchedule3ExportOnDemand, .cbSystemSchedule3ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 61) = fnGetComboBoxValue(.cbSystemSchedule3DigitalInput)                      'digital input
            TempArray(0, 62) = fnGetComboBoxValue(.cbSystemSchedule3DigitalInputEdge)                  'digital input edge
            TempArray(0, 63) = fnGetComboBoxValue(.cbSystemSchedule3DigitalOutput)                     'digital output
            TempArray(0, 64) = fnGetComboBoxValue(.cbSystemSchedule3AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 65) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule3StartDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule3StartDate))             'start date
            TempArray(0, 66) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule3StopDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule3StopDate))              'stop date
            TempArray(0, 67) = fnGetComboBoxValue(.cbSystemSchedule3ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 68) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            TempArray(0, 186) = fnGetComboBoxValue(.cbSystemSchedule3ChargeOverrideACSource)           'charge override AC source
            'Settings for the 4th system scheduler:
            TempArray(0, 69) = fnGetComboBoxValue(.cbSystemSchedule4Enable)                             'system scheduler enable
            TempArray(0, 70) = fnGetComboBoxValue(.cbSystemSchedule4Day)                               'day
            TempArray(0, 71) = fnGetTimeValue(.dtpSystemSchedule4StartTime)                             'start time
            TempArray(0, 72) = fnGetTimeValue(.dtpSystemSchedule4StopTime)                              'stop time
            TempArray(0, 73) = fnGetInputPowerSettingValue(.nudSystemSchedule4AcInputCapacity, _
                                                           .cbSystemSchedule4AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 74) = fnGetInputPowerSettingValue(.nudSystemSchedule4AcExportCapacity, _
                                                           .cbSystemSchedule4AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 75) = fnGetInputPowerSettingValue(.nudSystemSchedule4InvDcSupportCapacity, _
                                                           .cbSystemSchedule4InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 76) = fnGetInputPowerSettingValue(.nudSystemSchedule4InvDcChargeCapacity, _
                                                           .cbSystemSchedule4InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 77) = fnGetInputPowerSettingValue(.nudSystemSchedule4InvDcChargeCapacityViaSoC, _
                                                           .cbSystemSchedule4InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 78) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule4MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 79) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule4SoCStartCharging)        'SoC to start charging
            TempArray(0, 80) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule4SoCStopCharging)         'SoC to stop charging
            TempArray(0, 81) = fnGetComboBoxValue(.cbSystemSchedule4InverterLockout)                   'inverter lockout
            TempArray(0, 82) = fnGetComboBoxValue(.cbSystemSchedule4ChargerLockout)                    'charger lockout
            TempArray(0, 83) = fnGetInputPowerSettingValue(.nudSystemSchedule4ExportOnDemand, .cbSystemSchedule4ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 84) = fnGetComboBoxValue(.cbSystemSchedule4DigitalInput)                      'digital input
            TempArray(0, 85) = fnGetComboBoxValue(.cbSystemSchedule4DigitalInputEdge)                  'digital input edge
            TempArray(0, 86) = fnGetComboBoxValue(.cbSystemSchedule4DigitalOutput)                     'digital output
            TempArray(0, 87) = fnGetComboBoxValue(.cbSystemSchedule4AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 88) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule4StartDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule4StartDate))             'start date
            TempArray(0, 89) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule4StopDate) * 256 + _
                               fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule4StopDate))              'stop date
            TempArray(0, 90) = fnGetComboBoxValue(.cbSystemSchedule4ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 91) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            TempArray(0, 187) = fnGetComboBoxValue(.cbSystemSchedule4ChargeOverrideACSource)           'charge override AC source
            'Settings for the 5th system scheduler:
            TempArray(0, 92) = fnGetComboBoxValue(.cbSystemSchedule5Enable)                             'system scheduler enable
            TempArray(0, 93) = fnGetComboBoxValue(.cbSystemSchedule5Day)                               'day
            TempArray(0, 94) = fnGetTimeValue(.dtpSystemSchedule5StartTime)                             'start time
            TempArray(0, 95) = fnGetTimeValue(.dtpSystemSchedule5StopTime)                              'stop time
            TempArray(0, 96) = fnGetInputPowerSettingValue(.nudSystemSchedule5AcInputCapacity, _
                                                           .cbSystemSchedule5AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 97) = fnGetInputPowerSettingValue(.nudSystemSchedule5AcExportCapacity, _
                                                           .cbSystemSchedule5AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 98) = fnGetInputPowerSettingValue(.nudSystemSchedule5InvDcSupportCapacity, _
                                                           .cbSystemSchedule5InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 99) = fnGetInputPowerSettingValue(.nudSystemSchedule5InvDcChargeCapacity, _
                                                           .cbSystemSchedule5InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 100) = fnGetInputPowerSettingValue(.nudSystemSchedule5InvDcChargeCapacityViaSoC, _
                                                            .cbSystemSchedule5InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 101) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule5MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 102) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule5SoCStartCharging)        'SoC to start charging
            TempArray(0, 103) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule5SoCStopCharging)         'SoC to stop charging
            TempArray(0, 104) = fnGetComboBoxValue(.cbSystemSchedule5InverterLockout)                   'inverter lockout
            TempArray(0, 105) = fnGetComboBoxValue(.cbSystemSchedule5ChargerLockout)                    'charger lockout
            TempArray(0, 106) = fnGetInputPowerSettingValue(.nudSystemSchedule5ExportOnDemand, .cbSystemSchedule5ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 107) = fnGetComboBoxValue(.cbSystemSchedule5DigitalInput)                      'digital input
            TempArray(0, 108) = fnGetComboBoxValue(.cbSystemSchedule5DigitalInputEdge)                  'digital input edge
            TempArray(0, 109) = fnGetComboBoxValue(.cbSystemSchedule5DigitalOutput)                     'digital output
            TempArray(0, 110) = fnGetComboBoxValue(.cbSystemSchedule5AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 111) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule5StartDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule5StartDate))             'start date
            TempArray(0, 112) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule5StopDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule5StopDate))              'stop date
            TempArray(0, 113) = fnGetComboBoxValue(.cbSystemSchedule5ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 114) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            TempArray(0, 188) = fnGetComboBoxValue(.cbSystemSchedule5ChargeOverrideACSource)            'charge override AC source
            'Settings for the 6th system scheduler:
            TempArray(0, 115) = fnGetComboBoxValue(.cbSystemSchedule6Enable)                             'system scheduler enable
            TempArray(0, 116) = fnGetComboBoxValue(.cbSystemSchedule6Day)                               'day
            TempArray(0, 117) = fnGetTimeValue(.dtpSystemSchedule6StartTime)                             'start time
            TempArray(0, 118) = fnGetTimeValue(.dtpSystemSchedule6StopTime)                              'stop time
            TempArray(0, 119) = fnGetInputPowerSettingValue(.nudSystemSchedule6AcInputCapacity, _
                                                            .cbSystemSchedule6AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 120) = fnGetInputPowerSettingValue(.nudSystemSchedule6AcExportCapacity, _
                                                            .cbSystemSchedule6AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 121) = fnGetInputPowerSettingValue(.nudSystemSchedule6InvDcSupportCapacity, _
                                                            .cbSystemSchedule6InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 122) = fnGetInputPowerSettingValue(.nudSystemSchedule6InvDcChargeCapacity, _
                                                            .cbSystemSchedule6InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 123) = fnGetInputPowerSettingValue(.nudSystemSchedule6InvDcChargeCapacityViaSoC, _
                                                            .cbSystemSchedule6InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 124) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule6MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 125) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule6SoCStartCharging)        'SoC to start charging
            TempArray(0, 126) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule6SoCStopCharging)         'SoC to stop charging
            TempArray(0, 127) = fnGetComboBoxValue(.cbSystemSchedule6InverterLockout)                   'inverter lockout
            TempArray(0, 128) = fnGetComboBoxValue(.cbSystemSchedule6ChargerLockout)                    'charger lockout
            TempArray(0, 129) = fnGetInputPowerSettingValue(.nudSystemSchedule6ExportOnDemand, .cbSystemSchedule6ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 130) = fnGetComboBoxValue(.cbSystemSchedule6DigitalInput)                      'digital input
            TempArray(0, 131) = fnGetComboBoxValue(.cbSystemSchedule6DigitalInputEdge)                  'digital input edge
            TempArray(0, 132) = fnGetComboBoxValue(.cbSystemSchedule6DigitalOutput)                     'digital output
            TempArray(0, 133) = fnGetComboBoxValue(.cbSystemSchedule6AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 134) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule6StartDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule6StartDate))             'start date
            TempArray(0, 135) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule6StopDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule6StopDate))              'stop date
            TempArray(0, 136) = fnGetComboBoxValue(.cbSystemSchedule6ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 137) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            TempArray(0, 189) = fnGetComboBoxValue(.cbSystemSchedule6ChargeOverrideACSource)            'charge override AC source
            'Settings for the 7th system scheduler:
            TempArray(0, 138) = fnGetComboBoxValue(.cbSystemSchedule7Enable)                             'system scheduler enable
            TempArray(0, 139) = fnGetComboBoxValue(.cbSystemSchedule7Day)                               'day
            TempArray(0, 140) = fnGetTimeValue(.dtpSystemSchedule7StartTime)                             'start time
            TempArray(0, 141) = fnGetTimeValue(.dtpSystemSchedule7StopTime)                              'stop time
            TempArray(0, 142) = fnGetInputPowerSettingValue(.nudSystemSchedule7AcInputCapacity, _
                                                            .cbSystemSchedule7AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 143) = fnGetInputPowerSettingValue(.nudSystemSchedule7AcExportCapacity, _
                                                            .cbSystemSchedule7AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 144) = fnGetInputPowerSettingValue(.nudSystemSchedule7InvDcSupportCapacity, _
                                                            .cbSystemSchedule7InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 145) = fnGetInputPowerSettingValue(.nudSystemSchedule7InvDcChargeCapacity, _
                                                            .cbSystemSchedule7InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 146) = fnGetInputPowerSettingValue(.nudSystemSchedule7InvDcChargeCapacityViaSoC, _
                                                            .cbSystemSchedule7InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 147) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule7MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 148) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule7SoCStartCharging)        'SoC to start charging
            TempArray(0, 149) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule7SoCStopCharging)         'SoC to stop charging
            TempArray(0, 150) = fnGetComboBoxValue(.cbSystemSchedule7InverterLockout)                   'inverter lockout
            TempArray(0, 151) = fnGetComboBoxValue(.cbSystemSchedule7ChargerLockout)                    'charger lockout
            TempArray(0, 152) = fnGetInputPowerSettingValue(.nudSystemSchedule7ExportOnDemand, .cbSystemSchedule7ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 153) = fnGetComboBoxValue(.cbSystemSchedule7DigitalInput)                      'digital input
            TempArray(0, 154) = fnGetComboBoxValue(.cbSystemSchedule7DigitalInputEdge)                  'digital input edge
            TempArray(0, 155) = fnGetComboBoxValue(.cbSystemSchedule7DigitalOutput)                     'digital output
            TempArray(0, 156) = fnGetComboBoxValue(.cbSystemSchedule7AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 157) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule7StartDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule7StartDate))             'start date
            TempArray(0, 158) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule7StopDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule7StopDate))              'stop date
            TempArray(0, 159) = fnGetComboBoxValue(.cbSystemSchedule7ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 160) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            TempArray(0, 190) = fnGetComboBoxValue(.cbSystemSchedule7ChargeOverrideACSource)            'charge override AC source
            'Settings for the 8th system scheduler:
            TempArray(0, 161) = fnGetComboBoxValue(.cbSystemSchedule8Enable)                             'system scheduler enable
            TempArray(0, 162) = fnGetComboBoxValue(.cbSystemSchedule8Day)                               'day
            TempArray(0, 163) = fnGetTimeValue(.dtpSystemSchedule8StartTime)                             'start time
            TempArray(0, 164) = fnGetTimeValue(.dtpSystemSchedule8StopTime)                              'stop time
            TempArray(0, 165) = fnGetInputPowerSettingValue(.nudSystemSchedule8AcInputCapacity, _
                                                            .cbSystemSchedule8AcInputCapacityUnits, 0, True)        'AC input power capacity
            TempArray(0, 166) = fnGetInputPowerSettingValue(.nudSystemSchedule8AcExportCapacity, _
                                                            .cbSystemSchedule8AcExportCapacityUnits, 0, True)        'AC export power capacity
            TempArray(0, 167) = fnGetInputPowerSettingValue(.nudSystemSchedule8InvDcSupportCapacity, _
                                                            .cbSystemSchedule8InvDcSupportCapacityUnits, 0, True)    'Inv DC support power capacity
            TempArray(0, 168) = fnGetInputPowerSettingValue(.nudSystemSchedule8InvDcChargeCapacity, _
                                                            .cbSystemSchedule8InvDcChargeCapacityUnits, 0, True)     'Inv DC charge power capacity
            TempArray(0, 169) = fnGetInputPowerSettingValue(.nudSystemSchedule8InvDcChargeCapacityViaSoC, _
                                                            .cbSystemSchedule8InvDcChargeCapacityViaSoCUnits, 0, True) 'Inv DC charge power capacity via SoC
            TempArray(0, 170) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule8MinSoCToSupportLoad)      'min SoC to support load
            TempArray(0, 171) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule8SoCStartCharging)        'SoC to start charging
            TempArray(0, 172) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSystemSchedule8SoCStopCharging)         'SoC to stop charging
            TempArray(0, 173) = fnGetComboBoxValue(.cbSystemSchedule8InverterLockout)                   'inverter lockout
            TempArray(0, 174) = fnGetComboBoxValue(.cbSystemSchedule8ChargerLockout)                    'charger lockout
            TempArray(0, 175) = fnGetInputPowerSettingValue(.nudSystemSchedule8ExportOnDemand, .cbSystemSchedule8ExportOnDemandUnits, 0, True)  'export on demand
            TempArray(0, 176) = fnGetComboBoxValue(.cbSystemSchedule8DigitalInput)                      'digital input
            TempArray(0, 177) = fnGetComboBoxValue(.cbSystemSchedule8DigitalInputEdge)                  'digital input edge
            TempArray(0, 178) = fnGetComboBoxValue(.cbSystemSchedule8DigitalOutput)                     'digital output
            TempArray(0, 179) = fnGetComboBoxValue(.cbSystemSchedule8AcSourceDisconnect)                'AC source disconnect
            TempArray(0, 180) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule8StartDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule8StartDate))             'start date
            TempArray(0, 181) = CUShort(fnGetMonthFromDayMonthDTPWBC(.dtpSystemSchedule8StopDate) * 256 + _
                                fnGetDayFromDayMonthDTPWBC(.dtpSystemSchedule8StopDate))              'stop date
            TempArray(0, 182) = fnGetComboBoxValue(.cbSystemSchedule8ChargerLockoutViaSoC)              'charger lockout via SoC enable
            TempArray(0, 183) = UInt16.MaxValue 'config array col when the array columns for the current system scheduler end
            ' 191 = 184 + 7 is the last charge override column and the last column this function
            ' writes in row 0.
            TempArray(0, 191) = fnGetComboBoxValue(.cbSystemSchedule8ChargeOverrideACSource)            'charge override AC source



            'Copy scheduler settings for L2:
            Insert1DimConfigArrayInto2DimConfigArray(TempArray, 1, Get1DimConfigArrayFrom2DimConfigArray(TempArray, 0))
            ' Offset 18 in each 23-column block is AC source disconnect: columns 18, 41, 64 ...
            ' 179, that is 18 + 23 × (schedule − 1). Only row 0 keeps the value from the screen.
            TempArray(1, 18) = GetComboBoxTextValue("Disabled")
            TempArray(1, 41) = GetComboBoxTextValue("Disabled")
            TempArray(1, 64) = GetComboBoxTextValue("Disabled")
            TempArray(1, 87) = GetComboBoxTextValue("Disabled")
            TempArray(1, 110) = GetComboBoxTextValue("Disabled")
            TempArray(1, 133) = GetComboBoxTextValue("Disabled")
            TempArray(1, 156) = GetComboBoxTextValue("Disabled")
            TempArray(1, 179) = GetComboBoxTextValue("Disabled")
            ' Offset 12 in each block is inverter lockout, 12 + 23 × (schedule − 1), so 35 for
            ' schedule 2 and 173 for schedule 8. Charger lockout at offset 13 is not touched, so
            ' it keeps the row 0 value.
            TempArray(1, 12) = GetComboBoxTextValue("Disabled")
            TempArray(1, 35) = GetComboBoxTextValue("Disabled")
            TempArray(1, 58) = GetComboBoxTextValue("Disabled")
            TempArray(1, 81) = GetComboBoxTextValue("Disabled")
            TempArray(1, 104) = GetComboBoxTextValue("Disabled")
            TempArray(1, 127) = GetComboBoxTextValue("Disabled")
            TempArray(1, 150) = GetComboBoxTextValue("Disabled")
            TempArray(1, 173) = GetComboBoxTextValue("Disabled")

            ' Rows 2 and 3 are filled from row 1, not row 0, so they take on the "Disabled"
            ' inverter lockout and AC source disconnect set just above. Moving this copy before
            ' those writes would leave both fields as set on the screen in the L3 and L4 rows.
            Insert1DimConfigArrayInto2DimConfigArray(TempArray, 2, Get1DimConfigArrayFrom2DimConfigArray(TempArray, 1))
            Insert1DimConfigArrayInto2DimConfigArray(TempArray, 3, Get1DimConfigArrayFrom2DimConfigArray(TempArray, 1))

            'L2:
            TempArray(1, 17) = fnGetComboBoxValue(.cbSystemSchedule1DigitalOutput_L2)
            TempArray(1, 40) = fnGetComboBoxValue(.cbSystemSchedule2DigitalOutput_L2)
            TempArray(1, 63) = fnGetComboBoxValue(.cbSystemSchedule3DigitalOutput_L2)
            TempArray(1, 86) = fnGetComboBoxValue(.cbSystemSchedule4DigitalOutput_L2)
            TempArray(1, 109) = fnGetComboBoxValue(.cbSystemSchedule5DigitalOutput_L2)
            TempArray(1, 132) = fnGetComboBoxValue(.cbSystemSchedule6DigitalOutput_L2)
            TempArray(1, 155) = fnGetComboBoxValue(.cbSystemSchedule7DigitalOutput_L2)
            TempArray(1, 178) = fnGetComboBoxValue(.cbSystemSchedule8DigitalOutput_L2)
            'L3:
            TempArray(2, 17) = fnGetComboBoxValue(.cbSystemSchedule1DigitalOutput_L3)
            TempArray(2, 40) = fnGetComboBoxValue(.cbSystemSchedule2DigitalOutput_L3)
            TempArray(2, 63) = fnGetComboBoxValue(.cbSystemSchedule3DigitalOutput_L3)
            TempArray(2, 86) = fnGetComboBoxValue(.cbSystemSchedule4DigitalOutput_L3)
            TempArray(2, 109) = fnGetComboBoxValue(.cbSystemSchedule5DigitalOutput_L3)
            TempArray(2, 132) = fnGetComboBoxValue(.cbSystemSchedule6DigitalOutput_L3)
            TempArray(2, 155) = fnGetComboBoxValue(.cbSystemSchedule7DigitalOutput_L3)
            TempArray(2, 178) = fnGetComboBoxValue(.cbSystemSchedule8DigitalOutput_L3)
            'L4:
            TempArray(3, 17) = fnGetComboBoxValue(.cbSystemSchedule1DigitalOutput_L4)
            TempArray(3, 40) = fnGetComboBoxValue(.cbSystemSchedule2DigitalOutput_L4)
            TempArray(3, 63) = fnGetComboBoxValue(.cbSystemSchedule3DigitalOutput_L4)
            TempArray(3, 86) = fnGetComboBoxValue(.cbSystemSchedule4DigitalOutput_L4)
            TempArray(3, 109) = fnGetComboBoxValue(.cbSystemSchedule5DigitalOutput_L4)
            TempArray(3, 132) = fnGetComboBoxValue(.cbSystemSchedule6DigitalOutput_L4)
            TempArray(3, 155) = fnGetComboBoxValue(.cbSystemSchedule7DigitalOutput_L4)
            TempArray(3, 178) = fnGetComboBoxValue(.cbSystemSchedule8DigitalOutput_L4)

            ' Rows 1 to 3 can differ from row 0 only at offsets 12, 17 and 18 of each block. Every
            ' other column, charge override included, matches row 0.
            Return TempArray
        End With
    End Function

End Module
