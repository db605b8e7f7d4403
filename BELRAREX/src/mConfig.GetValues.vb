Option Strict On
Option Explicit On

Imports System.IO


Partial Module mConfig

    'Config Constants
    'Used to Identify Where Configs Came From
    Friend Enum enConfigSource
        ''' <summary>
        ''' These values are fixed explicitly, so each member keeps its number if members are added
        ''' or reordered.
        ''' </summary>
        File = 0
        Defaults = 1
        Inverter = 2
        FirmwareTemp = 3
    End Enum

    Public Enum enDisplayConfigErrors As Byte
        Singles
        Collected
        Silent
    End Enum


    ''' <summary>
    ''' Minutes since midnight, 0 to 1439, which always fits UInt16; e.g. 13:45 gives 825. The date
    ''' part is ignored.
    ''' </summary>
    Public Function fnGetTimeValue(ByRef dtpToGetValueFrom As DateTimePicker) As UInt16

        fclsMain.DoChangeHighLighting(dtpToGetValueFrom, False)

        Dim BackingVariable As Integer = 0
        BackingVariable = dtpToGetValueFrom.Value.Hour * 60 + dtpToGetValueFrom.Value.Minute
        Return CType(BackingVariable, UInt16)
    End Function

    Public Function fnGetStopTimeWithDisableValue(ByRef dtpToGetValueFrom As DateTimePicker, ByRef cbToGetValueFrom As AntiScrollComboBox) As UInt16

        fclsMain.DoChangeHighLighting(dtpToGetValueFrom, False)

        Dim BackingVariable As Integer = 0
        Select Case cbToGetValueFrom.Text
            Case "Disabled"
                ' 1440 is one past the last real minute (23:59 = 1439), so it marks the stop time
                ' as off without matching any time of day. Any other combo text leaves 0, which
                ' reads as midnight.
                BackingVariable = 1440
            Case "Enabled"
                BackingVariable = CType(dtpToGetValueFrom.Value.Hour * 60 + dtpToGetValueFrom.Value.Minute, Integer)
        End Select
        Return CType(BackingVariable, UInt16)
    End Function

    Public Function fnGetStopTimeWithOutDisableValue(ByRef dtpToGetValueFrom As DateTimePicker) As UInt16

        fclsMain.DoChangeHighLighting(dtpToGetValueFrom, False)

        Dim BackingVariable As Integer = dtpToGetValueFrom.Value.Hour * 60 + dtpToGetValueFrom.Value.Minute
        Return CType(BackingVariable, UInt16)
    End Function

    'The day and Month DateTimePickers hold their value as A calendar day, but the date program an integer integer - calender day + month
    Public Function fnGetMonthFromDayMonthDTPWBC(ByRef dtpToGetValueFrom As DateTimePicker) As UInt16

        fclsMain.DoChangeHighLighting(dtpToGetValueFrom, False)

        ' Only the month, 1 to 12, is returned; the day is read separately and the year is
        ' dropped.
        Return CType(dtpToGetValueFrom.Value.Month, UInt16)
    End Function

    'The day and Month DateTimePickers hold their value as A calendar day, but the date program an integer integer - calender day + month
    Public Function fnGetDayFromDayMonthDTPWBC(ByRef dtpToGetValueFrom As DateTimePicker) As UInt16

        fclsMain.DoChangeHighLighting(dtpToGetValueFrom, False)

        Return CType(dtpToGetValueFrom.Value.Day, UInt16)
    End Function

    'encoded on inverter with a straight conversion
    Public Function fnGetNumericalValue(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' CType from Decimal rounds to the nearest integer, halves to even, and throws
        ' OverflowException outside 0 to 65535. The same holds for every converter below.
        Return CType(nudToGetValueFrom.Value, UInt16)
    End Function

    Public Function fnGetCTRatioValue(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' Sent as the ratio divided by 5, e.g. 200 gives 40; 12 gives 2.4, which rounds to 2.
        Return CType(nudToGetValueFrom.Value / 5D, UInt16)
    End Function

    Public Function fnGetNumericalValueAndChangeSign(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' The value is negated before conversion, so the control must hold zero or less: -12 gives
        ' 12, and any positive entry overflows.
        Return CType(-1D * nudToGetValueFrom.Value, UInt16)
    End Function

    'encoded on inverter with an offset of 100 units so that the UInt16 can show -20 to 105 for example
    Public Function fnGetNumericalValueWhichIsStoredInDeciUnitsOffset100(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. -20 gives 800 and 105 gives 2050; entries below -100 cannot be encoded.
        Return CType(((nudToGetValueFrom.Value + 100D) * 10), UInt16)
    End Function

    'encoded on inverter as 10 bits of an integer
    Public Function fnGetNumericalValueWhichIsStoredInDeciUnits(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. 12.5 gives 125.
        Return CType(nudToGetValueFrom.Value * 10, UInt16)
    End Function

    'encoded on inverter as 10 bits of an integer and should be converted to negative before being sent to inverter
    Public Function fnGetNumericalValueWhichIsStoredInDeciUnitsAndChangeSign(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. -4.5 gives 45; as above, only zero or negative entries convert.
        Return CType(-1D * nudToGetValueFrom.Value * 10, UInt16)
    End Function

    'encoded on inverter as 7 bits of an integer
    Public Function fnGetNumericalValueWhichIsStoredInCentiUnits(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. 0.25 gives 25.
        Return CType(nudToGetValueFrom.Value * 100D, UInt16)
    End Function

    'encoded on inverter as 5 bits of an integer
    Public Function fnGetNumericalValueWhichIsStoredInQuinquadeciUnits(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. 2 gives 30.
        Return CType(nudToGetValueFrom.Value * 15D, UInt16)
    End Function

    'encoded on inverter as a number of minutes ... must be multiplied by 60 before being sent to inverter
    Public Function fnGetNumericalValueWhichIsDisplayedInHoursButStoredInMinutes(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. 1.5 hours gives 90; the largest entry that fits is 1092.25 hours.
        Return CType(nudToGetValueFrom.Value * 60, UInt16)
    End Function

    'encoded on inverter with an offset of 10000 ... must be WBHighByte by 10000 before being sent to inverter
    Public Function fnGetNumericalValueWithOffSetOf10000(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. -250 gives 9750; the usable range is -10000 to 55535.
        Return CType(nudToGetValueFrom.Value + 10000D, UInt16)
    End Function

    'encoded on inverter as power Values in Watts
    Public Function fnGetNumericalValueInMiliUnits(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' e.g. 12.345 gives 12345; anything above 65.535 overflows.
        Return CType(nudToGetValueFrom.Value * 1000, UInt16)
    End Function

    'convert from unconventional form used by dsp to 2 UInt16
    Public Function fnGet32bitNumericalValueInMiliUnits(ByRef nudToGetValueFrom As NumericUpDown) As UInt16()

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' For values too large for one register: 100.5 gives 100500, which is then split into two
        ' 16-bit words.
        Dim CompositeUIntValue As UInt32 = CType(nudToGetValueFrom.Value * 1000D, UInt32)
        Return fnConvert1UIntToAUShortArray(CompositeUIntValue)
    End Function

    'Used for the Temperature Drop of Inverter Power Graph - Must be Offset by 1 Scale
    Public Function fnGetNumericalValue_TemperatureCoeficients(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        ' Scaled by 1000, then offset by 10000, e.g. -0.4 gives 9600; the usable range is -10 to
        ' 55.535.
        Return CType((nudToGetValueFrom.Value * 1000D) + 10000D, UInt16)
    End Function

    ''' <summary>
    ''' Converts a pack voltage to per-cell thousandths using the model's cell count, e.g. 52.8 over
    ''' 24 cells gives 2200.
    ''' </summary>
    Public Function fnGetDCVoltNumericalValue(ByRef nudToGetValueFrom As NumericUpDown) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)

        'Select whether battey cell count is 12 or 6
        Return CType((nudToGetValueFrom.Value / GetInvertersBatteryCellCount(fclsMain.cbInverterModel.Text)) * 1000D, UInt16)
    End Function

    Public Function fnGetAverageBatteryToStartGeneratorSettingValue(ByRef nudToGetValueFrom As NumericUpDown) As UInt16()

        ' Highlighting is reset inside the 32-bit helper, so it is not repeated here.
        Return fnGet32bitNumericalValueInMiliUnits(nudToGetValueFrom)
    End Function

    Public Sub subUpdateAverageBatteryToStartGeneratorSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewvalueLoWord As UInt16, ByVal NewValueHiWord As UInt16, ByVal HighLightChanges As Boolean)

        'Check if high word is 65535 which is a temp bug workaround as the DSP sends this when volts are over your parameters
        If NewValueHiWord = &HFFFF Then NewValueHiWord = &H0

        'take DSP formatted value and convert to unconventional 32 bit, this was set parameters, set like this to make code eaiser to read
        Dim UntextWordValue As UInt32 = fnConvert2UShortsInto1Uint(NewvalueLoWord, NewValueHiWord)
        ' Milli-units back to units, rounded to two places; with the high word cleared above, a
        ' low word of 52000 gives 52.
        Dim RoundedUntextWordValue As Decimal = RealRound(UntextWordValue / 1000, 2)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, RoundedUntextWordValue, HighLightChanges, False)
    End Sub

    ''' <summary>
    ''' Every unit is converted to kW times 100. MinimumPowerLimit and the cap are in kW and are
    ''' scaled the same way.
    ''' </summary>
    Public Function fnGetInputPowerSettingValue(ByRef nudInputPowerToGetValueFrom As NumericUpDown, ByRef cbUnitsOfInputPowerToGet As AntiScrollComboBox, ByVal MinimumPowerLimit As Decimal, Optional ByVal LimitMaximumPowerToExtremeKW As Boolean = True) As UInt16

        fclsMain.DoChangeHighLighting(nudInputPowerToGetValueFrom, False)

        ' Unrecognised unit text leaves 0, which the minimum check then raises.
        Dim BackingVariable As Decimal
        'Convert the value in AC units to kW times 100
        Select Case cbUnitsOfInputPowerToGet.Text
            Case "kW"
                BackingVariable = nudInputPowerToGetValueFrom.Value * 100D
            Case "A"
                ' Amps times 240 V gives watts; dividing by 10 instead of 1000 leaves kW times
                ' 100, e.g. 32 A gives 768 (7.68 kW).
                BackingVariable = nudInputPowerToGetValueFrom.Value * 240D / 10D
            Case "kVA"
                ' Assumes a power factor of 0.8, e.g. 10 kVA gives 800.
                BackingVariable = nudInputPowerToGetValueFrom.Value * 0.8D * 100D
        End Select

        'Stop the Power Setting being set to a Negative Value
        'and limit the AC Power Setting to a value equal to the SOLAR
        'PRODUCTION CAPACITY of the connected SP-PRO system controller
        If LimitMaximumPowerToExtremeKW = True And BackingVariable > (ACSourcePowerMaxExtremeKW * 100D) Then

            BackingVariable = ACSourcePowerMaxExtremeKW * 100D
        ElseIf BackingVariable < (MinimumPowerLimit * 100D) Then

            BackingVariable = MinimumPowerLimit * 100D
        End If
        ' When the cap applies, the ElseIf skips the minimum check. With the cap off only the
        ' minimum applies, so results above 655.35 kW throw OverflowException.
        Return CType(BackingVariable, UInt16)
    End Function

    Public Function fnGetPowerFactorSettingValue(ByRef nudToGetValueFrom As NumericUpDown, ByRef cbForPhaseReference As AntiScrollComboBox) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)
        fclsMain.DoChangeHighLighting(cbForPhaseReference, False)

        Try
            ' Reactive over active power, with 4096 as 1.0: a factor of 0.9 gives tan(acos 0.9) ≈
            ' 0.484, so 1984, and 1.0 gives 0. Below about 0.124 the ratio exceeds 8, Int16
            ' overflows, and the Catch returns 0.
            Dim BackingVariable As Int16
            'Calculate the Active Power from the Reactive Power
            BackingVariable = CType(Math.Tan(Math.Acos(CType(nudToGetValueFrom.Value, Double))) * 4096, Int16)

            'Negate the number if shifting out of Phase
            If cbForPhaseReference.SelectedIndex > 0 Then
                ' Any entry after the first negates the value; with nothing selected (index -1)
                ' the sign stays positive.
                BackingVariable = CType(-BackingVariable, Int16)
            End If

            'Encode for trasmission to the inverter protocol
            Return fnConvert16bitSignedToUnsigned(BackingVariable)
        Catch ex As Exception
            ' Any failure returns 0, the same register value as a power factor of 1.0.
            Return 0
        End Try
    End Function

    Public Function fnGetCosPhiPowerFactorSettingValue(ByRef nudToGetValueFrom As NumericUpDown, ByRef cbForPhaseReference As AntiScrollComboBox) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)
        fclsMain.DoChangeHighLighting(cbForPhaseReference, False)

        Try
            ' (1 - pf) with 4096 as 1.0: 0.95 gives 204.8, which rounds to 205.
            Dim BackingVariable As Int16
            'Calculate the Active Power from the Reactive Power
            BackingVariable = CShort((1D - nudToGetValueFrom.Value) * 4096D)

            'Negate the number if shifting out of Phase
            If cbForPhaseReference.SelectedIndex > 0 Then
                BackingVariable = CShort(-BackingVariable)
            End If

            'Encode for trasmission to the inverter protocol
            Return fnConvert16bitSignedToUnsigned(BackingVariable)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    'Constant Var
    Public Function fnGetConstantVarSettingValue(ByRef nudToGetValueFrom As NumericUpDown, ByRef cbForPhaseReference As AntiScrollComboBox) As UInt16

        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)
        fclsMain.DoChangeHighLighting(cbForPhaseReference, False)

        Try
            ' Displayed in tenths, e.g. 12.3 gives 123; beyond ±3276.7 the conversion throws and 0
            ' is returned.
            Dim BackingVariable As Int16
            'Get the reading from the numeric updown and multiply by 10 because displayed in deciVar
            BackingVariable = CShort(nudToGetValueFrom.Value * 10D)

            'Negate the number if shifting out of Phase
            If cbForPhaseReference.SelectedIndex > 0 Then BackingVariable = CShort(-BackingVariable)

            'Encode for trasmission to the inverter protocol
            Return fnConvert16bitSignedToUnsigned(BackingVariable)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    'Insert 1 Dimensional String Array (for reading a File to Datagridview Cell) to Two Dimensional String Array
    Public Sub Insert1DimFileArrayTo2DimColumn(ByRef Target2DimArrayToInsertInto As String(,), ByVal ColumnOf2DimArrayToInsertInto As Integer, ByVal Source1DimArray As String())

        ' The count comes from the target's first dimension, not the source, so the source needs
        ' at least that many entries; extra entries are ignored.
        Dim LengthOfSourceArray As Integer = Target2DimArrayToInsertInto.GetLength(0)

        For Count = 0 To LengthOfSourceArray - 1
            Target2DimArrayToInsertInto(Count, ColumnOf2DimArrayToInsertInto) = Source1DimArray(Count)
        Next
    End Sub


    Public Sub Insert1DimConfigArrayInto2DimConfigArray(ByRef Target2DimArrayToInsertInto As UInt16(,), ByVal IndexOf2DimArrayToInsertInto As Integer, ByVal Source1DimArray As UInt16())

        ' The count comes from the source, so the target's second dimension must be at least that
        ' long.
        Dim LengthOfSourceArray As Integer = Source1DimArray.GetLength(0)

        For Count = 0 To LengthOfSourceArray - 1
            Target2DimArrayToInsertInto(IndexOf2DimArrayToInsertInto, Count) = Source1DimArray(Count)
        Next
    End Sub

    'Get a One Dimensional Config Array from a Two Dimensional Config Array
    Public Function Get1DimConfigArrayFrom2DimConfigArray(ByRef Source2DimArray As UInt16(,), ByVal IndexOfSource2DimArray As Integer) As UInt16()

        ' Copies a whole row; the result length always equals the second dimension.
        Dim Upperbound2DimArray As Integer = Source2DimArray.GetLength(1)
        Dim BackingVariable(Upperbound2DimArray - 1) As UInt16


        For Count = 0 To BackingVariable.Length - 1
            BackingVariable(Count) = Source2DimArray(IndexOfSource2DimArray, Count)
        Next

        Return BackingVariable
    End Function

    'Get a One Dimensional String Array from a Column of Two Dimensional String Array
    Public Function Get1DimFileArrayFrom2DimColumn(ByRef Source2DimArray As String(,), ByVal ColumnNo As Integer) As String()

        ' Copies a whole column; the result length always equals the first dimension.
        Dim Upperbound2DimArray As Integer = Source2DimArray.GetLength(0) - 1
        Dim BackingVariable(Upperbound2DimArray) As String


        For Count = 0 To Upperbound2DimArray
            BackingVariable(Count) = Source2DimArray(Count, ColumnNo)
        Next
        Return BackingVariable
    End Function

End Module
