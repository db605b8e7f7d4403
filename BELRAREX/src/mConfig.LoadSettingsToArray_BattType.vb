' Builds a four-row, 128-column table of battery-type settings for the inverter configuration from
' the numeric and combo-box controls on fclsMain. Row 0 is filled slot by slot through a converter
' helper chosen for each control. Row 0 is then copied whole into row 1, where the three low-DC
' shutdown slots are rescaled by 0.99 (with floors on older settings versions) and slots 52 and 53
' are set to 1000. Rows 2 and 3 are copied from the finished row 1, so the order of the copies
' decides which adjustments each later row carries.
Option Explicit On
Imports System.Math

Partial Module mConfig

    Public Function fnLoadSettingsToArray_BattType(ByVal InvModel As String) As UInt16(,)
        ' Columns not assigned below (45, 55, 56 and 60 through 127) keep the UInt16 default of 0
        ' in every row.
        Dim ArrayToReturn(0 To 3, 0 To 127) As UInt16 '0 = Item (Put Into Config List), 1 = Item Value (Set To Inverter(default or what user has entered)

        With fclsMain

            ' Each slot index is a fixed position in the table, and the helper used for each
            ' control decides the number stored there, so switching a control to a different
            ' helper changes the value written into that slot.
            ArrayToReturn(0, 0) = fnGetDCVoltNumericalValue(.nudLowDcShutDown0PercentLoad)
            ArrayToReturn(0, 1) = fnGetDCVoltNumericalValue(.nudLowDcShutDown100PercentLoad)
            ArrayToReturn(0, 2) = fnGetDCVoltNumericalValue(.nudLowDcShutDownRecovery)

            ArrayToReturn(0, 3) = fnGetDCVoltNumericalValue(.nudHighDcAlert)
            ArrayToReturn(0, 4) = fnGetDCVoltNumericalValue(.nudHighDcAlertClear)

            ArrayToReturn(0, 5) = fnGetDCVoltNumericalValue(.nudInitialReturnVoltage)

            ArrayToReturn(0, 6) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudMaximumChargeCapability)

            ArrayToReturn(0, 7) = fnGetDCVoltNumericalValue(.nudInitialChargeV)
            ArrayToReturn(0, 8) = fnGetNumericalValue(.nudInitialChargeI)
            ArrayToReturn(0, 9) = fnGetNumericalValue(.nudInitialChargeTime)

            ArrayToReturn(0, 10) = fnGetDCVoltNumericalValue(.nudBulkChargeV)
            ArrayToReturn(0, 11) = fnGetNumericalValue(.nudBulkChargeI)
            ArrayToReturn(0, 12) = fnGetNumericalValue(.nudBulkChargeTime)

            ArrayToReturn(0, 13) = fnGetDCVoltNumericalValue(.nudAbsorbChargeV)
            ArrayToReturn(0, 14) = fnGetNumericalValue(.nudAbsorbChargeI)
            ArrayToReturn(0, 15) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudAbsorbIChange)
            ArrayToReturn(0, 16) = fnGetNumericalValue(.nudAbsorbChangeTime)
            ArrayToReturn(0, 17) = fnGetNumericalValue(.nudAbsorbMaxTime)

            ArrayToReturn(0, 18) = fnGetDCVoltNumericalValue(.nudFloatV)
            ArrayToReturn(0, 19) = fnGetNumericalValue(.nudFloatI)
            ArrayToReturn(0, 20) = fnGetDCVoltNumericalValue(.nudFloatReturn)

            ArrayToReturn(0, 21) = fnGetDCVoltNumericalValue(.nudEqualiseV)
            ArrayToReturn(0, 22) = fnGetNumericalValue(.nudEqualiseI)
            ArrayToReturn(0, 23) = fnGetNumericalValueWhichIsDisplayedInHoursButStoredInMinutes(.nudEqualiseTime)

            ArrayToReturn(0, 24) = fnGetNumericalValueWithOffSetOf10000(.nudMinimumCompensationTemperature)
            ArrayToReturn(0, 25) = fnGetNumericalValueWithOffSetOf10000(.nudReferenceTemperatureA)
            ArrayToReturn(0, 26) = fnGetNumericalValueWithOffSetOf10000(.nudReferenceTemperatureB)
            ArrayToReturn(0, 27) = fnGetNumericalValueWithOffSetOf10000(.nudMaximumCompensationTemperature)
            ArrayToReturn(0, 28) = fnGetNumericalValue_TemperatureCoeficients(.nudReferenceATemperatureCoefficent)
            ArrayToReturn(0, 29) = fnGetNumericalValue_TemperatureCoeficients(.nudReferenceBTemperatureCoefficent)

            ArrayToReturn(0, 30) = fnGetNumericalValue(.nudInitialBatteryChargeEfficiency)
            ArrayToReturn(0, 31) = fnGetNumericalValue(.nudBulkBatteryChargeEfficiency)
            ArrayToReturn(0, 32) = fnGetNumericalValue(.nudAbsorbBatteryChargeEfficiency)

            ArrayToReturn(0, 33) = fnGetNumericalValue(.nudMaxDaysBetweenPeriodicEqualise)

            ArrayToReturn(0, 34) = fnGetDCVoltNumericalValue(.nudAbsoluteVoltageLimit)

            ArrayToReturn(0, 35) = fnGetNumericalValue(.nudBackOffTemperature)
            ArrayToReturn(0, 36) = fnGetNumericalValue(.nudBackOffRate)
            ArrayToReturn(0, 37) = fnGetNumericalValue(.nudStopSoCOverridePeriodicFloat)

            ArrayToReturn(0, 38) = fnGetDCVoltNumericalValue(.nudLowBatteryToStartGenNoLoad)
            ArrayToReturn(0, 39) = fnGetDCVoltNumericalValue(.nudLowBatteryToStartGenFullLoad)

            ArrayToReturn(0, 40) = fnGetNumericalValueInMiliUnits(.nudPeukertsExponent)
            ArrayToReturn(0, 41) = fnGetNumericalValueInMiliUnits(.nudSocKOne)
            ArrayToReturn(0, 42) = fnGetNumericalValueInMiliUnits(.nudSocKTwo)
            ArrayToReturn(0, 43) = fnGetNumericalValue(.nudSocKThree)

            ArrayToReturn(0, 44) = fnGetNumericalValue(.nudMaxDaysBetweenPeriodicRecharge)
            ArrayToReturn(0, 46) = fnGetNumericalValue(.nudHighBatteryTempProtectionLimit)
            ArrayToReturn(0, 47) = fnGetDCVoltNumericalValue(.nudAcCoupledHiBatteryInstantTripV)
            ArrayToReturn(0, 48) = fnGetComboBoxValue(.cbSoftBattery) 'Soft Battery Enabled
            ArrayToReturn(0, 49) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudAcCoupledHighBatteryTripDelay)
            ArrayToReturn(0, 50) = fnGetNumericalValueWhichIsStoredInDeciUnitsOffset100(.nudAcCoupledHighBatteryTripScaleVolt)
            ArrayToReturn(0, 51) = fnGetNumericalValueWhichIsStoredInDeciUnitsOffset100(.nudAcCoupledHighBatteryTripScaleCurrent)

            ArrayToReturn(0, 52) = fnGetNumericalValueWhichIsStoredInDeciUnitsOffset100(.nudBMSBatteryFloatVoltageScale)
            ArrayToReturn(0, 53) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudBMSBatteryCurrentTargetScale)

            ArrayToReturn(0, 54) = fnGetNumericalValue(.nudInitialReturnSoC)

            ArrayToReturn(0, 57) = fnGetNumericalValueWhichIsStoredInDeciUnits(.nudBMSBatteryDischargeSurgeTime)
            ArrayToReturn(0, 58) = fnGetNumericalValue(.nudBMSBatteryDischargeSurgePercent)
            ArrayToReturn(0, 59) = fnGetNumericalValue(.nudBMSBatteryDischargeSurgeDuty)
        End With

        ' Row 1 starts as an exact copy of row 0, so every slot not overwritten below keeps the
        ' user's entered value; this copy must come before the overrides, or it would wipe them
        ' out.
        Insert1DimConfigArrayInto2DimConfigArray(ArrayToReturn, 1, Get1DimConfigArrayFrom2DimConfigArray(ArrayToReturn, 0))
        ' The version number is read from shared state at call time, so the branch taken depends
        ' on what was loaded before this function runs.
        If InverterConfigurationSettingsVersionNumber >= 39 Then
            ' The Double product is narrowed back to UInt16 with rounding, for example 2400
            ' becomes 2376; this branch applies no floor, so small entries can scale below the
            ' limits used in the older branch.
            ArrayToReturn(1, 0) = fnGetDCVoltNumericalValue(fclsMain.nudLowDcShutDown0PercentLoad) * 0.99
            ArrayToReturn(1, 1) = fnGetDCVoltNumericalValue(fclsMain.nudLowDcShutDown100PercentLoad) * 0.99
            ArrayToReturn(1, 2) = fnGetDCVoltNumericalValue(fclsMain.nudLowDcShutDownRecovery) * 0.99
        Else
            ' On older versions the scaled value cannot fall below the floor: 1600 scales to 1584,
            ' so Max returns 1650 instead.
            ArrayToReturn(1, 0) = Max(fnGetDCVoltNumericalValue(fclsMain.nudLowDcShutDown0PercentLoad) * 0.99, 1650) 'Limit To 1.65V
            ArrayToReturn(1, 1) = Max(fnGetDCVoltNumericalValue(fclsMain.nudLowDcShutDown100PercentLoad) * 0.99, 1650) 'Value Set In Inverter * 0.99 (DC Shutdown Delta Voltage Correction Calculation Inside Inverter)
            ' Recovery uses its own higher floor; 2000 scales to 1980, which is above 1900 and is
            ' kept as is.
            ArrayToReturn(1, 2) = Max(fnGetDCVoltNumericalValue(fclsMain.nudLowDcShutDownRecovery) * 0.99, 1900)
        End If
        ' Slots 52 and 53 in row 0 hold the scale values read from the form, but row 1 and the
        ' rows later copied from it always get 1000 here, whatever the user entered.
        ArrayToReturn(1, 52) = 1000
        ArrayToReturn(1, 53) = 1000

        ' Rows 2 and 3 copy row 1 after its adjustments, so they carry the 0.99 scaling and the
        ' fixed 1000s rather than the raw row-0 values.
        Insert1DimConfigArrayInto2DimConfigArray(ArrayToReturn, 2, Get1DimConfigArrayFrom2DimConfigArray(ArrayToReturn, 1))
        Insert1DimConfigArrayInto2DimConfigArray(ArrayToReturn, 3, Get1DimConfigArrayFrom2DimConfigArray(ArrayToReturn, 1))
        ' Row 0 still holds the unscaled form values; only rows 1 to 3 carry the adjustments made
        ' above.
        Return ArrayToReturn
    End Function

End Module
