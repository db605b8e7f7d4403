' Copies one battery-type parameter set from row 0 of a two-dimensional UInt16 array into the
' battery controls of fclsMain. Each column goes through the conversion helper suited to how that
' value is stored, and HighLightChanges is passed on to every helper. Temperature limits are set
' first, then the fixed-position parameters are loaded, then later fields only when
' InverterConfigurationSettingsVersionNumber is high enough. Controls for fields the version lacks
' have their highlighting turned off instead of getting a value. The method ends by optionally
' clearing tab stars and calling AdjustSocSettings once everything is loaded.
Option Explicit On
Option Strict On

Partial Module mConfig
#Region "Battery Type area"
    ''' <summary>
    ''' Precondition: the highest column read grows with the version number, from 43 when the
    ''' version is below 15 up to 59 when it is 45 or more, so a shorter row 0 throws
    ''' IndexOutOfRangeException partway through, leaving some controls already updated.
    ''' </summary>
    Public Sub subLoadArrayToSettings_BattType(ByRef ArrayOfBattTypeParameterValues(,) As UInt16, ByVal HighLightChanges As Boolean, ByVal InvModel As String, ByVal ArraySource As enConfigSource)
        'the reference temperature settings must not be the same
        With fclsMain
            ' These limits are set before any temperature value is loaded, so the incoming values
            ' are checked against limits taken from the same incoming set, not the previous one.
            ' Stored temperatures carry an offset of 10000, so a stored 10025 gives a limit of 25.
            ' The subtraction is done as Integer, so a stored word below 10000 gives a negative
            ' limit rather than wrapping.
            .nudReferenceTemperatureB.Minimum = ArrayOfBattTypeParameterValues(0, 25) - 10000
            .nudMinimumCompensationTemperature.Maximum = ArrayOfBattTypeParameterValues(0, 25) - 10000
            ' Together with the two lines above, this orders the four temperatures as minimum
            ' compensation <= reference A <= reference B <= maximum compensation, with reference A
            ' and B (columns 25 and 26) acting as the boundaries.
            .nudReferenceTemperatureA.Maximum = ArrayOfBattTypeParameterValues(0, 26) - 10000
            .nudMaximumCompensationTemperature.Minimum = ArrayOfBattTypeParameterValues(0, 26) - 10000

            ' Each call hands the raw stored word to the helper matching the control's storage
            ' unit, so moving a control to a different helper changes how its column is
            ' interpreted.
            subUpdateDCVoltageSetting(.nudLowDcShutDown0PercentLoad, ArrayOfBattTypeParameterValues(0, 0), HighLightChanges)
            subUpdateDCVoltageSetting(.nudLowDcShutDown100PercentLoad, ArrayOfBattTypeParameterValues(0, 1), HighLightChanges)
            subUpdateDCVoltageSetting(.nudLowDcShutDownRecovery, ArrayOfBattTypeParameterValues(0, 2), HighLightChanges)
            subUpdateDCVoltageSetting(.nudHighDcAlert, ArrayOfBattTypeParameterValues(0, 3), HighLightChanges)
            subUpdateDCVoltageSetting(.nudHighDcAlertClear, ArrayOfBattTypeParameterValues(0, 4), HighLightChanges)

            subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudMaximumChargeCapability, ArrayOfBattTypeParameterValues(0, 6), HighLightChanges)

            subUpdateDCVoltageSetting(.nudInitialChargeV, ArrayOfBattTypeParameterValues(0, 7), HighLightChanges)
            subUpdateNumericalSetting(.nudInitialChargeI, ArrayOfBattTypeParameterValues(0, 8), HighLightChanges)
            subUpdateNumericalSetting(.nudInitialChargeTime, ArrayOfBattTypeParameterValues(0, 9), HighLightChanges)
            subUpdateDCVoltageSetting(.nudBulkChargeV, ArrayOfBattTypeParameterValues(0, 10), HighLightChanges)
            subUpdateNumericalSetting(.nudBulkChargeI, ArrayOfBattTypeParameterValues(0, 11), HighLightChanges)
            subUpdateNumericalSetting(.nudBulkChargeTime, ArrayOfBattTypeParameterValues(0, 12), HighLightChanges)
            subUpdateDCVoltageSetting(.nudAbsorbChargeV, ArrayOfBattTypeParameterValues(0, 13), HighLightChanges)
            subUpdateNumericalSetting(.nudAbsorbChargeI, ArrayOfBattTypeParameterValues(0, 14), HighLightChanges)
            subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAbsorbIChange, ArrayOfBattTypeParameterValues(0, 15), HighLightChanges)
            subUpdateNumericalSetting(.nudAbsorbChangeTime, ArrayOfBattTypeParameterValues(0, 16), HighLightChanges)
            subUpdateNumericalSetting(.nudAbsorbMaxTime, ArrayOfBattTypeParameterValues(0, 17), HighLightChanges)
            subUpdateDCVoltageSetting(.nudFloatV, ArrayOfBattTypeParameterValues(0, 18), HighLightChanges)
            subUpdateNumericalSetting(.nudFloatI, ArrayOfBattTypeParameterValues(0, 19), HighLightChanges)
            subUpdateDCVoltageSetting(.nudFloatReturn, ArrayOfBattTypeParameterValues(0, 20), HighLightChanges)
            ' Column 5 belongs to this control even though it is loaded out of column order,
            ' beside the float settings.
            subUpdateDCVoltageSetting(.nudInitialReturnVoltage, ArrayOfBattTypeParameterValues(0, 5), HighLightChanges)
            subUpdateDCVoltageSetting(.nudEqualiseV, ArrayOfBattTypeParameterValues(0, 21), HighLightChanges)
            subUpdateNumericalSetting(.nudEqualiseI, ArrayOfBattTypeParameterValues(0, 22), HighLightChanges)

            subUpdateNumericalSettingWhichIsDisplayedInHoursButStoredInMinutes(.nudEqualiseTime, ArrayOfBattTypeParameterValues(0, 23), HighLightChanges)

            ' Reference A and B take the same columns 25 and 26 that set the limits above, so each
            ' lands on the edge of the range just derived for the other.
            subUpdateNumericalSettingWithOffSetOf10000(.nudMinimumCompensationTemperature, ArrayOfBattTypeParameterValues(0, 24), HighLightChanges)
            subUpdateNumericalSettingWithOffSetOf10000(.nudReferenceTemperatureA, ArrayOfBattTypeParameterValues(0, 25), HighLightChanges)
            subUpdateNumericalSettingWithOffSetOf10000(.nudReferenceTemperatureB, ArrayOfBattTypeParameterValues(0, 26), HighLightChanges)
            subUpdateNumericalSettingWithOffSetOf10000(.nudMaximumCompensationTemperature, ArrayOfBattTypeParameterValues(0, 27), HighLightChanges)

            subUpdateNumericalSetting_TemperatureCoefficient(.nudReferenceATemperatureCoefficent, ArrayOfBattTypeParameterValues(0, 28), HighLightChanges)
            subUpdateNumericalSetting_TemperatureCoefficient(.nudReferenceBTemperatureCoefficent, ArrayOfBattTypeParameterValues(0, 29), HighLightChanges)
            subUpdateNumericalSetting(.nudInitialBatteryChargeEfficiency, ArrayOfBattTypeParameterValues(0, 30), HighLightChanges)
            subUpdateNumericalSetting(.nudBulkBatteryChargeEfficiency, ArrayOfBattTypeParameterValues(0, 31), HighLightChanges)
            subUpdateNumericalSetting(.nudAbsorbBatteryChargeEfficiency, ArrayOfBattTypeParameterValues(0, 32), HighLightChanges)
            subUpdateNumericalSetting(.nudMaxDaysBetweenPeriodicEqualise, ArrayOfBattTypeParameterValues(0, 33), HighLightChanges)
            subUpdateDCVoltageSetting(.nudAbsoluteVoltageLimit, ArrayOfBattTypeParameterValues(0, 34), HighLightChanges)
            subUpdateNumericalSetting(.nudBackOffTemperature, ArrayOfBattTypeParameterValues(0, 35), HighLightChanges)
            subUpdateNumericalSetting(.nudBackOffRate, ArrayOfBattTypeParameterValues(0, 36), HighLightChanges)
            subUpdateNumericalSetting(.nudStopSoCOverridePeriodicFloat, ArrayOfBattTypeParameterValues(0, 37), HighLightChanges)
            subUpdateDCVoltageSetting(.nudLowBatteryToStartGenNoLoad, ArrayOfBattTypeParameterValues(0, 38), HighLightChanges)
            subUpdateDCVoltageSetting(.nudLowBatteryToStartGenFullLoad, ArrayOfBattTypeParameterValues(0, 39), HighLightChanges)

            'these values are display as 2 d.p. However they are stored as 3 so must be multiplied by 1000 to give an integer.
            subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(.nudPeukertsExponent, ArrayOfBattTypeParameterValues(0, 40), HighLightChanges)
            subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(.nudSocKOne, ArrayOfBattTypeParameterValues(0, 41), HighLightChanges)
            subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(.nudSocKTwo, ArrayOfBattTypeParameterValues(0, 42), HighLightChanges)

            subUpdateNumericalSetting(.nudSocKThree, ArrayOfBattTypeParameterValues(0, 43), HighLightChanges)

            ' Runs on every load, before the version checks below, whatever the version number.
            Call InhibitNewFunctionsInBatteryArea()

            ' Each later block follows the same pattern: if the version reaches the threshold, the
            ' field is loaded; otherwise DoChangeHighLighting is called with False for the
            ' control, so no change mark is shown for a value it was not given.
            If InverterConfigurationSettingsVersionNumber >= 15 Then
                subUpdateNumericalSetting(.nudMaxDaysBetweenPeriodicRecharge, ArrayOfBattTypeParameterValues(0, 44), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudMaxDaysBetweenPeriodicRecharge, False)
            End If

            ' Thresholds rise through 29, 31, 35, 38 and 45. For example, version 38 loads columns
            ' up to 54 but skips the surge settings in columns 57 to 59.
            If InverterConfigurationSettingsVersionNumber >= 29 Then
                subUpdateNumericalSetting(.nudHighBatteryTempProtectionLimit, ArrayOfBattTypeParameterValues(0, 46), HighLightChanges)
                subUpdateDCVoltageSetting(.nudAcCoupledHiBatteryInstantTripV, ArrayOfBattTypeParameterValues(0, 47), HighLightChanges)
                ' The soft-battery setting feeds a checkbox-style control rather than a numeric
                ' one, so it has its own helper for the stored word in column 48.
                subUpdateSoftBatterySetting(.cbSoftBattery, ArrayOfBattTypeParameterValues(0, 48), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudHighBatteryTempProtectionLimit, False)
                .DoChangeHighLighting(.nudAcCoupledHiBatteryInstantTripV, False)
                .DoChangeHighLighting(.cbSoftBattery, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 31 Then
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudAcCoupledHighBatteryTripDelay, ArrayOfBattTypeParameterValues(0, 49), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudAcCoupledHighBatteryTripDelay, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 35 Then
                ' Three of these four go through the offset-100 deci-unit helper, while the
                ' current-target scale uses the plain deci-unit helper, so these columns are not
                ' interchangeable between helpers.
                subUpdateNumericalSettingWhichIsStoredInDeciUnitsOffset100(.nudAcCoupledHighBatteryTripScaleVolt, ArrayOfBattTypeParameterValues(0, 50), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnitsOffset100(.nudAcCoupledHighBatteryTripScaleCurrent, ArrayOfBattTypeParameterValues(0, 51), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnitsOffset100(.nudBMSBatteryFloatVoltageScale, ArrayOfBattTypeParameterValues(0, 52), HighLightChanges)
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudBMSBatteryCurrentTargetScale, ArrayOfBattTypeParameterValues(0, 53), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudAcCoupledHighBatteryTripScaleVolt, False)
                .DoChangeHighLighting(.nudAcCoupledHighBatteryTripScaleCurrent, False)
                .DoChangeHighLighting(.nudBMSBatteryFloatVoltageScale, False)
                .DoChangeHighLighting(.nudBMSBatteryCurrentTargetScale, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 38 Then
                subUpdateNumericalSetting(.nudInitialReturnSoC, ArrayOfBattTypeParameterValues(0, 54), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudInitialReturnSoC, False)
            End If

            If InverterConfigurationSettingsVersionNumber >= 45 Then
                ' Columns 55 and 56 are not read in this method; the surge settings start at
                ' column 57.
                subUpdateNumericalSettingWhichIsStoredInDeciUnits(.nudBMSBatteryDischargeSurgeTime, ArrayOfBattTypeParameterValues(0, 57), HighLightChanges)
                subUpdateNumericalSetting(.nudBMSBatteryDischargeSurgePercent, ArrayOfBattTypeParameterValues(0, 58), HighLightChanges)
                subUpdateNumericalSetting(.nudBMSBatteryDischargeSurgeDuty, ArrayOfBattTypeParameterValues(0, 59), HighLightChanges)
            Else
                .DoChangeHighLighting(.nudBMSBatteryDischargeSurgeTime, False)
                .DoChangeHighLighting(.nudBMSBatteryDischargeSurgePercent, False)
                .DoChangeHighLighting(.nudBMSBatteryDischargeSurgeDuty, False)
            End If

            ' When loading without highlighting, the star markers are cleared from every tab so
            ' nothing appears changed. With highlighting on, any existing stars are left as they
            ' are.
            If HighLightChanges = False Then Call subRemoveStarsFromAllTabs()
            ' Called last, after every value and version-gated field is in place, so the
            ' state-of-charge adjustments act on the complete new set.
            .AdjustSocSettings()
        End With
    End Sub
#End Region
End Module
