' Collects the configuration settings shown on fclsMain into a four-row table of UInt16 values.
' Row 0 is filled straight from the main controls, each slot read by a helper that matches the
' control kind and the scaling or sign handling the slot needs. Row 1 begins as a full copy of row
' 0, and the functions marked master only are then forced to Disabled or None. Rows 2 and 3 are
' copied from that adjusted row 1. Last, a few slots in rows 1 to 3 are overwritten from the _L2,
' _L3 and _L4 controls, so the order of fill, copy, override, copy and per-row set must be kept.
Partial Module mConfig

    '-------------------------------------------------------------------------------------------------------------------------------------
    Public Function fnLoadSettingsToArray_AppType(ByVal InvModel As String) As UInt16(,)

        ' Array bounds in VB are upper indices, so this holds rows 0 to 3 and slots 0 to 127.
        ' Every element starts at 0. Slots never written in row 0 (74, 78, 81 and 125 to 127) are
        ' returned as 0.
        Dim Config_Parameters(3, 127) As UInt16

        ' Slots are filled in no index order. Apart from the packed word at slot 111, each
        ' assignment stands alone, so moving a line does not change the result.
        With fclsMain

            'Configuration = 0
            Config_Parameters(0, 0) = fnGetComboBoxValue(.cbPeriodicEqualise)
            Config_Parameters(0, 1) = fnGetComboBoxValue(.cbGeneratorControl)
            Config_Parameters(0, 2) = fnGetComboBoxValue(.cbBattMidPointStartGenerator)
            Config_Parameters(0, 3) = fnGetComboBoxValue(.cbGeneratorExercise)
            Config_Parameters(0, 4) = fnGetComboBoxValue(.cbExternalRegulatorBypass)
            Config_Parameters(0, 5) = fnGetComboBoxValue(.cbExternalRegulatorControl)
            ' Slot 71 appears among the low slots but is independent of its neighbours; its place
            ' in the code has no effect on the table.
            Config_Parameters(0, 71) = fnGetComboBoxValue(.cbAcCoupledInverterControl)
            Config_Parameters(0, 6) = fnGetComboBoxValue(.cbExternalMaximumPowerPoint)
            Config_Parameters(0, 7) = fnGetComboBoxValue(.cbMidpointMonitoringEnable)
            Config_Parameters(0, 8) = fnGetComboBoxValue(.cbMidpointEqualiseRequest)
            ' The two shunt name slots, 9 and 10, are later replaced in rows 1 to 3 from per-row
            ' controls, so these values survive only in row 0.
            Config_Parameters(0, 9) = fnGetComboBoxValue(.cbShunt1Name)
            Config_Parameters(0, 10) = fnGetComboBoxValue(.cbShunt2Name)
            ' Minimum limits go through the sign-changing reader while the matching maximums at 13
            ' and 15 use the plain one. The same min/max pattern repeats for the alternative
            ' limits at 60 to 63 and for the connect limits at 121 to 124.
            Config_Parameters(0, 12) = fnGetNumericalValueAndChangeSign(.nudACVMin)
            Config_Parameters(0, 13) = fnGetNumericalValue(.nudACVMax)
            Config_Parameters(0, 14) = fnGetNumericalValueAndChangeSign(.nudACFreqMin)
            Config_Parameters(0, 15) = fnGetNumericalValue(.nudACFreqMax)
            Config_Parameters(0, 16) = fnGetComboBoxValue(.cbUnitFaultRecovery)
            Config_Parameters(0, 17) = fnGetComboBoxValue(.cbEcono)
            Config_Parameters(0, 60) = fnGetNumericalValueAndChangeSign(.nudAlternativeACVMin)
            Config_Parameters(0, 61) = fnGetNumericalValue(.nudAlternativeACVMax)
            Config_Parameters(0, 62) = fnGetNumericalValueAndChangeSign(.nudAlternativeACFreqMin)
            Config_Parameters(0, 63) = fnGetNumericalValue(.nudAlternativeACFreqMax)

            'ACINPUT_SCHEDULE_1 = 40
            Config_Parameters(0, 40) = fnGetComboBoxValue(.cbAcInputSchedule1)
            ' Each input schedule n uses five consecutive slots from 40 + 5 × (n − 1), in the
            ' order enable, power, day, start time, stop time. For example, schedule 3 starts at
            ' 40 + 10 = 50 and uses slots 50 to 54.
            Config_Parameters(0, 41) = fnGetNumericalValue(.nudAcInputSchedule1Power)
            Config_Parameters(0, 42) = fnGetComboBoxValue(.cbAcInputSchedule1Day)
            Config_Parameters(0, 43) = fnGetTimeValue(.dtpAcInputSchedule1StartTime)
            ' Stop times use a different helper from start times, so swapping the two readers
            ' would change what is stored for the same picker value.
            Config_Parameters(0, 44) = fnGetStopTimeWithOutDisableValue(.dtpAcInputSchedule1StopTime)

            Config_Parameters(0, 45) = fnGetComboBoxValue(.cbAcInputSchedule2)
            Config_Parameters(0, 46) = fnGetNumericalValue(.nudAcInputSchedule2Power)
            Config_Parameters(0, 47) = fnGetComboBoxValue(.cbAcInputSchedule2Day)
            Config_Parameters(0, 48) = fnGetTimeValue(.dtpAcInputSchedule2StartTime)
            Config_Parameters(0, 49) = fnGetStopTimeWithOutDisableValue(.dtpAcInputSchedule2StopTime)

            Config_Parameters(0, 50) = fnGetComboBoxValue(.cbAcInputSchedule3)
            Config_Parameters(0, 51) = fnGetNumericalValue(.nudAcInputSchedule3Power)
            Config_Parameters(0, 52) = fnGetComboBoxValue(.cbAcInputSchedule3Day)
            Config_Parameters(0, 53) = fnGetTimeValue(.dtpAcInputSchedule3StartTime)
            Config_Parameters(0, 54) = fnGetStopTimeWithOutDisableValue(.dtpAcInputSchedule3StopTime)

            Config_Parameters(0, 55) = fnGetComboBoxValue(.cbAcInputSchedule4)
            Config_Parameters(0, 56) = fnGetNumericalValue(.nudAcInputSchedule4Power)
            Config_Parameters(0, 57) = fnGetComboBoxValue(.cbAcInputSchedule4Day)
            Config_Parameters(0, 58) = fnGetTimeValue(.dtpAcInputSchedule4StartTime)
            Config_Parameters(0, 59) = fnGetStopTimeWithOutDisableValue(.dtpAcInputSchedule4StopTime)

            'ACCHARGER_LOCKOUT_SCHEDULE_1 = 24
            Config_Parameters(0, 24) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule1)
            ' Each lockout schedule n uses four slots from 24 + 4 × (n − 1): enable, day, start,
            ' stop, with no power slot. Schedule 4 therefore takes 36 to 39, which ends just below
            ' the input schedules at 40.
            Config_Parameters(0, 25) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule1Day)
            Config_Parameters(0, 26) = fnGetTimeValue(.dtpAcChargerLockoutSchedule1StartTime)
            Config_Parameters(0, 27) = fnGetStopTimeWithOutDisableValue(.dtpAcChargerLockoutSchedule1StopTime)
            Config_Parameters(0, 28) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule2)
            Config_Parameters(0, 29) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule2Day)
            Config_Parameters(0, 30) = fnGetTimeValue(.dtpAcChargerLockoutSchedule2StartTime)
            Config_Parameters(0, 31) = fnGetStopTimeWithOutDisableValue(.dtpAcChargerLockoutSchedule2StopTime)
            Config_Parameters(0, 32) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule3)
            Config_Parameters(0, 33) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule3Day)
            Config_Parameters(0, 34) = fnGetTimeValue(.dtpAcChargerLockoutSchedule3StartTime)
            Config_Parameters(0, 35) = fnGetStopTimeWithOutDisableValue(.dtpAcChargerLockoutSchedule3StopTime)
            Config_Parameters(0, 36) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule4)
            Config_Parameters(0, 37) = fnGetComboBoxValue(.cbAcChargerLockoutSchedule4Day)
            Config_Parameters(0, 38) = fnGetTimeValue(.dtpAcChargerLockoutSchedule4StartTime)
            Config_Parameters(0, 39) = fnGetStopTimeWithOutDisableValue(.dtpAcChargerLockoutSchedule4StopTime)

            ' Input selectors sit on even slots with their edge setting in the next odd slot:
            ' 18/19 and 20/21 here, and 75/76 and 92/93 further down.
            Config_Parameters(0, 19) = fnGetComboBoxValue(.cbAllowExportInputEdge)
            Config_Parameters(0, 21) = fnGetComboBoxValue(.cbGridAvailableInputEdge)

            Config_Parameters(0, 18) = fnGetComboBoxValue(.cbAllowExportInput)
            Config_Parameters(0, 20) = fnGetComboBoxValue(.cbGridAvailableInput)
            ' Slot 22 holds the main value only in row 0; rows 1 to 3 get their own values from
            ' per-row controls at the end.
            Config_Parameters(0, 22) = fnGetComboBoxValue(.cbBackupSelectOutput)
            Config_Parameters(0, 23) = fnGetComboBoxValue(.cbGridFailBackupEnable)

            Config_Parameters(0, 64) = fnGetComboBoxValue(.cbPeriodicRecharge)
            Config_Parameters(0, 65) = fnGetComboBoxValue(.cbGridFailBeeper)
            ' Slot 66 is replaced per row in rows 1 to 3, as is the count in slot 72.
            Config_Parameters(0, 66) = fnGetComboBoxValue(.cbKacoPort)
            Config_Parameters(0, 67) = fnGetComboBoxValue(.cbPowerUpMode)
            Config_Parameters(0, 68) = fnGetComboBoxValue(.cbMultipleChargers)
            Config_Parameters(0, 69) = fnGetComboBoxValue(.cbMultiplePhase)
            Config_Parameters(0, 72) = fnGetNumericalValue(.nudNumberOfKacosConnected)
            Config_Parameters(0, 73) = fnGetComboBoxValue(.cbExportCapacityLimitEnable)
            ' A power limit is built from the value control together with its units combo. Slot 87
            ' below is read with the same two trailing arguments.
            Config_Parameters(0, 70) = fnGetInputPowerSettingValue(.nudExportCapacityLimitPower, .cbExportCapacityLimitPowerUnits, 0D, True)

            Config_Parameters(0, 77) = fnGetComboBoxValue(.cbAcChargerLockoutScheduleMode)

            Config_Parameters(0, 75) = fnGetComboBoxValue(.cbPowerOverrideInput)
            Config_Parameters(0, 76) = fnGetComboBoxValue(.cbPowerOverrideInputEdge)
            Config_Parameters(0, 79) = fnGetComboBoxValue(.cbGenericAcCoupling)
            Config_Parameters(0, 80) = fnGetComboBoxValue(.cbParallelConnectMode)

            Config_Parameters(0, 82) = fnGetComboBoxValue(.cbDisableSourcePreTrip)

            Config_Parameters(0, 87) = fnGetInputPowerSettingValue(.nudKacoExportPreTripPowerLimit, .cbKacoExportPreTripPowerLimitUnits, 0D, True)
            Config_Parameters(0, 88) = fnGetNumericalValue(.nudKacoExportPreTripTime)

            ' Each power factor slot combines a numeric control and a combo into one word. Slot
            ' 110 uses its own cos phi reader instead of this one.
            Config_Parameters(0, 83) = fnGetPowerFactorSettingValue(.nudSupportPowerFactor, .cbSupportPowerFactor)
            Config_Parameters(0, 84) = fnGetPowerFactorSettingValue(.nudChargePowerFactor, .cbChargePowerFactor)
            Config_Parameters(0, 86) = fnGetComboBoxValue(.cbPowerFactorCorrectionMode)

            ' The reader chosen for each slot sets the scale of the stored word (plain, deci,
            ' centi or quinquadeci). Switching the reader for a slot changes the meaning of the
            ' number written.
            Config_Parameters(0, 85) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudSourceRmsVoltage10MinDisconnectTrip)

            Config_Parameters(0, 89) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudAcCoupledFrequencyRampLimit)
            Config_Parameters(0, 91) = fnGetComboBoxValue(.cbAcCoupledAlarmOutput)
            Config_Parameters(0, 92) = fnGetComboBoxValue(.cbInverterLockoutInput)
            Config_Parameters(0, 93) = fnGetComboBoxValue(.cbInverterLockoutInputEdge)

            Config_Parameters(0, 94) = fnGetNumericalValue(.nudResyncDelay)
            Config_Parameters(0, 95) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVacBatteryCharging0Percent)
            Config_Parameters(0, 96) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVacBatteryCharging100Percent)
            ' Slot 97 is the only slot in this function read with the quinquadeci reader, just as
            ' slot 115 is the only centi one.
            Config_Parameters(0, 97) = fnGetNumericalValueWhichIsStoredInQuinquadeciUnits(.nudExportRampTime)
            Config_Parameters(0, 98) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudExportHighFrequencyRampEnd)

            Config_Parameters(0, 99) = fnGetComboBoxValue(.cbKacoExportPreTripDirection)

            Config_Parameters(0, 100) = fnGetComboBoxValue(.cbMpptModel)
            Config_Parameters(0, 101) = fnGetNumericalValue(.nudMpptNumber)

            Config_Parameters(0, 90) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudAcCoupledFrequencyRampRate)

            Config_Parameters(0, 102) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVoltWattVoltageStart)
            Config_Parameters(0, 103) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVoltWattVoltageStop)
            Config_Parameters(0, 104) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVoltVarLowVoltageStop)
            Config_Parameters(0, 105) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVoltVarLowVoltageStart)
            Config_Parameters(0, 106) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVoltVarHighVoltageStart)
            Config_Parameters(0, 107) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudVoltVarHighVoltageStop)
            Config_Parameters(0, 108) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudLeadingVarMax)
            Config_Parameters(0, 109) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudLaggingVarMax)
            Config_Parameters(0, 110) = fnGetCosPhiPowerFactorSettingValue(.nudCosPowerFactorEnd, .cbCosPowerFactorEnd)

            ' The word is built up across ten calls, starting from 0. No combo writes slot 111
            ' directly.
            Dim SharedValue As UInt16 = 0
            ' Each call gets the word produced by the calls before it and returns the updated
            ' word. Its third argument, 0 to 9, sets the combo's position, so each call must get
            ' the previous result for all ten selections to end up in one value.
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbVoltWattMode, SharedValue, 0)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbVoltVarMode, SharedValue, 1)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbCosMode, SharedValue, 2)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbVoltageBalanceMode, SharedValue, 3)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbGenerationManagementMode, SharedValue, 4)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbDrmMode, SharedValue, 5)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbDrmSource, SharedValue, 6)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbChargeReductionMode, SharedValue, 7)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbExportReductionMode, SharedValue, 8)
            SharedValue = fnGetBitwiseValueFromSharedComboBoxes(.cbVoltageReductionMode, SharedValue, 9)
            ' Ten mode selections share this one slot instead of using ten separate slots.
            Config_Parameters(0, 111) = SharedValue

            Config_Parameters(0, 112) = fnGetNumericalValue(.nudGenerationManagementRampUp)
            Config_Parameters(0, 113) = fnGetNumericalValue(.nudGenerationManagementRampDown)
            Config_Parameters(0, 114) = fnGetNumericalValue(.nudGenerationManagementMinimumSoc)
            Config_Parameters(0, 115) = fnGetNumericalValueWhichIsStoredInCentiUnits(.nudGenerationManagementMaximumExportPower)
            Config_Parameters(0, 116) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudDrm3ReactivePower)
            Config_Parameters(0, 117) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudDrm7ReactivePower)
            Config_Parameters(0, 118) = fnGetConstantVarSettingValue(.nudConstantVarPercent, .cbConstantVarPercent)
            Config_Parameters(0, 119) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudChargeLowFrequencyRampEnd)
            Config_Parameters(0, 120) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudAcCoupledPowerReductionFromAcSource)
            ' The region is read late, but slot 11 is written only here, so the order has no
            ' effect.
            Config_Parameters(0, 11) = fnGetComboBoxValue(.cbRegion)

            ' Changes the highlighting of a form text box as a side effect. It writes nothing into
            ' the table.
            .DoChangeHighLighting(.tbChargePowerEndPercent, False)

            Config_Parameters(0, 121) = fnGetNumericalValueWhichIsStoredInDeciUnitsAndChangeSign(.nudACVMinConnect)
            Config_Parameters(0, 122) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudACVMaxConnect)
            Config_Parameters(0, 123) = fnGetNumericalValueWhichIsStoredInDeciUnitsAndChangeSign(.nudACFreqMinConnect)
            Config_Parameters(0, 124) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudACFreqMaxConnect)

            ' Row 0 is complete at this point, so row 1 receives every row 0 value, including
            ' region, limits and schedules, before the master-only overrides below.
            Insert1DimConfigArrayInto2DimConfigArray(Config_Parameters, 1, Get1DimConfigArrayFrom2DimConfigArray(Config_Parameters, 0))
            'set Parallel controller to master only functions
            Config_Parameters(1, 0) = GetComboBoxTextValue("Disabled")
            ' Disabled goes to the periodic equalise, periodic recharge, midpoint, generator
            ' control and generic AC coupling slots. None goes to the external regulator, AC
            ' coupled inverter and MPPT model slots. These values come from the text passed in,
            ' not from any form control.
            Config_Parameters(1, 64) = GetComboBoxTextValue("Disabled")
            Config_Parameters(1, 7) = GetComboBoxTextValue("Disabled")
            Config_Parameters(1, 8) = GetComboBoxTextValue("Disabled")
            Config_Parameters(1, 1) = GetComboBoxTextValue("Disabled")
            Config_Parameters(1, 79) = GetComboBoxTextValue("Disabled")
            Config_Parameters(1, 4) = GetComboBoxTextValue("None")
            Config_Parameters(1, 5) = GetComboBoxTextValue("None")
            Config_Parameters(1, 71) = GetComboBoxTextValue("None")
            Config_Parameters(1, 100) = GetComboBoxTextValue("None")
            ' The MPPT count is cleared with a plain 0 rather than a text lookup. Row 0 keeps the
            ' value from the main control.
            Config_Parameters(1, 101) = 0

            'copy application type to other parameters
            Insert1DimConfigArrayInto2DimConfigArray(Config_Parameters, 2, Get1DimConfigArrayFrom2DimConfigArray(Config_Parameters, 1))
            'copy application type to other parameters
            Insert1DimConfigArrayInto2DimConfigArray(Config_Parameters, 3, Get1DimConfigArrayFrom2DimConfigArray(Config_Parameters, 1))

            ' Rows 2 and 3 were copied from row 1 after its overrides, so they already carry the
            ' Disabled and None values. The per-row slots 66, 72, 22, 91, 9 and 10 are set only
            ' after both copies, because a later copy would replace them with row 1's values.
            Config_Parameters(1, 66) = fnGetComboBoxValue(.cbKacoPort_L2)
            Config_Parameters(2, 66) = fnGetComboBoxValue(.cbKacoPort_L3)
            Config_Parameters(3, 66) = fnGetComboBoxValue(.cbKacoPort_L4)
            'set parallel parameters
            Config_Parameters(1, 72) = fnGetNumericalValue(.nudNumberOfKacosConnected_L2)
            Config_Parameters(2, 72) = fnGetNumericalValue(.nudNumberOfKacosConnected_L3)
            Config_Parameters(3, 72) = fnGetNumericalValue(.nudNumberOfKacosConnected_L4)
            ' Each row from 1 to 3 gets its own backup output selection, taken from the control
            ' with the matching suffix (_L2 for row 1, _L3 for row 2, _L4 for row 3).
            Config_Parameters(1, 22) = fnGetComboBoxValue(.cbBackupSelectOutput_L2)
            Config_Parameters(2, 22) = fnGetComboBoxValue(.cbBackupSelectOutput_L3)
            Config_Parameters(3, 22) = fnGetComboBoxValue(.cbBackupSelectOutput_L4)
            Config_Parameters(1, 91) = fnGetComboBoxValue(.cbAcCoupledAlarmOutput_L2)
            Config_Parameters(2, 91) = fnGetComboBoxValue(.cbAcCoupledAlarmOutput_L3)
            Config_Parameters(3, 91) = fnGetComboBoxValue(.cbAcCoupledAlarmOutput_L4)

            ' Shunt names follow the same row-to-suffix mapping as the slots above.
            Config_Parameters(1, 9) = fnGetComboBoxValue(.cbShunt1Name_L2)
            Config_Parameters(2, 9) = fnGetComboBoxValue(.cbShunt1Name_L3)
            Config_Parameters(3, 9) = fnGetComboBoxValue(.cbShunt1Name_L4)
            Config_Parameters(1, 10) = fnGetComboBoxValue(.cbShunt2Name_L2)
            Config_Parameters(2, 10) = fnGetComboBoxValue(.cbShunt2Name_L3)
            Config_Parameters(3, 10) = fnGetComboBoxValue(.cbShunt2Name_L4)

        End With

        ' The caller receives all four rows. Row 0 keeps the main control values in every slot
        ' that rows 1 to 3 override.
        Return Config_Parameters

    End Function
    '-------------------------------------------------------------------------------------------------------------------------------------

End Module
