Imports BELRAREX.mGLOBALS
Module mDataConvert
    ''' <summary>
    ''' Holds the string-inverter family chosen by the model-number lookup further down. That lookup
    ''' resets this field to Unsupported on every call and then sets it to a different family before
    ''' trying each of its tables, so the field reflects only the most recent lookup and the table
    ''' that matched in it.
    ''' </summary>
    Friend StringInverterDetectedOnManagedAC As enStringInverterSupport
    ''' <summary>
    ''' The decimal places forced on every converter that calls RDDecimalPlaces while
    ''' RAndDModeEnabled is True. Converters that never call RDDecimalPlaces keep the caller's
    ''' places whatever this field holds.
    ''' </summary>
    Friend DecimalPlacesInRDMode As Integer = 2
    ''' <summary>
    ''' Overwrites the caller's DecimalPlaces through ByRef, and only when RAndDModeEnabled is set.
    ''' With the default of 2, a converter asked for 1 place rounds and formats with 2 places in
    ''' that mode. It must run before RealRound and ReturnFormatString read the value, so that the
    ''' rounding and the printed digits agree.
    ''' </summary>
    Friend Sub RDDecimalPlaces(ByRef DecimalPlaces As Integer)
        If RAndDModeEnabled Then
            DecimalPlaces = DecimalPlacesInRDMode
        End If
    End Sub

    ''' <summary>
    ''' Builds a DateTime from a seconds count split across two 16-bit words and counted from the
    ''' epoch held in Years2000. Each word is expected to be 0 to 65535. The low word is ORed in
    ''' without masking, so any bits above 16 in it would merge with the shifted high word.
    ''' </summary>
    Friend Function ConvertSecondsfromYear2000ToVBDateTime(TimeStamp_LoWord As Long, TimeStamp_HiWord As Long) As DateTime
        ' The epoch is rebuilt on every call, and its Ticks value is the zero point that the
        ' seconds count is added to.
        Dim Years2000 As New DateTime(2001, 1, 1)
        Dim LongSeconds As Long
        Dim CSharpSeconds As Long
        Dim CSharpDateTime As DateTime
        ' The high word moves up 16 bits and is ORed with the low word: low &H5678 and high &H1234
        ' give &H12345678 seconds.
        LongSeconds = TimeStamp_LoWord Or (TimeStamp_HiWord << 16)
        ' DateTime ticks are 100 ns long, so one second is 10,000,000 ticks. The seconds are
        ' converted to ticks before the epoch's ticks are added.
        CSharpSeconds = LongSeconds * 10000000
        ' A tick total outside the range DateTime supports makes this constructor throw
        ' ArgumentOutOfRangeException.
        CSharpDateTime = New DateTime(CSharpSeconds + Years2000.Ticks)
        Return CSharpDateTime
    End Function

    ''' <summary>
    ''' Same conversion as the two-word overload, for a count that is already combined. A negative
    ''' count gives a time before the epoch, down to the limit of the DateTime range.
    ''' </summary>
    Friend Function ConvertSecondsfromYear2000ToVBDateTime(TimeStamp As Long) As DateTime
        Dim Years2000 As New DateTime(2001, 1, 1)
        Dim LongSeconds As Long
        Dim CSharpSeconds As Long
        Dim CSharpDateTime As DateTime
        LongSeconds = TimeStamp
        CSharpSeconds = LongSeconds * 10000000
        CSharpDateTime = New DateTime(CSharpSeconds + Years2000.Ticks)
        Return CSharpDateTime
    End Function

    ''' <summary>
    ''' Inverse of the two converters above. Integer division of the tick difference by 10,000,000
    ''' drops any fractional second, so a time 90.7 s after the epoch gives 90. A time before the
    ''' epoch gives a negative count, and the conversion to UInt32 then throws OverflowException. So
    ''' does a count past the UInt32 maximum.
    ''' </summary>
    Friend Function ConvertVBDateTimeToSecondsfromYear2000(DateTime As DateTime) As UInt32
        Dim Years2000 As New DateTime(2001, 1, 1)
        Return CType((DateTime.Ticks - Years2000.Ticks) \ 10000000, UInt32)
    End Function

    ''' <summary>
    ''' Estimates the remaining time by assuming progress keeps its average rate so far: remaining =
    ''' elapsed × (100 − percent) / percent. For example, 60 s elapsed at 25 % gives 60 × 75 / 25 =
    ''' 180 s, which the general short TimeSpan format shows as 0:03:00.
    ''' </summary>
    Friend Function ConvertElapsedTimeToEstimatedTimespanRemaining(StartTime As DateTime, PercentComplete As Single) As String
        Dim SecondsElapsed As New Double
        Dim SecondsToGo As New Double
        Dim TimeToGoAsTimespan As TimeSpan
        Dim EstimatedTimespan As String
        ' Zero or negative progress would divide by zero or give a negative estimate, so the
        ' placeholder text is returned before any arithmetic runs.
        If PercentComplete <= 0 Then Return "Wait..."
        ' The elapsed time is measured against local Now, so StartTime must come from the same
        ' clock for the difference to mean anything.
        SecondsElapsed = (Now - StartTime).TotalSeconds
        SecondsToGo = SecondsElapsed * (100 - PercentComplete) / PercentComplete
        ' 86400 is the number of seconds in a day. Any longer estimate is replaced by text instead
        ' of being formatted.
        If SecondsToGo > 86400 Then
            EstimatedTimespan = "More than a day"
        ElseIf SecondsToGo <= 0 Then
            EstimatedTimespan = "00:00"
        Else
            ' Int drops the fractional seconds before the TimeSpan is built, so 179.9 s shows as
            ' 0:02:59.
            TimeToGoAsTimespan = TimeSpan.FromSeconds(Int(SecondsToGo))
            ' The "g" format omits the day part when it is zero, and every duration that reaches
            ' this line is under a day.
            EstimatedTimespan = TimeToGoAsTimespan.ToString("g")
        End If
        Return EstimatedTimespan
    End Function

    ''' <summary>
    ''' Uses the same projection as ConvertElapsedTimeToEstimatedTimespanRemaining, but returns the
    ''' clock time at which the work should finish instead of the time left.
    ''' </summary>
    Friend Function ConvertElapsedTimeToEstimatedFinishTime(StartTime As DateTime, PercentComplete As Single, IncludeSeconds As Boolean) As String
        Dim ElapsedTimeSecs As New Double
        Dim RemainingTime As New Integer
        Dim EstimatedFinishTime As String
        Dim EstimatedDateTime As DateTime
        Dim FormatString As String
        ' Same guard as the duration version: no progress yet means there is nothing to project.
        If PercentComplete <= 0 Then Return "Wait..."
        ElapsedTimeSecs = (Now - StartTime).TotalSeconds
        ' Assigning the Double to an Integer rounds to the nearest whole second, with halves going
        ' to the even number. The duration version truncates instead.
        RemainingTime = ElapsedTimeSecs * (100 - PercentComplete) / PercentComplete
        ' More than a day gives text, as in the duration version. Zero or less means the work is
        ' treated as already finished.
        If RemainingTime > 86400 Then
            EstimatedFinishTime = "More than a day"
        ElseIf RemainingTime <= 0 Then
            EstimatedFinishTime = "Now"
        Else
            ' Adds the estimate to the current local time. For example, 180 s remaining at
            ' 14:05:10 gives 14:08:10 with seconds, or 14:08 without them.
            EstimatedDateTime = Now.AddSeconds(RemainingTime)
            FormatString = "HH:mm"
            ' Seconds are appended to the pattern only when IncludeSeconds is True. HH gives a
            ' 24-hour clock.
            If IncludeSeconds Then FormatString &= ":ss"
            EstimatedFinishTime = EstimatedDateTime.ToString(FormatString)
        End If
        Return EstimatedFinishTime
    End Function
    ''' <summary>
    ''' Builds the Format pattern for a number of decimal places: 0 gives "0", 2 gives "0.00", 3
    ''' gives "0.000". Every formatted number in the module takes its decimal layout from this
    ''' pattern.
    ''' </summary>
    Private Function ReturnFormatString(NumberOfDecimalPlaces As Integer) As String
        ' The result is assigned through the function name, so Exit Function on the next line
        ' returns "0" as it stands.
        ReturnFormatString = "0"
        ' Zero places adds no decimal point, so whole numbers format without a trailing dot.
        If NumberOfDecimalPlaces = 0 Then Exit Function
        ' Inserts the point after the single leading zero, giving "0.".
        ReturnFormatString = ReturnFormatString.Insert(1, ".")
        ' Pads with one zero per place, so the output always shows exactly that many decimal
        ' digits, trailing zeros included.
        ReturnFormatString = ReturnFormatString.PadRight(ReturnFormatString.Length + NumberOfDecimalPlaces, "0")
    End Function
    ''' <summary>
    ''' Signed DC voltage. The raw word is read through fnConvertUshortToShort and multiplied by
    ''' CommonScaleForDcVolts / 327680. With a scale of 60, a raw 16384 gives 16384 × 60 / 327680 =
    ''' 3.0 V, printed "3.00 V" with 2 places.
    ''' </summary>
    Friend Function fnConvertSignedDCVoltageValueToString(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        ' Runs first so that RealRound and the format pattern both see the overridden place count.
        RDDecimalPlaces(DecimalPlaces)
        ' Both branches compute the same number and differ only in the " V" suffix, so plain
        ' results can be passed to Val or compared as text.
        If FormatForDisplay Then
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed DC voltage with optional exponential smoothing against the previous reading string,
    ''' which the caller passes back from the last call.
    ''' </summary>
    Friend Function fnConvertSignedDCVoltageValueToStringWithOptionalTimeConstant(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, TimeConstantValue As Single, LastReading As String) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double

        RDDecimalPlaces(DecimalPlaces)
        ' 327680 is 32768 × 10. One raw count is worth CommonScaleForDcVolts / 327680 volts.
        ScaleValueForDigit = (CommonScaleForDcVolts / 327680)
        ' ResultValue holds the new, unsmoothed reading in volts.
        ResultValue = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit


        ' A TimeConstantValue of 0 or less skips smoothing. Otherwise the value moves 1/T of the
        ' way from the last reading toward the new one: last 10.0, new 12.0 and T 4 give 10 + 2 /
        ' 4 = 10.5.
        If TimeConstantValue > 0 Then
            ' When the previous string contains " V", its last two characters are removed so that
            ' Val reads only the number. An empty LastReading makes Val return 0, so the first
            ' smoothed value starts from zero.
            If InStr(LastReading, " V") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 2)
            ' The blend goes through Decimal and is then stored back in the Double.
            ResultValue = CType(Val(LastReading) + (ResultValue - Val(LastReading)) / TimeConstantValue, Decimal)
        End If
        If FormatForDisplay Then
            ' The blend is formatted after rounding, and the next call reads this rounded text
            ' back, so rounding is carried into each later smoothing step.
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Unsigned DC voltage for a source whose full scale is 81920 counts, a quarter of the 327680
    ''' used elsewhere. With a scale of 100, a raw 8192 gives 8192 × 100 / 81920 = 10 V.
    ''' RDDecimalPlaces is not called, so the caller's places always apply.
    ''' </summary>
    Friend Function fnConvertUnsignedDCVoltageValueFormKacoToString(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(ValueToDisp * (CommonScaleForDcVolts / 81920), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(ValueToDisp * (CommonScaleForDcVolts / 81920), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Same arithmetic as fnConvertSignedDCVoltageValueToString, gated on the expansion-card flag
    ''' and without the RDDecimalPlaces override.
    ''' </summary>
    Friend Function fnConvertSignedExpCardDCVoltageValueToString(ValueToDisp As UInt16, ExpCardEnabled As Boolean, CommonScaleForDcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If ExpCardEnabled Then
            If FormatForDisplay Then
                Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
            Else
                Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
            End If
        Else
            ' With the card disabled no number is produced. Display callers get status text and
            ' plain callers an empty string, which must not be parsed as a reading.
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If
    End Function
    ''' <summary>
    ''' Signed DC current: the word is read through fnConvertUshortToShort and multiplied by
    ''' CommonScaleForDcCurrent / 327680. With a scale of 1000, a raw −3277 is about −10.0 A. The
    ''' sign is kept in both branches.
    ''' </summary>
    Friend Function fnConvertSignedDCCurrentValueToString(ValueToDisp As UInt16, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Same as the signed DC current converter, but with a full scale of &amp;H1000 × 10 = 40960
    ''' counts, eight times fewer than 327680, so each count is worth eight times more. A scale of
    ''' 100 and a raw 4096 give 4096 × 100 / 40960 = 10 A.
    ''' </summary>
    Friend Function fnConvert32bitSignedDisguisedAsA16BitSignedDCCurrentValueToString(ValueToDisp As UInt16, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / (&H1000 * 10)), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / (&H1000 * 10)), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Unsigned DC current. The word is used as 0 to 65535 without sign conversion, so &amp;HFFFF
    ''' reads as the top of the range rather than as a small negative value.
    ''' </summary>
    Friend Function fnConvertUnsignedDCCurrentValueToString(ValueToDisp As UInt16, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(ValueToDisp * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(ValueToDisp * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Takes an Integer count that may already be wider than 16 bits and scales it directly. The
    ''' result always ends in " A"; FormatForDisplay does not change it.
    ''' </summary>
    Friend Function fnConvertIntegerDCShuntCurrentValueToString(ValueToDisp As Integer, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Return Format(RealRound(ValueToDisp * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
    End Function

    ''' <summary>
    ''' Shunt current whose display depends on the configured shunt name. With the card enabled,
    ''' "None" gives Disabled or an empty string. The four grouped names on the next test show the
    ''' value negated. "Direct SoC Input" shows the magnitude with a % suffix. Any other name shows
    ''' the magnitude in amps.
    ''' </summary>
    Friend Function fnConvertSignedDCShuntCurrentValueToString(ValueToDisp As UInt16, shuntname As String, ExpCardEnabled As Boolean, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        ' The card flag is tested before any name, so a disabled card hides every name case.
        If ExpCardEnabled Then
            If shuntname = "None" Then
                If FormatForDisplay Then
                    Return "Disabled"
                Else
                    Return ""
                End If
            Else

                ' For the grouped names only the display branch flips the sign. The plain branch
                ' returns the value as read, so a raw +100 count shows negative on screen but
                ' positive in plain output.
                If shuntname = "Dual" Or shuntname = "Multiple SP PROs" Or shuntname = "System SoC" Or shuntname = "Log Only" Then
                    If FormatForDisplay Then
                        Return Format(RealRound(-1 * (fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680)), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
                    Else
                        ' Every plain branch in this function returns the same signed value
                        ' whatever the shunt name is. Only the display text changes from one name
                        ' to another.
                        Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                ElseIf shuntname = "Direct SoC Input" Then
                    If FormatForDisplay Then
                        ' For this name the same current scale is applied, but the result is shown
                        ' as a magnitude with a percent sign instead of amps.
                        Return Format(RealRound(Math.Abs(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680)), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " %"
                    Else
                        Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                Else
                    If FormatForDisplay Then
                        ' Other names show the magnitude, so current in either direction through
                        ' the shunt displays as positive.
                        Return Format(RealRound(Math.Abs(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680)), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
                    Else
                        Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                End If
            End If
        Else
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If

    End Function

    ''' <summary>
    ''' 32-bit signed battery current from two register words. fnConvert2UShortsInto1Uint joins the
    ''' low and high words, fnConvertUintegerTointeger turns the result into the Integer that is
    ''' used, and that Integer is scaled by CommonScaleForDcCurrent / 327680.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCBatteryCurrentValueToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim Value32bit As Integer
        RDDecimalPlaces(DecimalPlaces)
        Value32bit = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))
        If FormatForDisplay Then
            ' Both branches keep the sign; only the suffix differs.
            Return Format(RealRound(Value32bit * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(Value32bit * (CommonScaleForDcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Unrounded Decimal form of the 32-bit battery current, for callers that calculate with the
    ''' value rather than show it. Neither RDDecimalPlaces nor rounding applies.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCBatteryCurrentValueToDecimal(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcCurrent As Double) As Decimal
        Dim Value32bit As Integer
        Value32bit = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))
        ' The product is computed in Double and converted to Decimal on return.
        Return Value32bit * (CommonScaleForDcCurrent / 327680)
    End Function
    ''' <summary>
    ''' Battery current from an Integer count, with optional smoothing. The number of counts per
    ''' full scale depends on InverterMemoryMapVersionNumber, so the same count reads differently on
    ''' older memory maps.
    ''' </summary>
    Friend Function fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(ValueToDisp As Integer, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, TimeConstantValue As Single, LastReading As String) As String
        Dim ScaleValueForDigit As Double
        Dim ResultValue As Double
        Dim DivisorValue As Integer
        ' From map version 24 the divisor is &H8000 × 10 = 327680; below 24 it is &HA000 = 40960.
        ' With a scale of 1000, a count of 4096 is 12.5 A on newer maps and 100 A on older ones.
        If InverterMemoryMapVersionNumber >= 24 Then
            DivisorValue = &H8000 * 10
        Else
            DivisorValue = &HA000
        End If

        ' One count expressed in amps.
        ScaleValueForDigit = CommonScaleForDcCurrent / DivisorValue
        ResultValue = ValueToDisp * ScaleValueForDigit
        If TimeConstantValue > 0 Then
            ' Strips " A" from the previous string by length before Val reads it. The same 1/T
            ' blend as the voltage version follows.
            If InStr(LastReading, " A") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 2)
            ResultValue = CType(Val(LastReading) + (ResultValue - Val(LastReading)) / TimeConstantValue, Decimal)
        End If
        If FormatForDisplay Then
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If

    End Function

    ''' <summary>
    ''' Signed DC power in kW. Each count is worth CommonScaleForDcVolts × CommonScaleForDcCurrent /
    ''' 3276800 / 1000 kW. With scales of 60 and 1000 that is about 1.83e-5 kW, so a raw 10000 shows
    ''' as 0.18 kW. Display shows the magnitude; plain keeps the sign.
    ''' </summary>
    Friend Function fnConvertSignedDCPowerValueToString(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        ' 3276800 is 327680 × 10, and the trailing /1000 turns the watts-per-count figure into
        ' kilowatts.
        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000)
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Integer-count shunt power with the same per-count scale. The value keeps its sign and always
    ''' ends in " kW".
    ''' </summary>
    Friend Function fnConvertIntegerDCShuntPowerValueToString(ValueToDisp As Integer, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double

        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000)


        ' The suffix is added whatever FormatForDisplay holds.
        Return Format(RealRound(ValueToDisp * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
    End Function

    ''' <summary>
    ''' Shunt power with the same name rules as fnConvertSignedDCShuntCurrentValueToString, except
    ''' that "Direct SoC Input" returns an empty string in both modes instead of a number.
    ''' </summary>
    Friend Function fnConvertSignedDCShuntPowerValueToString(ValueToDisp As UInt16, shuntname As String, ExpCardEnabled As Boolean, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        If ExpCardEnabled Then
            ' Computed before the name tests but used only by the numeric branches. Names are
            ' tested in order: "None", "Direct SoC Input", the four grouped names, then any other.
            ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000)
            If shuntname = "None" Then
                If FormatForDisplay Then
                    Return "Disabled"
                Else
                    Return ""
                End If
            ElseIf shuntname = "Direct SoC Input" Then
                Return ""
            Else
                If shuntname = "Dual" Or shuntname = "Multiple SP PROs" Or shuntname = "System SoC" Or shuntname = "Log Only" Then
                    If FormatForDisplay Then
                        ' Grouped names: display negates the signed value, plain returns it as
                        ' read.
                        Return Format(RealRound(-1 * fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
                    Else
                        Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                Else
                    If FormatForDisplay Then
                        ' Every other name displays only the magnitude.
                        Return Format(RealRound(Math.Abs(fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
                    Else
                        Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                End If
            End If
        Else
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Peak shunt power is given only for the four source-type names on the next test. Any other
    ''' name on an enabled card shows Not Applicable, or an empty string in plain mode. The numeric
    ''' case is delegated to fnConvertSignedDCShuntPowerValueToString.
    ''' </summary>
    Friend Function fnConvertSignedDCPeakShuntPowerValueToString(ValueToDisp As UInt16, shuntname As String, ExpCardEnabled As Boolean, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If ExpCardEnabled Then
            If shuntname = "Solar" Or shuntname = "Wind" Or shuntname = "Hydro" Or shuntname = "Charger" Then
                ' The nested call always receives 2 decimal places. The DecimalPlaces argument and
                ' its RDDecimalPlaces adjustment above are not passed on.
                Return (fnConvertSignedDCShuntPowerValueToString(ValueToDisp, shuntname, ExpCardEnabled, CommonScaleForDcVolts, CommonScaleForDcCurrent, FormatForDisplay, 2))
            Else
                If FormatForDisplay Then
                    Return ("Not Applicable")
                Else
                    Return ""
                End If
            End If
        Else
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Unsigned DC power: the raw 0 to 65535 count times the same kW-per-count scale as the signed
    ''' version. Display shows the magnitude, plain the product as computed.
    ''' </summary>
    Friend Function fnConvertUnSignedDCPowerValueToString(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        RDDecimalPlaces(DecimalPlaces)
        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000)
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ValueToDisp * ScaleValueForDigit), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ValueToDisp * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Same as the kW version without the final /1000. Scales of 60 and 1000 with a raw 10000 give
    ''' about 183.1 W instead of 0.18 kW. RDDecimalPlaces is not called here.
    ''' </summary>
    Friend Function fnConvertUnSignedDCPowerValueToStringInWatts(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800)
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ValueToDisp * ScaleValueForDigit), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " W"
        Else
            Return Format(RealRound(ValueToDisp * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If

    End Function

    ''' <summary>
    ''' 32-bit signed battery power, negated before scaling. A positive combined count shows as
    ''' negative kW and a negative count as positive, in both display and plain output.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCBatteryPowerValueToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        Dim ConvertedKwValueELsePower As Integer
        RDDecimalPlaces(DecimalPlaces)
        ConvertedKwValueELsePower = -1 * fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))

        ' Same per-count scale as the 16-bit DC power converters. Here the /1000 is applied after
        ' the product, which gives the same value.
        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800) / 1000
        If FormatForDisplay Then
            Return Format(RealRound(ConvertedKwValueELsePower * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ConvertedKwValueELsePower * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' 32-bit battery power without the negation used by the previous converter. Negative counts
    ''' are shown as 0 unless the global GUI flag tested below is True.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCBatteryPowerValueToStringSupressingNegValues(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        Dim ConvertedKwValueELsePower As Integer
        RDDecimalPlaces(DecimalPlaces)
        ConvertedKwValueELsePower = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))

        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800) / 1000
        ' The count is clamped before scaling, so a clamped reading formats as zero with the
        ' requested places, for example "0.00 kW".
        If ConvertedKwValueELsePower < 0 And DavesGui = False Then ConvertedKwValueELsePower = 0

        If FormatForDisplay Then
            Return Format(RealRound(ConvertedKwValueELsePower * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ConvertedKwValueELsePower * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If

    End Function
    ''' <summary>
    ''' 32-bit unsigned battery power. The joined words stay a UInt32 (0 to 4,294,967,295) and never
    ''' pass through the signed conversion.
    ''' </summary>
    Friend Function fnConvert32bitUnsignedDCBatteryPowerValueToStringSupressingNegValues(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As Double
        Dim ConvertedKwValueELsePower As UInt32

        ConvertedKwValueELsePower = fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)

        ' Same kW-per-count scale as the signed 32-bit battery power converters.
        ScaleValueForDigit = CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800) / 1000
        If ConvertedKwValueELsePower < 0 Then ConvertedKwValueELsePower = 0

        If FormatForDisplay Then
            Return Format(RealRound(ConvertedKwValueELsePower * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ConvertedKwValueELsePower * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If

    End Function

    ''' <summary>
    ''' Signed DC energy in kWh: the kW-per-count power scale multiplied by 24. With scales of 60
    ''' and 1000 each count is about 4.39e-4 kWh, so a raw 1000 gives 0.44 kWh. Display shows the
    ''' magnitude; plain keeps the sign.
    ''' </summary>
    Friend Function fnConvertSignedDCEnergyValueInKwhToString(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double

        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit

        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Shunt energy with the same name rules as the shunt power converter, except that "Direct SoC
    ''' Input" shows Not Applicable in display. The value is computed before the card and name
    ''' checks and is discarded when they return text.
    ''' </summary>
    Friend Function fnConvertSignedDCShuntEnergyValueInKwhToString(ValueToDisp As UInt16, ShuntName As String, ExpCardEnabled As Boolean, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ' The same ×24 energy scale as fnConvertSignedDCEnergyValueInKwhToString.
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit
        If ExpCardEnabled Then
            If ShuntName = "None" Then
                If FormatForDisplay Then
                    Return "Disabled"
                Else
                    Return ""
                End If
            ElseIf ShuntName = "Direct SoC Input" Then
                If FormatForDisplay Then
                    Return ("Not Applicable")
                Else
                    Return ""
                End If
            Else
                ' Grouped names: display negates the value, plain keeps the sign as read. Other
                ' names fall to the magnitude branch below.
                If ShuntName = "Dual" Or ShuntName = "Multiple SP PROs" Or ShuntName = "System SoC" Or ShuntName = "Log Only" Then
                    If FormatForDisplay Then
                        Return Format(RealRound(-1 * ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
                    Else
                        Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                Else
                    If FormatForDisplay Then
                        Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
                    Else
                        Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                End If
            End If
        Else
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Unsigned 16-bit energy with the ×24 kWh scale. Display wraps the value in Math.Abs; plain
    ''' uses it directly.
    ''' </summary>
    Friend Function fnConvertUnSignedDCEnergyValueInKwhToString(ValueToDisp As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = ValueToDisp * ScaleValueForDigit
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If


    End Function

    ''' <summary>
    ''' 32-bit unsigned energy. The words are joined into a UInt32 and scaled by the ×24 kWh factor;
    ''' both branches use the same value and differ only in the suffix.
    ''' </summary>
    Friend Function fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord) * ScaleValueForDigit

        If FormatForDisplay Then
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Net battery energy: the first 32-bit counter minus the second, each scaled to kWh first. The
    ''' result is negative when the second counter is the larger, for example 0.44 kWh against 0.66
    ''' kWh gives −0.22 kWh.
    ''' </summary>
    Friend Function fnConvert32bitUnSignedDCBattEnergyValueInKwhToString(BattInValueToDisp_LoWord As UInt16, BattInValueToDisp_HiWord As UInt16, BattOutValueToDisp_LoWord As UInt16, BattOutValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim BattInValue As New Double
        Dim BattOutValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        BattInValue = fnConvert2UShortsInto1Uint(BattInValueToDisp_LoWord, BattInValueToDisp_HiWord) * ScaleValueForDigit
        BattOutValue = fnConvert2UShortsInto1Uint(BattOutValueToDisp_LoWord, BattOutValueToDisp_HiWord) * ScaleValueForDigit

        If FormatForDisplay Then
            ' Subtraction happens before rounding, so the net figure is rounded once rather than
            ' each counter separately.
            Return Format(RealRound(BattInValue - BattOutValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(BattInValue - BattOutValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' 32-bit signed shunt energy with the same name rules as
    ''' fnConvertSignedDCShuntEnergyValueInKwhToString. The count is joined from two words and
    ''' passed through fnConvertUintegerTointeger before scaling.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, shuntname As String, ExpCardState As Boolean, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ' Computed before the card and name checks, which may discard it.
        ResultValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)) * ScaleValueForDigit
        If ExpCardState Then
            If shuntname = "None" Then
                If FormatForDisplay Then
                    Return "Disabled"
                Else
                    Return ""
                End If
            ElseIf shuntname = "Direct SoC Input" Then
                If FormatForDisplay Then
                    Return "Not Applicable"
                Else
                    Return ""
                End If
            Else
                ' Grouped names negate in display only; any other name shows the magnitude.
                If shuntname = "Dual" Or shuntname = "Multiple SP PROs" Or shuntname = "System SoC" Or shuntname = "Log Only" Then
                    If FormatForDisplay Then
                        Return Format(RealRound(-1 * ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
                    Else
                        Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                Else
                    If FormatForDisplay Then
                        Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
                    Else
                        Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
                    End If
                End If
            End If
        Else
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' 32-bit signed energy in kWh; the sign is kept in both modes.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCEnergyValueInKwhToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)) * ScaleValueForDigit

        If FormatForDisplay Then
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Same as fnConvert32bitSignedDCEnergyValueInKwhToString but negated before formatting, in
    ''' both display and plain output.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCEnergyValueInKwhToStringAndFlipSign(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)) * ScaleValueForDigit
        ' Negating after scaling gives the same result as negating the count first.
        ResultValue = -ResultValue

        If FormatForDisplay Then
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Display shows the magnitude; plain keeps the sign as read.
    ''' </summary>
    Friend Function fnConvert32bitSignedDCEnergyValueInKwhToStringAndRemoveSign(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForDcVolts * (CommonScaleForDcCurrent / 3276800 / 1000))
        ResultValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)) * ScaleValueForDigit

        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Voltage from two words: the joined 32-bit count is divided by 1000, so 52340 becomes 52.34
    ''' V.
    ''' </summary>
    Friend Function fnConvertUnSignedMPPT_DCVoltageValueToString(BatteryVoltageInMV_LoWord As UInt16, BatteryVoltageInMV_HiWord As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(fnConvert2UShortsInto1Uint(BatteryVoltageInMV_LoWord, BatteryVoltageInMV_HiWord) / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(fnConvert2UShortsInto1Uint(BatteryVoltageInMV_LoWord, BatteryVoltageInMV_HiWord) / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Current from two words, joined and divided by 1000: 20500 gives 20.5 A.
    ''' </summary>
    Friend Function fnConvertUnSignedMPPT_DCCurrentValueToString(CurrentValueInMA_LoWord As UInt16, CurrentValueInMA_HiWord As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(fnConvert2UShortsInto1Uint(CurrentValueInMA_LoWord, CurrentValueInMA_HiWord) / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(fnConvert2UShortsInto1Uint(CurrentValueInMA_LoWord, CurrentValueInMA_HiWord) / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Power from a 16-bit current count and a voltage already in volts. The count is divided by 10
    ''' and then by 1000 and multiplied by the voltage, so 600 at 52 V gives 0.06 × 52 = 3.12 kW.
    ''' </summary>
    Friend Function fnConvertUnSignedMPPT_DCPowerValueToString(CurrentValueToDisp As UInt16, BatteryVoltage As Single, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(((CurrentValueToDisp / 10) / 1000) * BatteryVoltage, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(((CurrentValueToDisp / 10) / 1000) * BatteryVoltage, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Formats an already computed kW Decimal; it only rounds and adds the suffix.
    ''' </summary>
    Friend Function fnConvertDecimalMPPT_DCPowerValueToString(PowerValueToDisp As Decimal, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(PowerValueToDisp, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(PowerValueToDisp, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Decimal volts from the joined word pair, unrounded, for calculations.
    ''' </summary>
    Friend Function fnConvertUnSignedMPPT_DCVoltageValueToDecimal(BatteryVoltageInMV_LoWord As UInt16, BatteryVoltageInMV_HiWord As UInt16) As Decimal
        Return (fnConvert2UShortsInto1Uint(BatteryVoltageInMV_LoWord, BatteryVoltageInMV_HiWord) / 1000)
    End Function

    ''' <summary>
    ''' Power in kW from current and voltage word pairs. Each joined pair is divided by 1000 first,
    ''' so 20000 and 52000 give 20 × 52 / 1000 = 1.04 kW.
    ''' </summary>
    Friend Function fnConvertUnSignedMPPT_DCCurrentAndVoltageToPowerValueInDecimal(CurrentValueInMA_LoWord As UInt16, CurrentValueInMA_HiWord As UInt16, BatteryVoltageInMV_LoWord As UInt16, BatteryVoltageInMV_HiWord As UInt16) As Decimal
        Dim CurrentInAmps As Decimal
        Dim VoltageInVolts As Decimal
        ' The UInt32 / 1000 division is done in Double and stored as Decimal.
        CurrentInAmps = fnConvert2UShortsInto1Uint(CurrentValueInMA_LoWord, CurrentValueInMA_HiWord) / 1000
        VoltageInVolts = fnConvert2UShortsInto1Uint(BatteryVoltageInMV_LoWord, BatteryVoltageInMV_HiWord) / 1000
        Return ((CurrentInAmps * VoltageInVolts) / 1000)

    End Function

    ''' <summary>
    ''' Divides the joined count by 1000 twice, so 1,500,000 gives 1.5 kW.
    ''' </summary>
    Friend Function fnConvertUnSignedMPPT_DCPowerValueToDecimal(PowerValueInMilliwatts_LoWord As UInt16, PowerValueInMilliwatts_HiWord As UInt16) As Decimal
        Return (fnConvert2UShortsInto1Uint(PowerValueInMilliwatts_LoWord, PowerValueInMilliwatts_HiWord) / 1000 / 1000)
    End Function

    ''' <summary>
    ''' Current with a full scale of &amp;HA000 = 40960 counts: a scale of 1000 and a count of 4096
    ''' give 100 A. RDDecimalPlaces is not called.
    ''' </summary>
    Friend Function fnConvertIntegerMultiphaseDCSolarCurrentValueToString(ValueToDisp As Integer, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(ValueToDisp * (CommonScaleForDcCurrent / &HA000), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(ValueToDisp * (CommonScaleForDcCurrent / &HA000), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Power in kW from a signed 16-bit voltage word (full scale 327680) and an Integer current
    ''' count (full scale 40960). Volts are multiplied by amps and divided by 1000.
    ''' </summary>
    Friend Function fnConvertSignedDCVoltageAndIntegerMultiphaseDCSolarCurrentValueToPowerString(VoltageValue As UInt16, CurrentValue As Integer, CommonScaleForDcVolts As Double, CommonScaleForDcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim VoltageInVolts As New Double
        Dim CurrentInAmps As New Double
        RDDecimalPlaces(DecimalPlaces)
        VoltageInVolts = fnConvertUshortToShort(VoltageValue) * (CommonScaleForDcVolts / 327680)
        CurrentInAmps = CurrentValue * (CommonScaleForDcCurrent / &HA000)
        If FormatForDisplay Then
            ' 230 V and 10 A give 2300 / 1000 = 2.3 kW.
            Return Format(RealRound((VoltageInVolts * CurrentInAmps) / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound((VoltageInVolts * CurrentInAmps) / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed AC voltage with the same 327680 full scale as the DC converters. The sign is kept in
    ''' both modes.
    ''' </summary>
    Friend Function fnConvertSignedACVoltageValueToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' AC load voltage that snaps to the AC source voltage. This happens when the inverter reports
    ''' sync, the registry setting is 1, both readings are positive and they differ by less than 2 %
    ''' of the source. Source 230 V with load 226 V gives (230 − 226) / 230 ≈ 0.0174, so 230 V is
    ''' shown. A load of 220 V gives about 0.043 and stays 220 V.
    ''' </summary>
    Friend Function fnConvertUnSignedACLoadVoltageValueClampedToSourceVoltageInSyncToString(ACLoadValue As UInt16, AcSourceValue As UInt16, InverterIsInSync As Boolean, CommonScaleForAcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        ' The 2 % band is compared with the absolute relative error, so loads above or below the
        ' source both qualify.
        Dim MarginValue As New Decimal(0.02)
        Dim LoadValue As New Decimal
        Dim SourceValue As New Decimal
        Dim PercentError As New Decimal
        RDDecimalPlaces(DecimalPlaces)

        ' Both words are read unsigned. The scaled results are stored as Decimal, so the error
        ' comparison below runs in Decimal.
        LoadValue = ACLoadValue * (CommonScaleForAcVolts / 327680)
        SourceValue = AcSourceValue * (CommonScaleForAcVolts / 327680)

        ' The setting is read through GetRegistryValueDWord on each call. Any value other than 1
        ' turns snapping off even when the inverter is in sync.
        If InverterIsInSync = True And GetRegistryValueDWord("SnapLoadVoltageInSync", 1, "") = 1 Then
            'The Multiphase Inverters will never indicate "In Sync" on any of their offloaded Phase Workers (L1 - L3).
            'In theory it could however be at Sync on the Phase Manager (Split phase)
            If LoadValue > 0 And SourceValue > 0 Then
                ' The guard above keeps the source non-zero, so this division cannot fail.
                PercentError = (SourceValue - LoadValue) / SourceValue
                ' Inside the band the displayed load is exactly the source value, not a rounded
                ' blend.
                If Math.Abs(PercentError) < MarginValue Then LoadValue = SourceValue
            End If

        End If

        If FormatForDisplay Then
            Return Format(RealRound(LoadValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(LoadValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Unsigned AC voltage: a raw 0 to 65535 count with a 327680 full scale.
    ''' </summary>
    Friend Function fnConvertUnSignedACVoltageValueToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(ValueToDisp * (CommonScaleForAcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " V"
        Else
            Return Format(RealRound(ValueToDisp * (CommonScaleForAcVolts / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Signed AC current: display shows the magnitude, plain keeps the sign as read.
    ''' </summary>
    Friend Function fnConvertSignedACCurrentValueToString(ValueToDisp As UInt16, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcCurrent / 327680)), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Unsigned AC current with the same 327680 full scale, used without sign conversion.
    ''' </summary>
    Friend Function fnConvertUnsignedACCurrentValueToString(ValueToDisp As UInt16, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ValueToDisp * (CommonScaleForAcCurrent / 327680)), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(ValueToDisp * (CommonScaleForAcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed AC current that keeps the sign in display as well, unlike
    ''' fnConvertSignedACCurrentValueToString.
    ''' </summary>
    Friend Function fnConvertSignedACCurrentValueToStringUsingRnDSignConvention(ValueToDisp As UInt16, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " A"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcCurrent / 327680), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' AC power from the raw word used as unsigned. Display shows the magnitude through Math.Abs;
    ''' the plain branch returns the product without it.
    ''' </summary>
    Friend Function fnConvertSignedACPowerValueToStringAndRemoveSign(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Dim KwValue As New Decimal
            ' The UInt16 is multiplied directly, so no sign conversion happens.
            KwValue = ValueToDisp * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000))
            KwValue = Math.Abs(KwValue)
            Return Format(RealRound(KwValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ValueToDisp * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed AC power whose display and plain output differ in sign: display negates the scaled
    ''' value, plain returns it as read. With ShowZeroResultAsInactive, a display value of exactly
    ''' zero gives Inactive instead of a number.
    ''' </summary>
    Friend Function fnConvertSignedACPowerValueToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, Optional ShowZeroResultAsInactive As Boolean = False) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Dim KwValue As New Decimal
            KwValue = fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000))
            KwValue = KwValue * -1
            ' The zero test is on the unrounded, negated value, so a tiny non-zero reading still
            ' formats as "0.00 kW" instead of Inactive.
            If ShowZeroResultAsInactive And KwValue = 0 Then Return "Inactive"
            Return Format(RealRound(KwValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Decimal form of the display value from fnConvertSignedACPowerValueToString: negated, then
    ''' rounded with the same places.
    ''' </summary>
    Friend Function fnConvertSignedACPowerValueToDecimal(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, DecimalPlaces As Integer) As Decimal
        RDDecimalPlaces(DecimalPlaces)
        Dim KwValue As New Decimal
        KwValue = fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000))
        KwValue = KwValue * -1
        Return (RealRound(KwValue, DecimalPlaces))
    End Function

    ''' <summary>
    ''' Formats a kW Decimal as a magnitude in both modes. Inactive for zero is given only in
    ''' display mode and only on request.
    ''' </summary>
    Friend Function fnConvertDecimalACPowerValueToStringAndRemoveSign(ValueToDisp As Decimal, FormatForDisplay As Boolean, DecimalPlaces As Integer, Optional ShowZeroResultAsInactive As Boolean = False) As String
        RDDecimalPlaces(DecimalPlaces)

        If FormatForDisplay Then
            If ShowZeroResultAsInactive And ValueToDisp = 0 Then Return "Inactive"
            Return Format(RealRound(Math.Abs(ValueToDisp), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(Math.Abs(ValueToDisp), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Reads the word through fnConvertUshortToShort like the signed converter. Display negates the
    ''' value; plain does not.
    ''' </summary>
    Friend Function fnConvertUnsignedACPowerValueToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Dim KwValue As New Decimal
            KwValue = fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000))
            KwValue = KwValue * -1
            Return Format(RealRound(KwValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' AC power with the sign kept as read in both modes; there is no negation here.
    ''' </summary>
    Friend Function fnConvertSignedACPowerValueToStringUsingRandDSignConvention(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        RDDecimalPlaces(DecimalPlaces)
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)
        If FormatForDisplay Then
            Dim KwValue As New Decimal
            KwValue = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit
            Return Format(RealRound(KwValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Signed AC power with optional smoothing; the sign is kept as read. When FormatForDisplay is
    ''' True, the previous reading string is trimmed of unit and export tags by fixed lengths before
    ''' Val reads it.
    ''' </summary>
    Friend Function fnConvertSignedACPowerValueToStringUsingRandDSignConventionWithOptionalTimeConstant(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, TimeContantValue As Single, LastReading As String) As String
        Dim RVal As String
        Dim ScaleValueForDigit As Double
        Dim Value As Decimal

        RDDecimalPlaces(DecimalPlaces)
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)
        If FormatForDisplay Then
            ' Each trim removes a fixed number of characters from the end, so it depends on the
            ' exact suffix text the previous call produced.
            If InStr(LastReading, " kW") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 3)
            If InStr(LastReading, " (Export)") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 9)
        End If
        Value = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit
        ' Same 1/T blend as the other smoothing converters: last 2.0 kW, new 3.0 kW and T 2 give
        ' 2.5 kW.
        If TimeContantValue > 0 Then Value = CType(Val(LastReading) + (Value - Val(LastReading)) / TimeContantValue, Decimal)

        RVal = Format(RealRound(Value, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        ' The suffix is added after formatting, so plain results carry no unit.
        If FormatForDisplay Then RVal &= " kW"
        Return RVal
    End Function
    ''' <summary>
    ''' The raw word is divided by 100 to give kW, so 250 shows as 2.5 kW with one place.
    ''' </summary>
    Friend Function fnConvertUnsignedACPowerOrCapacityValueInDecaWattsToString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer, Optional ShowZeroResultAsInactive As Boolean = False) As String
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(ValueToDisp / 100, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ValueToDisp / 100, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed counterpart: the word is read through fnConvertUshortToShort before the /100, so
    ''' negative readings keep their sign.
    ''' </summary>
    Friend Function fnConvertSignedACPowerValueInDecaWattsToString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer, Optional ShowZeroResultAsInactive As Boolean = False) As String
        Dim ConvertedKwValueInDeciWatts As Short
        ConvertedKwValueInDeciWatts = fnConvertUshortToShort(ValueToDisp)
        RDDecimalPlaces(DecimalPlaces)
        If FormatForDisplay Then
            Return Format(RealRound(ConvertedKwValueInDeciWatts / 100, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ConvertedKwValueInDeciWatts / 100, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Inverse of the 32-bit AC power scale: turns kW back into a raw count at
    ''' CommonScaleForAcVolts × CommonScaleForAcCurrent / 26214400 watts per count. With scales of
    ''' 60 and 1000 that is 0.002288818 W, so 1.5 kW gives 1500 / 0.002288818 = 655360.
    ''' </summary>
    Friend Function fnConvert16bitDecimalACPowerValueTo32bitInteger(ValueToDisp As Decimal, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double) As Integer
        Dim ScaleValueForDigit_Low As Double
        Dim ScaleValueForDigit_High As Double
        Dim Scaling32BitVal As Double

        ' 26214400 is 3276800 × 8, the full scale used by the 32-bit AC power converters.
        ScaleValueForDigit_High = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 26214400)

        ScaleValueForDigit_Low = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800)

        ' Multiplying by 1000 first turns kW into watts to match the per-count watts.
        Scaling32BitVal = (CType(ValueToDisp * 1000, Double) / ScaleValueForDigit_High)
        ' CInt rounds halves to the even number, and throws OverflowException when the count is
        ' outside the Integer range.
        Return CInt(Scaling32BitVal)

    End Function
    ''' <summary>
    ''' Integer AC power count that is negated before scaling, with optional smoothing.
    ''' </summary>
    Friend Function fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant(ValueToDisp As Integer, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, TimeConstantValue As Single, LastReading As String) As String
        Dim ScaleValueForDigit As Double
        Dim ResultValue As Double

        RDDecimalPlaces(DecimalPlaces)

        'This function is for converting 32bit datavalues into Kw vallues,
        'not the SP RTS style 16bit values.
        ValueToDisp *= -1
        ' ValueToDisp was negated just above, so a positive count shows as negative kW. The
        ' per-count scale uses the 3276800 full scale, not the 26214400 of the word-pair
        ' converters.
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)
        ResultValue = ValueToDisp * ScaleValueForDigit
        'NB: - need to remove the (Export) off the end of the LastReading string
        'before attempting a conversion to double.
        If TimeConstantValue > 0 Then
            ' Only the " kW" tag is trimmed before Val reads the previous value.
            If InStr(LastReading, " kW") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 3)
            ResultValue = CType(Val(LastReading) + (ResultValue - Val(LastReading)) / TimeConstantValue, Decimal)
        End If

        If FormatForDisplay Then
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If

    End Function

    ''' <summary>
    ''' Same as fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant, except the count is
    ''' not negated first.
    ''' </summary>
    Friend Function fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(ValueToDisp As Integer, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, TimeConstantValue As Single, LastReading As String) As String
        Dim ScaleValueForDigit As Double
        Dim ResultValue As Double

        RDDecimalPlaces(DecimalPlaces)

        'This function is for converting 32bit datavalues into Kw vallues,
        'not the SP RTS style 16bit values.
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)
        ResultValue = ValueToDisp * ScaleValueForDigit
        'NB: - need to remove the (Export) off the end of the LastReading string
        'before attempting a conversion to double.
        If TimeConstantValue > 0 Then
            If InStr(LastReading, " kW") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 3)
            ' The blend pulls the new value 1/T of the way from the previous reading.
            ResultValue = CType(Val(LastReading) + (ResultValue - Val(LastReading)) / TimeConstantValue, Decimal)
        End If

        If FormatForDisplay Then
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If

    End Function

    ''' <summary>
    ''' 32-bit signed AC power from two words at 26214400 counts per full scale, eight times finer
    ''' than the 16-bit converters. Display shows the magnitude; plain keeps the sign.
    ''' </summary>
    Friend Function fnConvert32bitSignedACPowerValueToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim kWValue As Integer
        Dim ScaleValueForDigit As Double
        RDDecimalPlaces(DecimalPlaces)
        kWValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))
        ' The scale per count is one eighth of the 16-bit scale, so the same kW needs eight times
        ' the count.
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 26214400 / 1000)


        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(kWValue * ScaleValueForDigit), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(kWValue * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' 32-bit AC power turned into a magnitude, then optionally smoothed.
    ''' </summary>
    Friend Function fnConvert32bitSignedACPowerValueToStringWithOptionalTimeConstant(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, TimeConstantValue As Single, LastReading As String) As String
        Dim kWValue As Integer
        Dim ScaleValueForDigit As Double
        Dim ConvertResult As Double
        RDDecimalPlaces(DecimalPlaces)
        kWValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 26214400 / 1000)
        'NB: - need to remove the kW off the end of the LastReading string
        'before attempting a conversion to double
        If FormatForDisplay Then
            ' Trimming happens only in display mode; in plain mode LastReading goes to Val
            ' untrimmed.
            If InStr(LastReading, " kW") > 0 Then LastReading = Left(LastReading, Len(LastReading) - 3)
        End If
        ' Math.Abs is applied before the blend, so the direction of power is lost in both modes.
        ConvertResult = CType(Math.Abs(kWValue * ScaleValueForDigit), Decimal)
        ' Smoothing: new = last + (reading − last) / T, only when TimeConstantValue > 0.
        If TimeConstantValue > 0 Then ConvertResult = CType(Val(LastReading) + (ConvertResult - Val(LastReading)) / TimeConstantValue, Decimal)

        If FormatForDisplay Then
            Return Format(RealRound(ConvertResult, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ConvertResult, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' 32-bit unsigned AC power from two words at 26214400 counts per full scale.
    ''' </summary>
    Friend Function fnConvert32bitUnsignedACPowerValueToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim kWValue As UInt32
        Dim ScaleValueForDigit As Double
        RDDecimalPlaces(DecimalPlaces)
        kWValue = fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 26214400 / 1000)


        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(kWValue * ScaleValueForDigit), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(kWValue * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' 32-bit signed AC power with the sign kept in both modes.
    ''' </summary>
    Friend Function fnConvert32bitSignedACPowerValueToStringUsingRnDSignConv(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim kWValue As Integer
        Dim ScaleValueForDigit As Double
        RDDecimalPlaces(DecimalPlaces)
        kWValue = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord))
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 26214400 / 1000)

        If FormatForDisplay Then
            Return Format(RealRound(kWValue * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(kWValue * ScaleValueForDigit, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Unsigned 16-bit AC energy: the AC power-per-count scale multiplied by 24, as in the DC
    ''' energy converters.
    ''' </summary>
    Friend Function fnConvertUnSignedACEnergyValueInkWhToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000))
        ResultValue = ValueToDisp * ScaleValueForDigit
        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' 32-bit unsigned AC energy with the same ×24 scale.
    ''' </summary>
    Friend Function fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim ResultValue As New Double
        ScaleValueForDigit = 24 * (CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000))
        ResultValue = fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord) * ScaleValueForDigit

        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(ResultValue), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kWh"
        Else
            Return Format(RealRound(ResultValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed reactive power with the 16-bit power scale; the sign is kept in both modes.
    ''' </summary>
    Friend Function fnConvertSignedACReactivePowerValueToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim KVarValue As New Double

        RDDecimalPlaces(DecimalPlaces)
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)

        KVarValue = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit
        If FormatForDisplay Then
            Return Format(RealRound(KVarValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kVAr"
        Else
            Return Format(RealRound(KVarValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Same as fnConvertSignedACReactivePowerValueToString but negated in both modes.
    ''' </summary>
    Friend Function fnConvertSignedACSourceReactivePowerValueToString(ValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleValueForDigit As New Double
        Dim KVarValue As New Double

        RDDecimalPlaces(DecimalPlaces)
        ScaleValueForDigit = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)

        KVarValue = fnConvertUshortToShort(ValueToDisp) * ScaleValueForDigit
        KVarValue *= -1
        If FormatForDisplay Then
            Return Format(RealRound(KVarValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kVAr"
        Else
            Return Format(RealRound(KVarValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function


    ''' <summary>
    ''' The joined UInt32 is divided by 1000 before formatting with the kW suffix, so 2500 gives
    ''' 2.5.
    ''' </summary>
    Friend Function fnConvert32bitUnsignedValueInkWToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        RDDecimalPlaces(DecimalPlaces)
        Dim ValueInkW As UInteger
        ValueInkW = fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)
        If FormatForDisplay Then
            Return Format(RealRound(ValueInkW / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kW"
        Else
            Return Format(RealRound(ValueInkW / 1000, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Power factor from a 32-bit real power (26214400 full scale) and a 16-bit reactive power
    ''' (3276800 full scale): PF = |P| / sqrt(P² + Q²). P = 3 and Q = 4 give S = 5 and a PF of 0.60,
    ''' Leading because both are positive.
    ''' </summary>
    Friend Function fnConvertSignedACPowerFactorValueToString(RealPowerValue_loWord As UInt16, RealPowerValue_HiWord As UInt16, ReactivePowerValue As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, Optional LastValue As String = "") As String
        Dim PowerFactor As New Double
        Dim LeadingLagging As String
        Dim ApparentPower As New Double
        Dim IntermediateIReal As Double
        Dim IntermediateIImaginary As Double
        Dim ScaleFactorForRealPower As Double
        Dim ScaleFactorForReactivePower As Double
        Dim TheThreshold As Double
        RDDecimalPlaces(DecimalPlaces)
        ' These two literals are 26214400 and 3276800 written in exponent form.
        ScaleFactorForRealPower = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 2.62144E+07 / 1000)
        ScaleFactorForReactivePower = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3.2768E+06 / 1000)

        ' P comes from the signed 32-bit pair and Q from a signed 16-bit word, so the two use
        ' different scales.
        IntermediateIReal = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(RealPowerValue_loWord, RealPowerValue_HiWord)) * ScaleFactorForRealPower
        IntermediateIImaginary = fnConvertUshortToShort(ReactivePowerValue) * ScaleFactorForReactivePower

        ApparentPower = CType(Math.Abs(Math.Sqrt((IntermediateIReal * IntermediateIReal) + (IntermediateIImaginary * IntermediateIImaginary))), Decimal)
        ' The threshold is in the same units as the apparent power.
        TheThreshold = 0.1
        ' With no apparent power the PF is set to 1 to avoid dividing by zero; the direction tag
        ' is then cleared below.
        If ApparentPower = 0 Then
            PowerFactor = 1
        Else
            ' |P| can never exceed S, so the PF lies between 0 and 1.
            PowerFactor = CType(Math.Abs(IntermediateIReal / ApparentPower), Decimal)
        End If

        LeadingLagging = "Lagging"
        ' P and Q with the same sign give Leading. Opposite signs, or either one being zero, leave
        ' Lagging.
        If (IntermediateIReal > 0 And IntermediateIImaginary > 0) Or (IntermediateIReal < 0 And IntermediateIImaginary < 0) Then LeadingLagging = "Leading"
        ' The tag is dropped when the rounded PF equals 1, so a unity reading shows no direction.
        If CDbl(RealRound(PowerFactor, DecimalPlaces)) = 1 Then LeadingLagging = ""

        If FormatForDisplay Then

            ' Hysteresis: once the previous display said Power level too low, it stays that way
            ' until apparent power exceeds 0.11, while a fresh reading only needs to exceed 0.1.
            ' At 0.105 the result depends on what was shown last.
            If LastValue = "Power level too low" And ApparentPower < (TheThreshold + 0.01) Then Return "Power level too low"
            If ApparentPower > TheThreshold Then
                ' The number and tag are joined with a space, so a PF of 1 ends in a trailing
                ' space.
                Return Format(RealRound(PowerFactor, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " " & LeadingLagging
            Else
                Return "Power level too low"
            End If
        Else
            ' Plain output has no threshold check and no tag.
            Return Format(RealRound(PowerFactor, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Apparent power sqrt(P² + Q²) from the same real and reactive inputs as the power-factor
    ''' converter; 3 and 4 give 5 kVA.
    ''' </summary>
    Friend Function fnConvertSignedACApparentPowerValueToString(RealPowerValue_loWord As UInt16, RealPowerValue_HiWord As UInt16, ReactivePowerValue As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ScaleFactorForRealPower As Double
        Dim ScaleFactorForReactivePower As Double
        Dim IntermediateIReal As Double
        Dim IntermediateIImaginary As Double

        RDDecimalPlaces(DecimalPlaces)
        ScaleFactorForRealPower = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 26214400 / 1000)
        ScaleFactorForReactivePower = CommonScaleForAcVolts * (CommonScaleForAcCurrent / 3276800 / 1000)

        IntermediateIReal = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(RealPowerValue_loWord, RealPowerValue_HiWord)) * ScaleFactorForRealPower
        IntermediateIImaginary = fnConvertUshortToShort(ReactivePowerValue) * ScaleFactorForReactivePower

        If FormatForDisplay Then
            Return Format(RealRound(Math.Abs(Math.Sqrt((IntermediateIReal * IntermediateIReal) + (IntermediateIImaginary * IntermediateIImaginary))), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kVA"
        Else
            Return Format(RealRound(Math.Sqrt((IntermediateIReal * IntermediateIReal) + (IntermediateIImaginary * IntermediateIImaginary)), DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Apparent power as voltage times current magnitude / 1000; 230 V and 10 A give 2.3 kVA. The
    ''' voltage word is read unsigned; the current word is read signed and then made positive.
    ''' </summary>
    Friend Function fnConvertSignedACApparentPowerfromVIValueToString(VoltageValueToDisp As UInt16, CurrentValueToDisp As UInt16, CommonScaleForAcVolts As Double, CommonScaleForAcCurrent As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim VoltageValue As Decimal
        Dim CurrentValue As Decimal
        Dim Vakw As Decimal
        RDDecimalPlaces(DecimalPlaces)
        VoltageValue = VoltageValueToDisp * (CommonScaleForAcVolts / 327680)
        CurrentValue = Math.Abs(fnConvertUshortToShort(CurrentValueToDisp) * (CommonScaleForAcCurrent / 327680))
        Vakw = VoltageValue * (CurrentValue / 1000)
        If FormatForDisplay Then
            Return Format(RealRound(Vakw, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " kVA"
        Else
            Return Format(RealRound(Vakw, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Signed frequency: the word is divided by 100, so 5000 gives 50.00 Hz.
    ''' </summary>
    Friend Function fnConvertSignedACFrequencyValueInCentiHzToString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) / 100, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " Hz"
        Else
            Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) / 100, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Only 0 and 1 are known states; anything else shows its code in the unknown message. A
    ''' disabled card gives status text in place of the state.
    ''' </summary>
    Friend Function fnConvertDigInput_OutputStatusValueToString(ValueToDisp As UInt16, ExpCardEnabled As Boolean) As String
        If ExpCardEnabled Then
            Select Case ValueToDisp
                Case 0
                    Return "Inactive"
                Case 1
                    Return "Active"
                Case Else
                    Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
            End Select
        Else
            Return "Expansion Card Disabled"
        End If
    End Function

    ''' <summary>
    ''' Minutes to hours: 90 gives 1.5 h.
    ''' </summary>
    Friend Function fnConvertTimeInMinutesValueToHoursString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ConvertedHoursValue As New Decimal
        ConvertedHoursValue = ValueToDisp / 60
        If FormatForDisplay Then
            Return Format(RealRound(ConvertedHoursValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " h"
        Else
            Return Format(RealRound(ConvertedHoursValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Same conversion for a 32-bit minutes count joined from two words.
    ''' </summary>
    Friend Function fnConvert32bitTimeInMinutesValueToHoursString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim ConvertedHoursValue As New Decimal
        ConvertedHoursValue = CType(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord) / 60, Decimal)
        If FormatForDisplay Then
            Return Format(RealRound(ConvertedHoursValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " h"
        Else
            Return Format(RealRound(ConvertedHoursValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' Unrounded Single hours, for calculations.
    ''' </summary>
    Friend Function fnConvert32bitTimeInMinutesValueToHoursAsSingle(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16) As Single
        Dim ConvertedHoursValue As Single
        ConvertedHoursValue = CType(fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord) / 60, Single)
        Return ConvertedHoursValue
    End Function

    ''' <summary>
    ''' &amp;HFFFF and &amp;HFFFE are sentinel codes checked before BCD decoding, which would
    ''' otherwise read their nibbles as digits.
    ''' </summary>
    Friend Function fnConvertTimethatfloatwasachievedToString(ValueToDisp As UInt16) As String
        If ValueToDisp = &HFFFF Then Return "Not Achieved"
        If ValueToDisp = &HFFFE Then Return "Disabled"
        'convert value to standard time format HH:nn in format text
        Return fnConvertTimeThatWasStoredInBCDToString(ValueToDisp)
    End Function

    ''' <summary>
    ''' Packed BCD: the top two nibbles are hour digits and the bottom two are minute digits, so
    ''' &amp;H1234 gives 12:34. Nibbles are not range-checked, so &amp;H1A00 gives 1 × 10 + 10 = 20
    ''' hours.
    ''' </summary>
    Friend Function fnConvertTimeThatWasStoredInBCDToString(TimeInBCDToDisp As UInt16) As String
        Dim HoursNumerical As Integer = 0
        Dim MinutesNumerical As Integer = 0
        ' Hour tens digit from bits 12–15, units digit from bits 8–11.
        HoursNumerical = (((TimeInBCDToDisp >> 12) And &HF) * 10) + ((TimeInBCDToDisp >> 8) And &HF)
        ' Minute tens digit from bits 4–7, units digit from bits 0–3.
        MinutesNumerical = (((TimeInBCDToDisp >> 4) And &HF) * 10) + (TimeInBCDToDisp And &HF)
        Return Format(HoursNumerical, "00") & ":" & Format(MinutesNumerical, "00")
    End Function

    ''' <summary>
    ''' Packed BCD: the first word holds two day digits in its top byte and two month digits in its
    ''' bottom byte, and the second word holds four year digits. A first word of &amp;H1503 gives
    ''' day 15 and month 03.
    ''' </summary>
    Friend Function fnConvertDateThatWasStoredInBCDToString(DayAndMonthInBCDToDisp As UInt16, YearInBCDToDisp As UInt16, FormatForDisplay As Boolean) As String
        Dim DayNumerical As Integer = 0
        Dim MonthNumerical As Integer = 0
        Dim YearNumerical As Integer = 0

        DayNumerical = (((DayAndMonthInBCDToDisp >> 12) And &HF) * 10) + ((DayAndMonthInBCDToDisp >> 8) And &HF)
        MonthNumerical = (((DayAndMonthInBCDToDisp >> 4) And &HF) * 10) + (DayAndMonthInBCDToDisp And &HF)
        ' Each of the four nibbles is weighted by its decimal place: 1000, 100, 10 and 1.
        YearNumerical = (((YearInBCDToDisp >> 12) And &HF) * 1000) _
                        + (((YearInBCDToDisp >> 8) And &HF) * 100) _
                        + (((YearInBCDToDisp >> 4) And &HF) * 10) _
                        + (YearInBCDToDisp And &HF)
        ' The "00" pattern sets only a minimum width, so four-digit years print in full.
        Return Format(DayNumerical, "00") & "/" & Format(MonthNumerical, "00") & "/" & Format(YearNumerical, "00")
    End Function

    ''' <summary>
    ''' Inverse of fnConvertDateThatWasStoredInBCDToString. It returns a two-element array: day and
    ''' month BCD in element 0, and the four year digits in element 1.
    ''' </summary>
    Friend Function fnConvertDateToBCD(ValueToDisp As DateTime) As UInt16()
        Dim DayNumberHi As UInt16
        Dim DayNumberLo As UInt16
        Dim MonthNumberHi As UInt16
        Dim MonthNumberLo As UInt16
        Dim YearNumberHiHi As UInt16
        Dim YearNumberHiLo As UInt16
        Dim YearNumberLoHi As UInt16
        Dim YearNumberLoLo As UInt16
        Dim TheBCDDateToSend(0 To 1) As UInt16
        ' Each decimal digit goes into its own nibble: a day of 25 gives 2 << 12 plus 5 << 8,
        ' which is &H2500.
        DayNumberHi = Fix(ValueToDisp.Day / 10) << 12
        DayNumberLo = (ValueToDisp.Day Mod 10) << 8
        ' A month of 11 gives 1 << 4 plus 1, which is &H11.
        MonthNumberHi = Fix(ValueToDisp.Month / 10) << 4
        MonthNumberLo = ValueToDisp.Month Mod 10
        ' Year digits from thousands down to units fill nibbles 3 down to 0.
        YearNumberHiHi = Fix(ValueToDisp.Year / 1000) << 12
        YearNumberHiLo = (Fix(ValueToDisp.Year / 100) Mod 10) << 8
        YearNumberLoHi = (Fix(ValueToDisp.Year / 10) Mod 10) << 4
        YearNumberLoLo = ValueToDisp.Year Mod 10
        ' The nibbles never overlap, so adding them gives the same result as ORing them.
        TheBCDDateToSend(0) = DayNumberHi + DayNumberLo + MonthNumberHi + MonthNumberLo
        TheBCDDateToSend(1) = YearNumberHiHi + YearNumberHiLo + YearNumberLoHi + YearNumberLoLo
        Return TheBCDDateToSend
    End Function

    ''' <summary>
    ''' Unsigned percentage in 1/256 steps: 12800 gives 50 %.
    ''' </summary>
    Friend Function fnConvertUnSignedPercentageValueToString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound(ValueToDisp / 256, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " %"
        Else
            Return Format(RealRound(ValueToDisp / 256, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Percentage where 16384 counts equal 100 %: 8192 gives 50 %.
    ''' </summary>
    Friend Function fnConvertUnSigned14bitPercentageValueToString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If FormatForDisplay Then
            Return Format(RealRound((ValueToDisp / 16384) * 100, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " %"
        Else
            Return Format(RealRound((ValueToDisp / 16384) * 100, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' &amp;HFFFF marks a disabled reading; every other value uses the 1/256 percentage.
    ''' </summary>
    Friend Function fnConvertUnSignedSOCPercentageValueToString(ValueToDisp As UInt16, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If ValueToDisp = &HFFFF Then
            If FormatForDisplay Then
                Return "Disabled"
            Else
                Return ""
            End If
        Else
            Return fnConvertUnSignedPercentageValueToString(ValueToDisp, FormatForDisplay, DecimalPlaces)
        End If
    End Function
    ''' <summary>
    ''' Deviation of volts from half of sense, as a percentage of that half: 24.5 against 48 gives
    ''' (24.5 − 24) / 24 × 100 ≈ 2.08 %. A sense of zero makes the Decimal division throw
    ''' DivideByZeroException.
    ''' </summary>
    Friend Function fnConvertUnsignedMidpointErrorPercentageValueToString(volts As Decimal, sense As Decimal, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim Value As Decimal
        Value = ((volts - (sense / 2)) / (sense / 2)) * 100

        If FormatForDisplay Then
            Return Format(RealRound(Value, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " %"
        Else
            Return Format(RealRound(Value, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Loss as a percentage of power, after power is multiplied by 1000. A power of 2 and a loss of
    ''' 50 give 50 / 2000 × 100 = 2.5 %. Both are taken as magnitudes, and zero power gives 0 %
    ''' instead of dividing.
    ''' </summary>
    Friend Function fnConvertSignedCableLossPercentageValueToString(power As Decimal, loss As Decimal, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim PercentValue As New Decimal

        ' Parameters are ByVal, so these reassignments change only local copies.
        power = Math.Abs(power * 1000)
        loss = Math.Abs(loss)

        If power > 0 Then
            PercentValue = (loss / power) * 100
        Else
            PercentValue = 0
        End If

        If FormatForDisplay Then
            Return Format(RealRound(PercentValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " %"
        Else
            Return Format(RealRound(PercentValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function
    ''' <summary>
    ''' Comparison as a percentage of Comparitor, both taken as magnitudes: −3 against 12 gives 25
    ''' %.
    ''' </summary>
    Friend Function fnConvertSignedPercentageValueToString(Comparison As Decimal, Comparitor As Decimal, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        Dim PercentValue As New Decimal

        Comparison = Math.Abs(Comparison)
        Comparitor = Math.Abs(Comparitor)

        ' A zero Comparitor returns 0% instead of dividing.
        If Comparitor > 0 Then
            PercentValue = (Comparison / Comparitor) * 100
        Else
            PercentValue = 0
        End If

        If FormatForDisplay Then
            Return Format(RealRound(PercentValue, DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " %"
        Else
            Return Format(RealRound(PercentValue, DecimalPlaces), ReturnFormatString(DecimalPlaces))
        End If
    End Function

    ''' <summary>
    ''' &amp;H7FFF is reported as a fault before any scaling. Other values are scaled by
    ''' CommonScaleForTemperature / 32768, so a scale of 200 and a raw 4096 give 25 °C.
    ''' </summary>
    Friend Function fnConvertUnsignedTemperatureValueToString(ValueToDisp As UInt16, CommonScaleForTemperature As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If ValueToDisp = &H7FFF Then
            If FormatForDisplay Then
                Return "Reading Fault"
            Else
                Return ""
            End If
        Else
            If FormatForDisplay Then
                Return Format(RealRound(CType(ValueToDisp, Decimal) * (CommonScaleForTemperature / 32768), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " °C"
            Else
                Return Format(RealRound(ValueToDisp * (CommonScaleForTemperature / 32768), DecimalPlaces), ReturnFormatString(DecimalPlaces))
            End If
        End If
    End Function

    ''' <summary>
    ''' Signed temperature. The &amp;H7FFF sentinel is checked on the raw word; after that the word
    ''' is read through fnConvertUshortToShort, so readings below zero keep their sign.
    ''' </summary>
    Friend Function fnConvertSignedTemperatureValueToString(ValueToDisp As UInt16, CommonScaleForTemperature As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        If ValueToDisp = &H7FFF Then
            If FormatForDisplay Then
                Return "Reading Fault"
            Else
                Return ""
            End If
        Else
            If FormatForDisplay Then
                Return Format(RealRound(CType(fnConvertUshortToShort(ValueToDisp), Decimal) * (CommonScaleForTemperature / 32768), DecimalPlaces), ReturnFormatString(DecimalPlaces)) & " °C"
            Else
                Return Format(RealRound(fnConvertUshortToShort(ValueToDisp) * (CommonScaleForTemperature / 32768), DecimalPlaces), ReturnFormatString(DecimalPlaces))
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies RDDecimalPlaces before delegating, because fnConvertSignedTemperatureValueToString
    ''' does not apply it itself.
    ''' </summary>
    Friend Function fnConvertSignedBattTemperatureValueToString(ValueToDisp As UInt16, CommonScaleForTemperature As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer, ExpCardEnabled As Boolean) As String
        RDDecimalPlaces(DecimalPlaces)
        If ExpCardEnabled Then
            Return fnConvertSignedTemperatureValueToString(ValueToDisp, CommonScaleForTemperature, FormatForDisplay, DecimalPlaces)
        Else
            If FormatForDisplay Then
                Return "Expansion Card Disabled"
            Else
                Return ""
            End If
        End If
    End Function


    Friend Function fnConvertSignedHottestTemperatureValueToString(ValueToDisp1 As UInt16, ValueToDisp2 As UInt16, CommonScaleForTemperature As Double, FormatForDisplay As Boolean, DecimalPlaces As Integer) As String
        ' The comparison is on the sign-converted readings, so a negative reading ranks below any
        ' positive one. Equal readings take the second.
        If fnConvertUshortToShort(ValueToDisp1) > fnConvertUshortToShort(ValueToDisp2) Then
            Return fnConvertSignedTemperatureValueToString(ValueToDisp1, CommonScaleForTemperature, FormatForDisplay, DecimalPlaces)
        Else
            Return fnConvertSignedTemperatureValueToString(ValueToDisp2, CommonScaleForTemperature, FormatForDisplay, DecimalPlaces)
        End If
    End Function

    ''' <summary>
    ''' Code-to-text table. Codes 26 to 28 share the text of code 0. Unknown codes show their
    ''' number, widened to UInt32 before CStr.
    ''' </summary>
    Friend Function fnConvertGeneratorStartedBySlashRunningReasonValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "Not Running"
            Case 1 : Return "Front Panel"
            Case 2 : Return "Remote Run Request"
            Case 3 : Return "Run Schedule"
            Case 4 : Return "Hi Inverter Temp."
            Case 5 : Return "Impending Inverter Shutdown"
            Case 6 : Return "Synchronisation Fault"
            Case 7 : Return "State of Charge"
            Case 8 : Return "Low Battery Volts"
            Case 9 : Return "Battery Mid Point Voltage Error"
            Case 10 : Return "Equalising Battery"
            Case 11 : Return "Hi AC Load"
            Case 12 : Return "Generator Exercise"
            Case 13 : Return "Generator Available"
            Case 14 : Return "Generator Fault"
            Case 15 : Return "Minimum Runtime"
            Case 16 : Return "Generator Lock Out Active"
            Case 17 : Return "Battery Float"
            Case 18 : Return "Cooling Down"
            Case 19 : Return "Confirmed Start"
            Case 20 : Return "Manual"
            Case 21 : Return "AC Source Present"
            Case 22 : Return "Disabled"
            Case 23 : Return "Support Mode"
            Case 24 : Return "Equalise"
            Case 25 : Return "Battery Load"
            Case 26 : Return "Not Running"
            Case 27 : Return "Not Running"
            Case 28 : Return "Not Running"
            Case 29 : Return "Warming Up"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' Generator status codes 0 to 10; any other code gives the unknown message.
    ''' </summary>
    Friend Function fnConvertGeneratorStatusValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "Not Running"
            Case 1 : Return "Running"
            Case 2 : Return "Low Fuel"
            Case 3 : Return "No Fuel"
            Case 4 : Return "Fault"
            Case 5 : Return "Not Available"
            Case 6 : Return "Starting"
            Case 7 : Return "Retry Pause"
            Case 8 : Return "Stopping"
            Case 9 : Return "Disabled"
            Case 10 : Return "AC Source Present"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' The meaning of a code depends on InverterConfigurationSettingsVersionNumber. Below 22, codes
    ''' 2 to 5 name separate lockout and limit states. From 22 they all read as in tolerance, and
    ''' code 9 is added.
    ''' </summary>
    Friend Function fnConvertAcSourceStatusValueToString(ValueToDisp As UInt16) As String
        If InverterConfigurationSettingsVersionNumber < 22 Then
            Select Case ValueToDisp
                Case 0 : Return "AC Source Not Present"
                Case 1 : Return "E-N Link Not Detected"
                Case 2 : Return "Source Lockout Active"
                Case 3 : Return "Inverter Lockout Active"
                Case 4 : Return "Capacity Limit Active"
                Case 5 : Return "Charger Lockout Active"
                Case 6 : Return "Outside operating range"
                Case 7 : Return "AC Source in Tolerance"
                Case 8 : Return "Volts too high for freq"
                Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
            End Select
        Else 'This SiS version has moved some of the above states to separate status requiring a different return value.
            Select Case ValueToDisp
                Case 0 : Return "AC Source Not Present"
                Case 1 : Return "E-N Link Not Detected"
                Case 2 : Return "AC Source in Tolerance"
                Case 3 : Return "AC Source in Tolerance"
                Case 4 : Return "AC Source in Tolerance"
                Case 5 : Return "AC Source in Tolerance"
                Case 6 : Return "Outside operating range"
                Case 7 : Return "AC Source in Tolerance"
                Case 8 : Return "Volts too high for freq"
                Case 9 : Return "Disconnected by DRM 0"
                Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
            End Select
        End If

    End Function
    ''' <summary>
    ''' Icon for the same codes, regardless of the settings version. Codes 2 to 5 and 7 give the on
    ''' icon; 0, 1, 6 and 8 give the idle icon. Anything else, including 9, returns Nothing, which
    ''' callers must handle.
    ''' </summary>
    Friend Function fnConvertAcSourceStatusValueValueToBitMap(ValueToDisp As UInt16) As Bitmap
        Select Case ValueToDisp
            Case 0 : Return bmpStatusIdle
            Case 1 : Return bmpStatusIdle
            Case 2 : Return bmpStatusOn
            Case 3 : Return bmpStatusOn
            Case 4 : Return bmpStatusOn
            Case 5 : Return bmpStatusOn
            Case 6 : Return bmpStatusIdle
            Case 7 : Return bmpStatusOn
            Case 8 : Return bmpStatusIdle
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Mode codes 0 to 3. The bitmap, Boolean and sync converters below use the same codes.
    ''' </summary>
    Friend Function fnConvertInverterModeValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "Idle"
            Case 1 : Return "Econo"
            Case 2 : Return ("On")
            Case 3 : Return "Sync"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function

    ''' <summary>
    ''' Each known mode has its own icon; unknown codes return Nothing.
    ''' </summary>
    Friend Function fnConvertInverterModeValueToBitMap(ValueToDisp As UInt16) As Bitmap
        Select Case ValueToDisp
            Case 0 : Return bmpStatusIdle
            Case 1 : Return bmpStatusEcono
            Case 2 : Return bmpStatusOn
            Case 3 : Return bmpStatusSync
            Case Else : Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Any non-zero code, including unknown ones, counts as True.
    ''' </summary>
    Friend Function fnConvertInverterModeValueToBoolean(ValueToDisp As UInt16) As Boolean
        Select Case ValueToDisp
            Case 0 : Return False
            Case Else : Return True
        End Select
    End Function
    ''' <summary>
    ''' Only code 3 counts as sync.
    ''' </summary>
    Friend Function fnConvertInverterModeValuetoSynchStatus(Value As UInt16) As Boolean
        Select Case Value
            Case 3 : Return True    'Sync
            Case Else : Return False
        End Select
    End Function
    ''' <summary>
    ''' Bit 1 is the source contactor and bit 0 the inverter contactor, each 1 when closed: code 2
    ''' is source closed with inverter open.
    ''' </summary>
    Friend Function fnConvertContactorStateValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "AcSourceOpened-InverterOpened"
            Case 1 : Return "AcSourceOpened-InverterClosed"
            Case 2 : Return "AcSourceClosed-InverterOpened"
            Case 3 : Return "AcSourceClosed-InverterClosed"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' Only the low byte selects the model, so &amp;H0103 and &amp;H0003 give the same entry. With
    ''' LongName, a country suffix may be added, or replaced by the factory export limit text when
    ''' the memory map is 15 or later and that text has been loaded.
    ''' </summary>
    Friend Function fnConvertInverterModelValueToModelNumberString(ValueToDisp As UInt16, Optional LongName As Boolean = False) As String
        ValueToDisp = (ValueToDisp And &HFF)

        ' Indexes past the end of the model-number table give the unknown text.
        If ValueToDisp >= 0 And ValueToDisp <= SP_PRO_ModelNumbers.Length - 1 Then
            fnConvertInverterModelValueToModelNumberString = SP_PRO_ModelNumbers(ValueToDisp)
            If LongName Then
                'Add the AU bit for countries that share models with portable market
                Dim AddAU As Boolean = False
                ' Indexes 0, 1, 2 and 5 always take the suffix; index 4 takes it only when
                ' InverterHardwareRevision is below 20.
                Select Case ValueToDisp
                    Case 0 : AddAU = True 'PROSPLIT24
                    Case 1 : AddAU = True 'PROSPLIT16
                    Case 2 : AddAU = True 'PROSPLIT16i
                    Case 4 : If InverterHardwareRevision < 20 Then AddAU = True 'Add AU for RevB only 'PROSPLIT12-PRO
                    Case 5 : AddAU = True 'PROSPLIT24i
                End Select
                If InverterMemoryMapVersionNumber >= 15 AndAlso Not ActualSP_PROFactoryExportLimitValue = "" Then
                    'NB: ActualSP_PROFactoryExportLimitValue has not yet been loaded at this point in time for MMv14 so have put in code to not show the
                    '    EL on the unit type unless the EL has been read during the prior loading of AvailableNumericalAdditionalFeatureCPUcodesandScaleFactors.
                    AddAU = False
                    ' The export-limit text replaces the country suffix, since AddAU was cleared
                    ' just above.
                    fnConvertInverterModelValueToModelNumberString &= "-" & ActualSP_PROFactoryExportLimitValue
                End If
                If AddAU Then fnConvertInverterModelValueToModelNumberString &= "-AU"
            End If
        Else : Return "Unknown Code!"
        End If
    End Function

    ''' <summary>
    ''' The low byte selects the model. UnitHardwareRevision below 11 picks the first description
    ''' table, otherwise the second. The range is checked only against the first table, so the
    ''' second must have at least as many entries.
    ''' </summary>
    Friend Function fnConvertInverterModelValueToModelDescriptionString(ValueToDisp As UInt16, UnitHardwareRevision As UInt16) As String
        ValueToDisp = (ValueToDisp And &HFF)
        If ValueToDisp >= 0 And ValueToDisp <= SP_PRO_ModelDescriptionsRev1to10.Length - 1 Then
            If UnitHardwareRevision < 11 Then
                fnConvertInverterModelValueToModelDescriptionString = SP_PRO_ModelDescriptionsRev1to10(ValueToDisp)
            Else
                fnConvertInverterModelValueToModelDescriptionString = SP_PRO_ModelDescriptions_Rev11AndHigher(ValueToDisp)
            End If
        Else
            Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End If
    End Function
    ''' <summary>
    ''' Formats the raw count with the requested places and no scaling: 12 with 2 places gives
    ''' 12.00.
    ''' </summary>
    Friend Function fnConvertUnitlessNumberValueToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        Return Format(ValueToDisp, ReturnFormatString(DecimalPlaces))
    End Function
    ''' <summary>
    ''' Divides by 10 once per decimal place, so 1234 with 2 places gives 12.34, and with 0 places
    ''' gives 1234.
    ''' </summary>
    Friend Function fnConvertUnitlessDeciNumberValueToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        Dim RValue As New Decimal
        Dim i As Integer
        RValue = ValueToDisp
        ' The loop runs zero times when DecimalPlaces is 0 or negative.
        For i = 1 To DecimalPlaces
            RValue /= 10
        Next
        Return Format(RValue, ReturnFormatString(DecimalPlaces))
    End Function

    ''' <summary>
    ''' &amp;HFFFF means disabled; other values format without scaling.
    ''' </summary>
    Friend Function fnConvertDaysToEqualiseValueToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        If ValueToDisp = &HFFFF Then
            Return "Disabled"
        Else
            Return Format(ValueToDisp, ReturnFormatString(DecimalPlaces))
        End If

    End Function

    ''' <summary>
    ''' Charge index in 1/2048 steps: 3072 gives 1.5.
    ''' </summary>
    Friend Function fnConvertChargeIndexValueToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        Return Format(RealRound(ValueToDisp / 2048, DecimalPlaces), ReturnFormatString(DecimalPlaces))
    End Function
    ''' <summary>
    ''' Inverse of the charge-index converter: 1.5 gives 3072. Products of 65536 or more, meaning
    ''' values from 32 up, cannot become UInt16, and the conversion throws OverflowException;
    ''' negative results also fail.
    ''' </summary>
    Friend Function fnConvertDecimalToChargeIndexValue(ValueToDisp As Decimal, DecimalPlaces As Integer) As UInt16
        Return RealRound(ValueToDisp * 2048, 0)
    End Function
    ''' <summary>
    ''' Joins the two words unsigned and prints the result with no decimals.
    ''' </summary>
    Friend Function fnConvert32BitSerialNumberValueToString(ValueToDisp_LoWord As UInt16, ValueToDisp_HiWord As UInt16) As String
        Dim Value32bit As UInt32
        Value32bit = fnConvert2UShortsInto1Uint(ValueToDisp_LoWord, ValueToDisp_HiWord)
        Return Format(Value32bit, ReturnFormatString(0))
    End Function

    ''' <summary>
    ''' Swaps the two bytes of a word: &amp;H1234 becomes &amp;H3412.
    ''' </summary>
    Friend Function fnReverseEndianUnsigned16(ValueToSwap As UInt16) As UInt16
        Return CType(CType((&HFF00 And ValueToSwap) >> 8, UInt16) Or (CType((&HFF And ValueToSwap) << 8, UInt16)), UInt16)
    End Function
    ''' <summary>
    ''' Serial number from two words stored high word first with bytes swapped. Both words are
    ''' byte-swapped, then the first becomes the high half. Results longer than six digits gain a
    ''' "20" prefix and an underscore after the sixth character: 1234567 becomes "20123456_7".
    ''' </summary>
    Friend Function fnConvertLG32bitBigEndianSerialNumberToString(LoWord As UInt16, HiWord As UInt16) As String
        'Convert from Hi-Lo big endian to Little endian ( for familiar interpretation).
        LoWord = fnReverseEndianUnsigned16(LoWord)
        HiWord = fnReverseEndianUnsigned16(HiWord)
        ' &HFFFF in the swapped first word means no serial is present.
        If LoWord = &HFFFF Then Return "Error"
        Try
            Dim Serial As UInt32
            ' Any exception from this arithmetic or its conversion lands in the Catch below and
            ' returns Error.
            Serial = LoWord * 65536 + HiWord
            fnConvertLG32bitBigEndianSerialNumberToString = CStr(Serial)
            ' Serials of six digits or fewer are returned unchanged.
            If Len(fnConvertLG32bitBigEndianSerialNumberToString) > 6 Then
                fnConvertLG32bitBigEndianSerialNumberToString = "20" & fnConvertLG32bitBigEndianSerialNumberToString.Insert(6, "_")
            End If
        Catch ex As Exception
            fnConvertLG32bitBigEndianSerialNumberToString = "Error"
        End Try
    End Function
    ''' <summary>
    ''' Same layout as the previous converter but without byte swapping: the second word is the high
    ''' half, and &amp;HFFFF there means no serial.
    ''' </summary>
    Friend Function fnConvertLG32bitLittleEndianSerialNumberToString(LoWord As UInt16, HiWord As UInt16) As String
        If HiWord = &HFFFF Then Return "Error"
        Try
            Dim Serial As UInt32
            Serial = HiWord * 65536 + LoWord
            fnConvertLG32bitLittleEndianSerialNumberToString = CStr(Serial)
            If Len(fnConvertLG32bitLittleEndianSerialNumberToString) > 6 Then
                fnConvertLG32bitLittleEndianSerialNumberToString = "20" & fnConvertLG32bitLittleEndianSerialNumberToString.Insert(6, "_")
            End If
        Catch ex As Exception
            fnConvertLG32bitLittleEndianSerialNumberToString = "Error"
        End Try
    End Function
    ''' <summary>
    ''' Version in hundredths: 815 gives 8.15. Rounding is fixed at 2 places, while the printed
    ''' pattern follows DecimalPlaces.
    ''' </summary>
    Friend Function fnConvertSoftwareVersionNumberValueToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        Return Format(RealRound(ValueToDisp / 100, 2), ReturnFormatString(DecimalPlaces))
    End Function
    ''' <summary>
    ''' Version text plus a support tag. From &amp;H58D (1421, shown as 14.21) a U is appended. From
    ''' &amp;H32F (815, shown as 8.15) up to that point, M is appended followed by the support
    ''' value, for example "8.15 M4". Below 815 the number stands alone.
    ''' </summary>
    Friend Function fnConvertSoftwareVersionAndSringInverterSupportValueToString(FWVersionNumber As UInt16, SisValue As UInt16) As String
        fnConvertSoftwareVersionAndSringInverterSupportValueToString = Format(RealRound(FWVersionNumber / 100, 2), ReturnFormatString(2))
        If FWVersionNumber >= &H58D Then
            fnConvertSoftwareVersionAndSringInverterSupportValueToString &= " U" 'LG Universal (U)
        ElseIf FWVersionNumber >= &H32F Then 'Only report Multi on v3.15+ (software v8.15) S/W notes show Multi (Multi) being supported from v3.06+ , but support was experimental)
            fnConvertSoftwareVersionAndSringInverterSupportValueToString &= " M" & SisValue
        End If

    End Function
    ''' <summary>
    ''' Tenths of a unit, with several cases left blank: memory maps before 15, &amp;HFFFF,
    ''' &amp;HFFF6, and three specific serial-number strings held in a shared variable.
    ''' </summary>
    Friend Function fnConvertDeciUnitsNumberOrFFFFBlankToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        If InverterMemoryMapVersionNumber < 15 Then Return ""
        If ValueToDisp = &HFFFF Then Return ""
        If ValueToDisp = &HFFF6 Then Return ""
        If ActualSP_PROSerialNumberString = "107678" Then Return ""
        If ActualSP_PROSerialNumberString = "130821" Then Return ""
        If ActualSP_PROSerialNumberString = "133324" Then Return ""
        ' 125 gives 12.5.
        Return Format(RealRound(ValueToDisp / 10, 2), ReturnFormatString(DecimalPlaces))
    End Function

    ''' <summary>
    ''' Tenths of a kW. 50000 or more (5000.0 kW) means no limit.
    ''' </summary>
    Friend Function fnConvertExportLimitDeciNumberOr50kNoLimitToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        If ValueToDisp >= 50000 Then Return "No Limit"
        Return Format(RealRound(ValueToDisp / 10, 2), ReturnFormatString(DecimalPlaces)) & " kW"
    End Function

    ''' <summary>
    ''' Ramp rate: the raw word in 1/10000 steps is multiplied by the rating from
    ''' GetInverters40DegPowerRatingInKW and by the count from fnGetSiteInverterCount. A raw 500
    ''' gives 0.05, so a 5 kW rating with 3 inverters gives 0.75 kW/s.
    ''' </summary>
    Friend Function fnConvertExportLimitRampRateToString(ValueToDisp As UInt16, DecimalPlaces As Integer) As String
        Dim ValueINkwps As New Decimal
        Dim ConvertedValue As Decimal
        Dim Inv40degRatingInKw As Double
        Dim NumberOfPhases As Integer
        ValueINkwps = ValueToDisp / 10000
        ' The model comes from the main form's combo box text, so the result follows the current
        ' UI selection.
        Inv40degRatingInKw = GetInverters40DegPowerRatingInKW(fclsMain.cbInverterModel.Text)
        NumberOfPhases = fnGetSiteInverterCount()
        ' The result is rounded before formatting, so the pattern only pads the digits.
        ConvertedValue = RealRound((Inv40degRatingInKw * NumberOfPhases * ValueINkwps), DecimalPlaces)
        Return Format(ConvertedValue, ReturnFormatString(DecimalPlaces)) & " kW/s"
    End Function
    ''' <summary>
    ''' Lists the 1-based positions of bits that are clear: &amp;HFFFA has bits 0 and 2 clear and
    ''' gives "1, 3". All bits set gives an empty string; zero lists all sixteen positions.
    ''' </summary>
    Friend Function fnConvertModStatusNumberToString(ValueToDisp As UInt16) As String
        Dim RVal As String = ""
        ' Each block below repeats this test for the next bit, adding a comma separator once the
        ' list is non-empty.
        If (ValueToDisp And &H1) <> &H1 Then
            If RVal = "" Then
                RVal &= "1"
            Else
                RVal &= ", 1"
            End If
        End If
        If (ValueToDisp And &H2) <> &H2 Then
            If RVal = "" Then
                RVal &= "2"
            Else
                RVal &= ", 2"
            End If
        End If
        If (ValueToDisp And &H4) <> &H4 Then
            If RVal = "" Then
                RVal &= "3"
            Else
                RVal &= ", 3"
            End If
        End If
        If (ValueToDisp And &H8) <> &H8 Then
            If RVal = "" Then
                RVal &= "4"
            Else
                RVal &= ", 4"
            End If
        End If
        If (ValueToDisp And &H10) <> &H10 Then
            If RVal = "" Then
                RVal &= "5"
            Else
                RVal &= ", 5"
            End If
        End If
        If (ValueToDisp And &H20) <> &H20 Then
            If RVal = "" Then
                RVal &= "6"
            Else
                RVal &= ", 6"
            End If
        End If
        If (ValueToDisp And &H40) <> &H40 Then
            If RVal = "" Then
                RVal &= "7"
            Else
                RVal &= ", 7"
            End If
        End If
        If (ValueToDisp And &H80) <> &H80 Then
            If RVal = "" Then
                RVal &= "8"
            Else
                RVal &= ", 8"
            End If
        End If
        If (ValueToDisp And &H100) <> &H100 Then
            If RVal = "" Then
                RVal &= "9"
            Else
                RVal &= ", 9"
            End If
        End If
        If (ValueToDisp And &H200) <> &H200 Then
            If RVal = "" Then
                RVal &= "10"
            Else
                RVal &= ", 10"
            End If
        End If
        If (ValueToDisp And &H400) <> &H400 Then
            If RVal = "" Then
                RVal &= "11"
            Else
                RVal &= ", 11"
            End If
        End If
        If (ValueToDisp And &H800) <> &H800 Then
            If RVal = "" Then
                RVal &= "12"
            Else
                RVal &= ", 12"
            End If
        End If
        If (ValueToDisp And &H1000) <> &H1000 Then
            If RVal = "" Then
                RVal &= "13"
            Else
                RVal &= ", 13"
            End If
        End If
        If (ValueToDisp And &H2000) <> &H2000 Then
            If RVal = "" Then
                RVal &= "14"
            Else
                RVal &= ", 14"
            End If
        End If
        If (ValueToDisp And &H4000) <> &H4000 Then
            If RVal = "" Then
                RVal &= "15"
            Else
                RVal &= ", 15"
            End If
        End If
        ' Bit 15 is the last; when it is clear, 16 is appended.
        If (ValueToDisp And &H8000) <> &H8000 Then
            If RVal = "" Then
                RVal &= "16"
            Else
                RVal &= ", 16"
            End If
        End If


        Return RVal
    End Function
    ''' <summary>
    ''' Tries the model number against four tables in turn, setting
    ''' StringInverterDetectedOnManagedAC to a different family before each one, so the family left
    ''' behind is that of the table that matched. Zero leaves Unsupported and returns an empty
    ''' string.
    ''' </summary>
    Friend Function fnConvertKacoModelNumberToString(ModelValue As UInt16) As String
        ' In FW: 18000436-AD5, device "handshake" is done through the reading of InverterModel (Modbus TCP/RTU address 40050).

        ' At boot-up, PowerADC sets the contents of InverterModel to 0xDEAD.
        ' When the inverter (FIMER/ABB PVI-NSxx or PVI-...) is connected to the PowerADC and communication is established (by polling model address),
        ' the inverter writes its model into address 40050, overwriting 0xDEAD.

        ' The PowerADC knows which inverter type has been connect to my checking the model value in Modbus TCP/RTU address 40050.
        ' We advise the user of the currently connected inverter type of Dip-switch CTR01/2 as a precautionary measure, but would not relay on the dip-switch when needed.

        StringInverterDetectedOnManagedAC = enStringInverterSupport.Unsupported
        ' A positive number found in no table falls through to the last table's Case Else, which
        ' returns the number itself as text and leaves that table's family set; 57005 gives
        ' "57005".
        If ModelValue > 0 Then ' The inverter has reported its model number
            ' The handshake has been performed, and the company is known
            ' Check for ABB model (49 thru 100)
            StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB
            ' Table order matters: a number present in an earlier table never reaches a later one.
            Select Case ModelValue
                Case 49 : Return "PVI-3.0"
                Case 51 : Return "PVI-3.6"
                Case 52 : Return "PVI-4.2"
                Case 53 : Return "PVI-5000"
                Case 54 : Return "PVI-6000"
                Case 68 : Return "PVI-12.5-I"
                Case 71 : Return "UNO-2.5-I"
                Case 72 : Return "PVI-4.6-I"
                Case 88 : Return "PVI-10.0-I"
                Case 103 : Return "UNO-2.0-I"
                Case 104 : Return "PVI-3.8-I"
                Case 105 : Return "PVI-2000"
                ' Codes 306 to 309 repeat the names of codes 300 and 303 to 305.
                Case 300 : Return "UNO-DM-3.3-TL" 'ABB has renamed these to PVI from May-2017
                Case 301 : Return "UNO-DM-4.0-TL"
                Case 302 : Return "UNO-DM-3.8-TL"
                Case 303 : Return "UNO-DM-4.6-TL"
                Case 304 : Return "UNO-DM-5.0-TL"
                Case 305 : Return "UNO-DM-6.0-TL"
                Case 306 : Return "UNO-DM-3.3-TL"
                Case 307 : Return "UNO-DM-4.6-TL"
                Case 308 : Return "UNO-DM-5.0-TL"
                Case 309 : Return "UNO-DM-6.0-TL"
                Case 310 : Return "UNO-DM-1.2-TL"
                Case 311 : Return "UNO-DM-2.0-TL"
                Case 312 : Return "UNO-DM-3.0-TL"
                Case 315 : Return "UNO-DM-5.0-TL-Q"
                Case 316 : Return "UNO-DM-6.0-TL-Q"


            End Select

            ' Not ABB, so check for Fronius model: (&H0406 thru ...)
            StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius
            ' Reached only when the first table had no match; the family was changed just above.
            Select Case ModelValue
                Case 1030 : Return "Primo 3.0-1" '  0x0406
                Case 1035 : Return "Primo 3.5-1" '  0x040B
                Case 1036 : Return "Primo 3.6-1" '  0x040C
                Case 1040 : Return "Primo 4.0-1" '  0x0410
                Case 1046 : Return "Primo 4.6-1" '  0x0416
                Case 1050 : Return "Primo 5.0-1" '  0x041A
                Case 1060 : Return "Primo 6.0-1" '  0x0424
                Case 1082 : Return "Primo 8.2-1" '  0x043A
                Case 2082 : Return "Symo 8.2-3-M" '  0x0822
                Case 2100 : Return "Symo 10.0-3-M" '  0x0834
                Case 2125 : Return "Symo 12.5-3-M" '  0x084D
                Case 2150 : Return "Symo 15.0-3-M" '  0x0866
                Case 2175 : Return "Symo 17.5-3-M" '  0x087F
                Case 2200 : Return "Symo 20.0-3-M" '  0x0898
                Case 3250 : Return "Eco 25.0-3-S" '  0x0CBA
                Case 3270 : Return "Eco 27.0-3-S" '  0x0CCE
                Case 4030 : Return "Primo GEN24 3.0"
                Case 4036 : Return "Primo GEN24 3.6"
                Case 4038 : Return "Primo GEN24 3.8"
                Case 4040 : Return "Primo GEN24 4.0"
                Case 4046 : Return "Primo GEN24 4.6"
                Case 4050 : Return "Primo GEN24 5.0"
                Case 4060 : Return "Primo GEN24 6.0"
                Case 4080 : Return "Primo GEN24 8.0"
                Case 4100 : Return "Primo GEN24 10.0"
                Case 4101 : Return "Primo GEN24 10.0 208-240"
                Case 5030 : Return "Symo GEN24 3.0"
                Case 5040 : Return "Symo GEN24 4.0"
                Case 5050 : Return "Symo GEN24 5.0"
                Case 5060 : Return "Symo GEN24 6.0"
                Case 5080 : Return "Symo GEN24 8.0"
                Case 5100 : Return "Symo GEN24 10.0"
                Case 6050 : Return "Tauro 50-3-P"   'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 6051 : Return "Tauro 50-3-D"   'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 6052 : Return "Tauro ECO 50-3-D" 'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 6053 : Return "Tauro ECO 50-3-P" 'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 6099 : Return "Tauro ECO 99-3-D" 'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 6100 : Return "Tauro ECO 100-3-P" 'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 6101 : Return "Tauro ECO 100-3-D" 'FW: 6.0.4.20000220 (BELRAREX 3.33)
                Case 7100 : Return "Symo Adv 10.0-3-M"
                Case 7125 : Return "Symo Adv 12.5-3-M"
                Case 7150 : Return "Symo Adv 15.0-3-M"
                Case 7175 : Return "Symo Adv 17.5-3-M"
                Case 7200 : Return "Symo Adv 20.0-3-M"
            End Select


            'Not ABB or Fronius, so check for SelectSun model: (0x93C thru ...)
            StringInverterDetectedOnManagedAC = enStringInverterSupport.SelectSun
            Select Case ModelValue
                ' Several codes in this table return the same placeholder text.
                Case 2508
                    Return "unknown model" 'model number requested, not given by manufacturer
                Case 2510
                    Return "unknown model" 'model number requested, not given by manufacturer
                Case 2513
                    Return "unknown model" 'model number requested, not given by manufacturer
                Case 2517
                    Return "unknown model" 'model number requested, not given by manufacturer
                Case 2520
                    Return "SelectSun 20K"
                Case 2523
                    Return "unknown model" 'model number requested, not given by manufacturer
                Case 2540
                    Return "SelectSun 40K"

            End Select
            'Not ABB, Fronius or SelectSun, so check for Powador model
            StringInverterDetectedOnManagedAC = enStringInverterSupport.Powador
            ' Last table: its Case Else catches every positive number not matched anywhere else.
            Select Case ModelValue
                Case 20 : Return "2.0 TL1" '(SP-SLI-2.0-P, uses tri-phase AC from ADC)
                Case 30 : Return "3.0 TL1" '  0x001E
                Case 35 : Return "3.5 TL1" '  0x0023
                Case 37 : Return "3.7 TL1" '  0x0025
                Case 40 : Return "4.0 TL1" '  0x0028
                Case 46 : Return "4.6 TL1" '  0x002E
                Case 50 : Return "5.0 TL1" '  0x0032
                Case 60 : Return "6.0 TL3" '  0x003C
                Case 78 : Return "7.8 TL3" '  0x004E
                Case 90 : Return "9.0 TL3" '  0x005A
                Case 100 : Return "10.0 TL3" '  0x0064
                Case 120 : Return "12.0 TL3" '  0x0078
                Case 140 : Return "14.0 TL3" '  0x008C
                Case 180 : Return "18.0 TL3" '  0x00B4
                Case 200 : Return "20.0 TL3" '  0x00C8
                ' Return (ModelValue) converts the number to its decimal text.
                Case Else : Return (ModelValue)
            End Select

        End If
        Return ""
    End Function
    ''' <summary>
    ''' &amp;HFFFE gives a fixed message. A non-zero value is read as bit flags: bits 0 to 3 each
    ''' add a name, comma separated, so 5 gives the bit-0 and bit-2 names. Zero falls back to
    ''' firmware-version ranges.
    ''' </summary>
    Friend Function fnConvertStringInverterSupportValueToString(FWVersionNumber As UInt16, SisValue As UInt16) As String
        fnConvertStringInverterSupportValueToString = ""
        If SisValue = &HFFFE Then Return "Dependent on Comms Card"
        If SisValue > 0 Then '   FW 3.21 has changed StringInverterSupport [low/high byte format change] (and how SiS is defined)
            ' Bit 0 is tested first, so its name always leads the list when present.
            If (SisValue And 1) > 0 Then fnConvertStringInverterSupportValueToString = "Powador" 'Bit 0 is SLI/OEM Powador support
            If (SisValue And 2) > 0 Then
                If Not fnConvertStringInverterSupportValueToString = "" Then fnConvertStringInverterSupportValueToString &= ", "
                fnConvertStringInverterSupportValueToString &= "ABB / FIMER"
            End If
            If (SisValue And 4) > 0 Then
                If Not fnConvertStringInverterSupportValueToString = "" Then fnConvertStringInverterSupportValueToString &= ", "
                fnConvertStringInverterSupportValueToString &= "Fronius"
            End If
            If (SisValue And 8) > 0 Then
                If Not fnConvertStringInverterSupportValueToString = "" Then fnConvertStringInverterSupportValueToString &= ", "
                fnConvertStringInverterSupportValueToString &= "SelectSun"
            End If
        Else ' (No Comms card connected) -->    FW3.15 + and MemMap15+ supports new readback from StringInverterConfiguration that updates SIS (may be ABB, FRO or SSI)
            ' &H12D is 301; versions below it give None.
            If FWVersionNumber >= &H12D Then
                'FW v3.01 to 3.14 OEM (special) cards only
                '(3.01 = 300 = first OEM card released),
                '(3.14 = 314 = last OEM card released),
                fnConvertStringInverterSupportValueToString = "Powador" 'SLI/OEM Powador support
                ' From 301 to 814 the bit-0 name is reported, with the bit-1 name added from &H320
                ' (800) upward. From &H32F (815) the result is None.
                If FWVersionNumber < &H32F Then  'FW v3.15
                    fnConvertStringInverterSupportValueToString = "Powador"
                    If FWVersionNumber >= &H320 Then 'FW v3.20
                        If Not fnConvertStringInverterSupportValueToString = "" Then fnConvertStringInverterSupportValueToString &= ", "
                        fnConvertStringInverterSupportValueToString &= "ABB / FIMER" 'Powador profile + (also optional) ABB options)
                    End If
                Else
                    fnConvertStringInverterSupportValueToString = "None"
                End If
            Else
                fnConvertStringInverterSupportValueToString = "None"
            End If
        End If
    End Function
    ''' <summary>
    ''' Maps a configuration code to the family it needs. Only 4, 7 and 8 to 12 are known; all other
    ''' codes are Unsupported.
    ''' </summary>
    Friend Function fnConvertStringInverterConfigToStringInverterSupportRequired(SIC_Value As UInt16) As enStringInverterSupport
        Select Case SIC_Value
            Case 4
                Return enStringInverterSupport.Powador
            Case 7
                Return enStringInverterSupport.ABB
            Case 8
                Return enStringInverterSupport.Fronius
            Case 9
                Return enStringInverterSupport.SelectSun
            Case 10
                Return enStringInverterSupport.Fronius
            Case 11
                Return enStringInverterSupport.Fronius
            Case 12
                Return enStringInverterSupport.Fronius
            Case Else
                Return enStringInverterSupport.Unsupported
        End Select
    End Function
    ''' <summary>
    ''' Like the previous mapping, except that codes 1 to 4 share one family and unknown codes
    ''' default to the family of 8 and 10 to 12 instead of Unsupported.
    ''' </summary>
    Friend Function fnConvertStringInverterConfigToStringInverterSupportToSelect(SIC_Value As UInt16) As enStringInverterSupport
        'NB: Currently only interested in returning the Comms card type (inverter make), NOT the FRONIUS GEN24 card variants,
        ' (But do want to make sure that we return the STI as Fronius if one of those cards is installed)
        Select Case SIC_Value
            Case 1, 2 '(Micro Inverter) PowadorLt s, m, l
                Return enStringInverterSupport.Powador
            Case 3, 4 '(Commercial Inverter), PowadorLt XL
                Return enStringInverterSupport.Powador
            Case 7
                Return enStringInverterSupport.ABB
            Case 8
                Return enStringInverterSupport.Fronius
            Case 9
                Return enStringInverterSupport.SelectSun
            Case 10
                Return enStringInverterSupport.Fronius
            Case 11
                Return enStringInverterSupport.Fronius
            Case 12
                Return enStringInverterSupport.Fronius
            Case Else
                Return enStringInverterSupport.Fronius
        End Select
    End Function
    ''' <summary>
    ''' 0, &amp;HFFFE and &amp;HFFFF all mean no device is present.
    ''' </summary>
    Friend Function fnConvertMpptModelNumberToString(ModelValue As UInt16) As String
        Select Case ModelValue
            Case 0, &HFFFE, &HFFFF : Return "Missing"
            Case 1 : Return "TS-MPPT-60"
            Case 2 : Return "TS-MPPT-600-48"
            Case Else : Return "Unknown " & ModelValue.ToString
        End Select
    End Function
    ''' <summary>
    ''' Both known models report 60. Unknown models give 0, which the warning-colour converter
    ''' treats as a warning.
    ''' </summary>
    Friend Function fnConvertMpptModelNumberToCapacityInAmps(ModelValue As UInt16) As Integer
        Select Case ModelValue
            Case 1 : Return 60 ' "TS-MPPT-60"
            Case 2 : Return 60 '"TS-MPPT-600-48" 'Nb: the TS-MPPT-600-48 current rating is higher, but the Max Charge rate is 60A
            Case Else : Return 0
        End Select
    End Function
    Friend Function fnConvertMpptModelNumberToCapacityInKW(ModelValue As UInt16, BatteryVoltageValue As UInt16) As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Display variant that calls the overload above and adds the kW suffix when asked.
    ''' </summary>
    Friend Function fnConvertMpptModelNumberToCapacityInKW(ModelValue As UInt16, BatteryVoltageValue As UInt16, FormatForDisplay As Boolean) As String
        Dim CapacityInKW As Integer
        CapacityInKW = fnConvertMpptModelNumberToCapacityInKW(ModelValue, BatteryVoltageValue)
        If FormatForDisplay Then
            Return CapacityInKW.ToString & " kW"
        Else
            Return CapacityInKW.ToString
        End If
    End Function
    ''' <summary>
    ''' A warning background appears whenever fnConvertMpptModelNumberToCapacityInAmps gives 0,
    ''' which happens for any code other than 1 or 2.
    ''' </summary>
    Friend Function fnConvertMpptModelNumberToWarningColour(ModelValue As UInt16) As System.Drawing.Color
        Dim CapacityInAmps As Integer
        CapacityInAmps = fnConvertMpptModelNumberToCapacityInAmps(ModelValue)
        If CapacityInAmps = 0 Then
            Return Colour_DisplayTextBackWarning
        Else
            Return Colour_DisplayGroupboxBackNormal
        End If
    End Function

    ''' <summary>
    ''' Only 0 and 1 are known; other codes give the unknown message.
    ''' </summary>
    Friend Function fnConvertChargerLockoutStatusValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "Not locked out"
            Case 1 : Return "Lockout Requested"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function

    ''' <summary>
    ''' Charger stage codes 0 to 6.
    ''' </summary>
    Friend Function fnConvertChargerStatusValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "Initial"
            Case 1 : Return "Bulk"
            Case 2 : Return "Absorb"
            Case 3 : Return "Short Term Float"
            Case 4 : Return "Return to Float"
            Case 5 : Return "Equalise"
            Case 6 : Return "Long Term Float"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' &amp;HFFFF and 0 both read as Disabled; 1 reads as Enabled.
    ''' </summary>
    Friend Function fnConvertFactorySettingBooleanValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            'NB: The rev 6 cpu status value of FFFF is inverted from the older revisions where (0=enabled , FF=disabled)
            'So for Rev6, the meaning is correct, but the status is reversed.
            Case &HFFFF, 0 : Return "Disabled"
            Case &H1 : Return "Enabled"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' &amp;HFFFF and 0 both map to the first country.
    ''' </summary>
    Friend Function fnConvertCountryCodeValueToString(ValueToDisp As UInt16) As String
        '10 0026 SP PRO Country2 0=Australia (default), 1=Germany, 2=USA
        Select Case ValueToDisp
            Case &HFFFF, 0 : Return "Australia" 'NB: The rev 6 Country Code status value of FFFF was valid instead of 0 being inferred for old boards which would give us a milti missmatch scenario on AU multi
            Case &H1 : Return "Germany"

            Case &H2 : Return "USA"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' Only two event types are known: 0 and 1.
    ''' </summary>
    Friend Function fnConvertEventTypeValueValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "Operational"
            Case 1 : Return "Alert"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function

    ''' <summary>
    ''' Alert code table. From code 2, most entries come in pairs: the even code raises a condition
    ''' and the next odd code clears it. Codes 108 to 122 and 240 to 253 are single events. An empty
    ''' string marks a known code with no text, which differs from the unknown message given above
    ''' 285.
    ''' </summary>
    Friend Function fnConvertAlertEventValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return ""
            Case 1 : Return ""
            Case 2 : Return "Inverter - Low Battery Voltage Alert"
            Case 3 : Return "Inverter - Low Battery Voltage Alert cleared"
            Case 4 : Return "Inverter - DC Shutdown"
            Case 5 : Return "Inverter - DC Shutdown cleared - Recovery Voltage reached"
            Case 6 : Return "Battery - Hi Battery Alert"
            Case 7 : Return "Battery - Hi Battery Alert Clear"
            Case 8 : Return "" 'Only used on java interface
            Case 9 : Return "" 'Only used on java interface
            Case 10 : Return "Charger - Battery Capacity Alert - Provided 120% Capacity and voltage target not achieved"
            Case 11 : Return "Charger - Battery Capacity Alert cleared - Voltage target achieved"
            Case 12 : Return "Inverter - Low SoC Alert"
            Case 13 : Return "Inverter - Low SoC Alert Cleared"
            Case 14 : Return "Inverter - SoC Shutdown"
            Case 15 : Return "Inverter - SoC Shutdown cleared"
            Case 16 : Return "Battery - Over Temp Protection Alert"
            Case 17 : Return "Battery - Over Temp Protection Alert cleared"
            Case 18 : Return "Generator Controller - Low Fuel Alert"
            Case 19 : Return "Generator Controller - Low Fuel Alert cleared"
            Case 20 : Return "Generator Controller - Generator Fault Alert - Stop generator"
            Case 21 : Return "Generator Controller - Generator Fault Alert cleared"
            Case 22 : Return "Generator Controller - No Fuel Alert - Stop generator"
            Case 23 : Return "Generator Controller - No Fuel Alert cleared"
            Case 24 : Return "Service - Fan Alert - Fan not spinning"
            Case 25 : Return "Service - Fan Alert cleared - Fan spinning or not required"
            Case 26 : Return "Inverter - Low AC Alert "
            Case 27 : Return "Inverter - Low AC Alert cleared"
            'NB: These are outside of the GUI alerts, but are currently implemented on the RTS/PTI (so they get included within the Event data)
            Case 28 : Return "Inverter - Low AC Shutdown"
            Case 29 : Return "Inverter - Low AC Shutdown cleared"
            Case 30 : Return "System - AC Load Voltage Alert - Volts detected from unknown source"
            Case 31 : Return "System - AC Load Voltage Alert cleared - No volts detected"
            Case 32 : Return "Battery - Outside Mid Point Range"
            Case 33 : Return "Battery - Within Mid Point Range "
            Case 34 : Return "Battery - Mid Point Fault - Outside Range after Equalise"
            Case 35 : Return "Battery - Mid Point Fault cleared"
            Case 36 : Return "AC Source  - Safety Monitor Alert - Neutral and Earth are not at same potential"
            Case 37 : Return "AC Source  - Safety Monitor Alert cleared"
            'NB: These are outside of the GUI alerts, but are currently implemented on the RTS/PTI (so they get included within the Event data)
            Case 38 : Return "Unit - Self Test Fault - Power Module"
            Case 39 : Return "Unit - Self Test Fault cleared - Power Module"
            Case 40 : Return "System - Power Module - Current Limit Shutdown"
            Case 41 : Return "System - Power Module - Current Limit Shutdown cleared"
            Case 42 : Return "System - Batt Sense Alert - measurement out of range - using internal voltage sense"
            Case 43 : Return "System - Batt Sense Alert cleared - using Batt Sense"
            Case 44 : Return "Unit - Self Test Fault - Auto Zero"
            Case 45 : Return "Unit - Self Test Fault cleared - Auto Zero"
            Case 46 : Return ""
            Case 47 : Return ""
            Case 48 : Return "Unit - Instant Hi DC Voltage Fault"
            Case 49 : Return "Unit - Instant Hi DC Voltage Fault cleared"
            Case 50 : Return "Unit - Instant Low DC Voltage Fault"
            Case 51 : Return "Unit - Instant Low DC Voltage Fault cleared"
            Case 52 : Return "Unit - Power Supply Shutdown"
            Case 53 : Return "Unit - Power Supply Shutdown cleared"
            Case 54 : Return "Unit - Power Module - Low 14V Shutdown"
            Case 55 : Return "Unit - Power Module - Low 14V Shutdown cleared"
            Case 56 : Return "System - AC Source Contactor Fault - Contactor stuck open" 'System Alert
            Case 57 : Return "System - AC Source Contactor Fault cleared - was open" 'System Alert cleared
            Case 58 : Return "Unit - AC Source Contactor Fault - Contactor stuck closed"
            Case 59 : Return "Unit - AC Source Contactor Fault cleared - was closed"
            Case 60 : Return "Unit - AC Source Contactor Fault - Contactor stuck closed - Earth Neutral link not present"
            Case 61 : Return "Unit - AC Source Contactor Fault cleared - was closed - EN Link not present"
            Case 62 : Return "System - Synchronised Overload Shutdown"
            Case 63 : Return "System - Synchronised Overload Shutdown cleared"
            Case 64 : Return "System - Hi Temperature Alert"
            Case 65 : Return "System - Hi Temperature Alert cleared"
            Case 66 : Return "System - Hi Temperature Shutdown"
            Case 67 : Return "System - Hi Temperature Shutdown cleared"
            Case 68 : Return "Service - AC Source Safety Monitor State does not match State of Actual Switch"
            Case 69 : Return "Service - AC Source Safety Monitor State matches State of Actual Switch"
            Case 70 : Return ""
            Case 71 : Return ""
            Case 72 : Return ""
            Case 73 : Return ""
            ' Codes 74 to 77 cover two modules with the same raise-and-clear pairing.
            Case 74 : Return "Service - Power Module 1 Capacitor Life Alert - Life at or above 95%"
            Case 75 : Return "Service - Power Module 1 Capacitor Life Alert cleared"
            Case 76 : Return "Service - Power Module 2 Capacitor Life Alert - Life at or above  95%"
            Case 77 : Return "Service - Power Module 2 Capacitor Life Alert cleared"
            Case 78 : Return "Service - Fan Speed Alert - Speed lower than expected - Check Fan"
            Case 79 : Return "Service - Fan Speed Alert cleared - Speed as expected"
            Case 80 : Return "Service - Fan Life Alert - Life at or above 100% - Replace Fan"
            Case 81 : Return "Service - Fan Life Alert cleared - Life reset to 0."
            Case 82 : Return "Service - Fan Filter Alert - Clean Filter"
            Case 83 : Return "Service - Fan Filter Alert cleared - Filter clean button pressed"
            Case 84 : Return "Unit - AC Source contactor fault - inverter volts detected at AC Source"
            Case 85 : Return "Unit - AC Source contactor fault cleared"
            Case 86 : Return ""
            Case 87 : Return ""
            Case 88 : Return "Unit - Loading Configuration Settings has timed out - retrying"
            Case 89 : Return ""
            Case 90 : Return "Unit - Hi DC Voltage Fault"
            Case 91 : Return "Unit - Hi DC Voltage Fault cleared"
            'NB: This is an internal fault only, and  is not currently implemented in the RTS/PTI, so is excluded from the Event data
            Case 92 : Return "System - AC Load exceeding AC Source plus Inverter Rating"
            Case 93 : Return "System - AC Load below AC Source plus Inverter Rating"
            Case 94 : Return "System - Battery Temp sensor reading too high" 'suspect BatSense has been disconnected
            Case 95 : Return "System - Battery Temp sensor ok - was too high" 'suspect BatSense has been reconnected
            Case 96 : Return "System - Battery Temp sensor reading too low" 'NB: Not sure when this would happen
            Case 97 : Return "System - Battery Temp sensor ok - was too low" ' NB: Not sure when this would happen
            Case 98 : Return "System - Battery Temp sensor short circuit" 'suspect a BatSense or cable problem
            Case 99 : Return "System - Battery Temp sensor ok - was shorted" 'suspect a BatSense or cable has been repaired
            Case 100 : Return "System - Battery Temp sensor open circuit" ' suspect a BatSense or cable problem
            Case 101 : Return "System - Battery Temp sensor ok - was open" 'suspect a BatSense or cable has been repaired
            Case 102 : Return "Unit - Transformer Temp Fault - sensor reading too high" 'System Failure  - Unit number added to the alert
            Case 103 : Return "Unit - Transformer Temp Fault cleared - was too high"
            Case 104 : Return "Unit - Transformer Temp Fault - sensor reading too low"
            Case 105 : Return "Unit - Transformer Temp Fault cleared - was too low"
            Case 106 : Return "Unit - Self Test Fault - Real Time Clock" 'System Failure  - Unit number added to the alert
            Case 107 : Return "Unit - Self Test Fault cleared - Real Time Clock"
            Case 108 : Return "Unit - Real Time Clock - Reading same time" 'Unit says the RTC has the same value as the time it last recorded
            Case 109 : Return "Unit - Real Time Clock - Reading older time" 'Unit says the RTC has an older time as the time it last recorded
            Case 110 : Return "Unit - Real Time Clock - Reading newer time" 'Unit says the RTC has a newer  time than the time it last recorded
            Case 111 : Return "Unit - Real Time Clock - Did not interrupt" 'Unit says the RTC did not interrupt the processor for a total of 60 seconds.
            Case 112 : Return "Unit - Control PCA Factory defaults loaded" 'NB: Will need to add this event to the Alerts
            Case 113 : Return "Unit - Power Module 1 - Factory defaults loaded" 'NB: Will need to add this event to the Alerts
            Case 114 : Return "Unit - Power Module 2 - Factory defaults loaded" 'NB: Will need to add this event to the Alerts
            Case 115 : Return "System - Common defaults loaded" 'System Alert
            Case 116 : Return "System - Off Grid Unit Application defaults loaded" 'System Alert
            Case 117 : Return "System - Sealed Battery Type defaults loaded" 'System Alert
            Case 118 : Return "System - Service defaults loaded" 'System Alert
            Case 119 : Return "Unit - Output Mode button fault - button stuck down"
            Case 120 : Return "Unit - Generator button fault - button stuck down"
            Case 121 : Return "Unit - Alarm Silence button fault - button stuck down"
            Case 122 : Return "System - Reset" 'Single SP PRO or all are resetting itself without an obvious reason
            Case 123 : Return ""
            Case 124 : Return ""
            Case 125 : Return "Generator Controller - Stopped due to no AC Volts Fault"
            Case 126 : Return "Generator Controller - Stopped due to no AC Volts Fault Cleared"
            Case 127 : Return "System - Main DC Supply Cable Open Circuit Fault"
            Case 128 : Return "System - Main DC Supply Cable Open Circuit Fault Cleared"
            'NB: This is an internal Comms failure alert only, so is excluded from the Event data
            Case 129 : Return "System - Synchronisation Fail - AC Source unsuitable"
            Case 130 : Return "System - Synchronisation Fail - Cleared for retry"
            Case 131 : Return "Unit - Power Module - Current Limit Shutdown"
            Case 132 : Return "Unit - Power Module - Current Limit Shutdown Cleared"
            Case 133 : Return "Inverter - AC Source out of tolerance Beeper On"
            Case 134 : Return "Inverter - AC Source out of tolerance Beeper Off"
            Case 135 : Return "Inverter - AC Source out of phase On"
            Case 136 : Return "Inverter - AC Source out of phase Off"
            Case 137 : Return "System - Lost SP SYNCH connection On" 'Beeper warning invoked
            Case 138 : Return "System - Lost SP SYNCH connection Off" 'Beeper warning cleared
            Case 139 : Return "System - multi-phase system fault On" 'Beeper warning invoked
            Case 140 : Return "System - multi-phase system fault Off" 'Beeper warning cleared
            Case 141 : Return "System - multi-phase system fault forcing shutdown On" 'System Alert
            Case 142 : Return "System - multi-phase system fault forcing shutdown Off" 'System Alert cleared
            Case 143 : Return "System - Hi Battery Shutdown (AC Coupled) Fault" 'System Failure
            Case 144 : Return "System - Hi Battery Shutdown (AC Coupled) Cleared"
            ' Codes 145 to 154 cover five numbered devices, two codes each.
            Case 145 : Return "System - AC Coupled Inverter #1 communication Fault" 'System Failure
            Case 146 : Return "System - AC Coupled Inverter #1 communication Fault Cleared"
            Case 147 : Return "System - AC Coupled Inverter #2 communication Fault" 'System Failure
            Case 148 : Return "System - AC Coupled Inverter #2 communication Fault Cleared"
            Case 149 : Return "System - AC Coupled Inverter #3 communication Fault" 'System Failure
            Case 150 : Return "System - AC Coupled Inverter #3 communication Fault Cleared"
            Case 151 : Return "System - AC Coupled Inverter #4 communication Fault" 'System Failure
            Case 152 : Return "System - AC Coupled Inverter #4 communication Fault Cleared"
            Case 153 : Return "System - AC Coupled Inverter #5 communication Fault" 'System Failure
            Case 154 : Return "System - AC Coupled Inverter #5 communication Fault Cleared"
            Case 155 : Return "System - AC Coupled frequency ramp invoked" 'Info Alert
            Case 156 : Return "System - AC Coupled frequency ramp invoked off" 'Info Alert
            Case 157 : Return "System - Glitch prevention"
            Case 158 : Return "System - Permanent Factory defaults loaded" 'System Alert
            Case 159 : Return "System - System Scheduler defaults loaded" 'System Alert
            Case 160 : Return "Inverter - Shutdown Input Active"
            Case 161 : Return "Inverter - Shutdown Input Active Cleared"
            Case 162 : Return "Battery Management - Alarm"
            Case 163 : Return "Battery Management - Alarm Cleared"
            Case 164 : Return "System - MPPT Fault"
            Case 165 : Return "System - MPPT Fault Cleared"
            Case 166 : Return "System - AC Coupled Inverter - Invalid device detected" 'System Alert
            Case 167 : Return "System - AC Coupled Inverter - Invalid device detected Cleared"
            Case 168 : Return "Service - Output Capacitor Life Alert - May need to replace capacitors"
            Case 169 : Return "Service - Output Capacitor Life Alert - May need to replace capacitors Cleared"
            Case 170 : Return "Service - High Frequency Output Ripple Detected - May need to replace capacitors"
            Case 171 : Return "Service - High Frequency Output Ripple Detected - May need to replace capacitors Cleared"
            Case 172 : Return "Service - High Output Voltage Detected - May need to replace capacitors"
            Case 173 : Return "Service - High Output Voltage Detected - May need to replace capacitors Cleared"
            ' Codes 174 to 179 are single informational entries, one per count.
            Case 174 : Return "System - AC Coupled frequency ramp invoked (1)" 'Info Alert
            Case 175 : Return "System - AC Coupled frequency ramp invoked (2)" 'Info Alert
            Case 176 : Return "System - AC Coupled frequency ramp invoked (3)" 'Info Alert
            Case 177 : Return "System - AC Coupled frequency ramp invoked (4)" 'Info Alert
            Case 178 : Return "System - AC Coupled frequency ramp invoked (5)" 'Info Alert
            Case 179 : Return "System - AC Coupled frequency ramp invoked (6)" 'Info Alert
            ' Codes 180 to 203 give four alarm kinds for each of three phases, each raise followed
            ' by its clear.
            Case 180 : Return "Powerchain - Alert Alarm on Phase L2" 'System Alert
            Case 181 : Return "Powerchain - Alert Alarm on Phase L2 Cleared" 'System Alert cleared
            Case 182 : Return "Powerchain - Shutdown Alarm on Phase L2" 'System Alert
            Case 183 : Return "Powerchain - Shutdown Alarm on Phase L2 Cleared" 'System Alert cleared
            Case 184 : Return "Powerchain - Critical Alarm on Phase L2" 'System Alert
            Case 185 : Return "Powerchain - Critical Alarm on Phase L2 Cleared" 'System Alert cleared
            Case 186 : Return "Powerchain - AC Source Alarm on Phase L2" 'System Alert
            Case 187 : Return "Powerchain - AC Source Alarm on Phase L2 Cleared" 'System Alert cleared
            Case 188 : Return "Powerchain - Alert Alarm on Phase L3" 'System Alert
            Case 189 : Return "Powerchain - Alert Alarm on Phase L3 Cleared" 'System Alert cleared
            Case 190 : Return "Powerchain - Shutdown Alarm on Phase L3" 'System Alert
            Case 191 : Return "Powerchain - Shutdown Alarm on Phase L3 Cleared" 'System Alert cleared
            Case 192 : Return "Powerchain - Critical Alarm on Phase L3" 'System Alert
            Case 193 : Return "Powerchain - Critical Alarm on Phase L3 Cleared" 'System Alert cleared
            Case 194 : Return "Powerchain - AC Source Alarm on Phase L3" 'System Alert
            Case 195 : Return "Powerchain - AC Source Alarm on Phase L3 Cleared" 'System Alert cleared
            Case 196 : Return "Powerchain - Alert Alarm on Phase Split" 'System Alert
            Case 197 : Return "Powerchain - Alert Alarm on Phase Split Cleared" 'System Alert cleared
            Case 198 : Return "Powerchain - Shutdown Alarm on Phase Split" 'System Alert
            Case 199 : Return "Powerchain - Shutdown Alarm on Phase Split Cleared" 'System Alert cleared
            Case 200 : Return "Powerchain - Critical Alarm on Phase Split" 'System Alert
            Case 201 : Return "Powerchain - Critical Alarm on Phase Split Cleared" 'System Alert cleared
            Case 202 : Return "Powerchain - AC Source Alarm on Phase Split" 'System Alert
            Case 203 : Return "Powerchain - AC Source Alarm on Phase Split Cleared" 'System Alert cleared
            Case 204 : Return "Powerchain - No comms to Phase Manager L2" 'System Failure - Split unit link13 can't see L2 unit address
            Case 205 : Return "Powerchain - No comms to Phase Manager L2 Cleared" 'System Failure
            Case 206 : Return "Powerchain - No comms to Phase Manager L3" 'System Failure - Split unit link13 can't see L3 unit address
            Case 207 : Return "Powerchain - No comms to Phase Manager L3 Cleared" 'System Failure
            Case 208 : Return "Powerchain - No comms to Phase Manager Split" 'System Failure - L2 unit link13 can't see Split unit address
            Case 209 : Return "Powerchain - No comms to Phase Manager Split Cleared" 'System Failure
            Case 210 : Return "Powerchain - No comms to Phase Worker" 'System Failure
            Case 211 : Return "Powerchain - No comms to Phase Worker cleared" 'System Failure
            Case 212 : Return "Powerchain - No comms to Phase Manager" 'System Failure
            Case 213 : Return "Powerchain - No comms to Phase Manager cleared" 'System Failure

            ' Codes 214 to 221 repeat the same four alarm kinds for L1.
            Case 214 : Return "Powerchain - Alert Alarm on L1" 'System Alert
            Case 215 : Return "Powerchain - Alert Alarm on L1 Cleared" 'System Alert cleared
            Case 216 : Return "Powerchain - Shutdown Alarm on L1" 'System Alert
            Case 217 : Return "Powerchain - Shutdown Alarm on L1 Cleared" 'System Alert cleared
            Case 218 : Return "Powerchain - Critical Alarm on L1" 'System Alert
            Case 219 : Return "Powerchain - Critical Alarm on L1 Cleared" 'System Alert cleared
            Case 220 : Return "Powerchain - AC Source Alarm on L1" 'System Alert
            Case 221 : Return "Powerchain - AC Source Alarm on L1 Cleared" 'System Alert cleared

            Case 222 : Return "Powerchain - Phase Worker not modulating" 'System Failure
            Case 223 : Return "Powerchain - Phase Worker not modulating Cleared" 'System Failure
            Case 224 : Return "Powerchain - Phase Manager not modulating" 'System Failure
            Case 225 : Return "Powerchain - Phase Manager not modulating Cleared" 'System Failure

            Case 226 : Return "System - Settings defaulted. Check Service Settings, then Configuration" 'System Alert (Service Setting Lost)
            Case 227 : Return "System - Settings defaulted. Settings restored" 'System Alert cleared
            Case 228 : Return "System - Software versions are not the same" 'System Alert (versions ae not the same)
            Case 229 : Return "System - Software versions same" 'System Alert cleared
            Case 230 : Return "Powerchain - No comms to Phase Manager (sync pulse)" 'System Failure (Slave A/D not receiving sync pulse)
            Case 231 : Return "Powerchain - No comms to Phase Manager (sync pulse) Cleared" 'System Failure

            Case 232 : Return "Inverter - No response on Com Card Internal Link Port 2"
            Case 233 : Return "Inverter - No response on Com Card Internal Link Port 2 Cleared"
            Case 234 : Return "System - MPPT Device Count Misconfigured"
            Case 235 : Return "System - MPPT Device Count Misconfigured Cleared"
            Case 236 : Return "System - MPPT Maximum Device Count Exceeded"
            Case 237 : Return "System - MPPT Maximum Device Count Exceeded Cleared"
            Case 238 : Return "System - MPPT Comms Alert"
            Case 239 : Return "System - MPPT Comms Alert Cleared"

            ' Codes 240 to 253 are single reset-cause entries with no clearing code.
            Case 240 : Return "Unit - Unknown Reset" 'Startup Resets
            Case 241 : Return "Unit - Fault Reset" 'Startup Resets
            Case 242 : Return "Unit - Scheduled Reset" 'Startup Resets
            Case 243 : Return "Unit - Sync Pulse Fault Reset" 'Startup Resets
            Case 244 : Return "Unit - Remote Reset Command Received" 'Startup Resets
            Case 245 : Return "System - Remote Reset Command Received" 'Startup Resets
            Case 246 : Return "Unit - Front Panel User Reset" 'Startup Resets
            Case 247 : Return "Unit - Front Panel User Reset - Clear Configuration" 'Startup Resets
            Case 248 : Return "Unit - Over Temperature Occurred Waiting For User Shutdown" 'Startup Resets
            Case 249 : Return "Unit - DC Low Voltage Occurred Waiting For User Shutdown" 'Startup Resets
            Case 250 : Return "Unit - Low SoC Occurred Waiting For User Shutdown" 'Startup Resets
            Case 251 : Return "Unit - AC Low Voltage Occurred Waiting For User Shutdown" 'Startup Resets
            Case 252 : Return "Unit - Overload Occurred Waiting For User Shutdown" 'Startup Resets
            Case 253 : Return "Unit - Bridge Overcurrent Occurred Waiting For User Shutdown" 'Startup Resets
            ' Codes 254 to 285 are battery-management raise-and-clear pairs.
            Case 254 : Return "BMS - Sub Relay"
            Case 255 : Return "BMS - Sub Relay Cleared"
            Case 256 : Return "BMS - High Battery Voltage"
            Case 257 : Return "BMS - High Battery Voltage Cleared"
            Case 258 : Return "BMS - Low Battery Voltage"
            Case 259 : Return "BMS - Low Battery Voltage Cleared"
            Case 260 : Return "BMS - High Battery Temperature"
            Case 261 : Return "BMS - High Battery Temperature Cleared"
            Case 262 : Return "BMS - Low Battery Temperature"
            Case 263 : Return "BMS - Low Battery Temperature Cleared"
            Case 264 : Return "BMS - High Battery Temperature Charge"
            Case 265 : Return "BMS - High Battery Temperature Charge Cleared"
            Case 266 : Return "BMS - Low Battery Temperature Charge"
            Case 267 : Return "BMS - Low Battery Temperature Charge Cleared"
            Case 268 : Return "BMS - High Discharge Current"
            Case 269 : Return "BMS - High Discharge Current Cleared"
            Case 270 : Return "BMS - High Charge Current"
            Case 271 : Return "BMS - High Charge Current Cleared"
            Case 272 : Return "BMS - Communication Fault"
            Case 273 : Return "BMS - Communication Fault Cleared"
            Case 274 : Return "BMS - Contactor"
            Case 275 : Return "BMS - Contactor Cleared"
            Case 276 : Return "BMS - Internal Fault"
            Case 277 : Return "BMS - Internal Fault Cleared"
            Case 278 : Return "BMS - ImbalanceInCell Voltage"
            Case 279 : Return "BMS - ImbalanceInCell Voltage Cleared"
            Case 280 : Return "BMS - Alarm 13"
            Case 281 : Return "BMS - Alarm 13 Cleared"
            Case 282 : Return "BMS - Alarm 14"
            Case 283 : Return "BMS - Alarm 14 Cleared"
            Case 284 : Return "BMS - Short Circuit"
            Case 285 : Return "BMS - Short Circuit Cleared"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select

    End Function
    ''' <summary>
    ''' Operational event table, mostly single events. Blank strings mark known codes that produce
    ''' no text.
    ''' </summary>
    Friend Function fnConvertOperationalEventValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "" 'Event 0 is an invalid event
            Case 1 : Return "" 'This value of zero means that there are no events in the list
            Case 2 : Return "System Beeper - Lock Out Inactive" ' Not actually used as reading ACT/INACT registers causes this to be set too quickly to see.
            Case 3 : Return "Charger - Digital Input - Return to Float stage"
            Case 4 : Return "Charger - Initial Stage Start"
            Case 5 : Return "Charger - Initial Stage End"
            Case 6 : Return "Charger - Bulk Stage Start"
            Case 7 : Return "Charger - Bulk Stage End"
            Case 8 : Return "Charger - Absorb Stage Start"
            Case 9 : Return "Charger - Absorb Stage End - Max Time"
            Case 10 : Return "Charger - Float Stage Start"
            Case 11 : Return "Charger - Float Stage - Long Term Start"
            Case 12 : Return "Charger - Float Stage End"
            Case 13 : Return "Charger - Equalise Stage Voltage Reached"
            Case 14 : Return "Charger - Equalise Stage Start"
            Case 15 : Return ""
            Case 16 : Return "Charger - Equalise Stage End"
            Case 17 : Return "Battery - Periodic Charge Request"
            Case 18 : Return "Generator Controller - Auto Start Available"
            Case 19 : Return "Generator Run Request - Remote Run"
            Case 20 : Return "Generator Run Request cleared - Remote Run"
            Case 21 : Return ""
            ' Codes 22 to 29 are requests and then clears for four schedules; 30 to 37 do the same
            ' for the unavailable schedules.
            Case 22 : Return "Generator Run Request - Run Schedule 1"
            Case 23 : Return "Generator Run Request - Run Schedule 2"
            Case 24 : Return "Generator Run Request - Run Schedule 3"
            Case 25 : Return "Generator Run Request - Run Schedule 4"
            Case 26 : Return "Generator Run Request cleared - Run Schedule 1"
            Case 27 : Return "Generator Run Request cleared - Run Schedule 2"
            Case 28 : Return "Generator Run Request cleared - Run Schedule 3"
            Case 29 : Return "Generator Run Request cleared - Run Schedule 4"
            Case 30 : Return "Generator Run Request - Unavailable Schedule 1"
            Case 31 : Return "Generator Run Request - Unavailable Schedule 2"
            Case 32 : Return "Generator Run Request - Unavailable Schedule 3"
            Case 33 : Return "Generator Run Request - Unavailable Schedule 4"
            Case 34 : Return "Generator Run Request cleared - Unavailable Schedule 1"
            Case 35 : Return "Generator Run Request cleared - Unavailable Schedule 2"
            Case 36 : Return "Generator Run Request cleared - Unavailable Schedule 3"
            Case 37 : Return "Generator Run Request cleared - Unavailable Schedule 4"
            Case 38 : Return "Generator Auto Start - Night Assist Time period begins"
            Case 39 : Return "Generator Auto Start - Night Assist Time period ends"
            Case 40 : Return "Generator Auto Start - Renewable Preferred Time period begins"
            Case 41 : Return "Generator Auto Start - Renewable Preferred Time period ends"
            Case 42 : Return "Generator Auto Start - Renewable Assist Time period begins"
            Case 43 : Return "Generator Auto Start - Renewable Assist Time period ends"
            Case 44 : Return "Generator Auto Start - Override Stop SoC - Remain On until Float Stage"
            Case 45 : Return "Generator Run Request - SoC"
            Case 46 : Return "Generator Run Request cleared - SoC"
            Case 47 : Return "Outputs - Battery SoC Output Asserted"
            Case 48 : Return "Outputs - Battery SoC Output De-asserted"
            Case 49 : Return "Generator Run Request - 5 Min Battery Load" 'was Generator Start Request
            Case 50 : Return "Generator Run Request - Battery Voltage" 'was Generator Start Request
            Case 51 : Return ""
            Case 52 : Return ""
            Case 53 : Return ""
            Case 54 : Return ""
            Case 55 : Return ""
            Case 56 : Return ""
            Case 57 : Return ""
            Case 58 : Return ""
            Case 59 : Return ""
            Case 60 : Return "AC Mode - Idle"
            Case 61 : Return "AC Mode - Econo"
            Case 62 : Return "AC Mode - On"
            Case 63 : Return ""
            Case 64 : Return "Output Mode Button - Short Press"
            Case 65 : Return "Output Mode Button - Long Press"
            Case 66 : Return "Generator Button - Short Press"
            Case 67 : Return "Generator Button - Long Press"
            Case 68 : Return "Alarm Silence Button - Short Press"
            Case 69 : Return "Alarm Silence Button - Long Press"
            Case 70 : Return "Outputs - Timed Assert Output Asserted"
            Case 71 : Return ""
            Case 72 : Return ""
            Case 73 : Return ""
            Case 74 : Return ""
            Case 75 : Return "Digital Input - Charger to Float Stage"
            Case 76 : Return "Inputs - Digital Control Input Active"
            Case 77 : Return "Digital Input - Alternate AC Source Power selected"
            Case 78 : Return "Digital Input - Emergency Shutdown Override active"
            Case 79 : Return ""
            Case 80 : Return "Battery - Mid Point Monitoring enabled"
            Case 81 : Return "Battery - Mid Point Monitoring disabled"
            Case 82 : Return "AC Source - Lockout begins"
            Case 83 : Return "Inverter - Lockout end"
            Case 84 : Return "AC Source - Minimum Sync Voltage detected"
            Case 85 : Return "AC Source - Maximum Sync Voltage detected"
            Case 86 : Return "AC Source - Minimum Sync Frequency detected"
            Case 87 : Return "AC Source - Maximum Sync Frequency detected"
            Case 88 : Return "AC Source - Peak Voltage detected"
            Case 89 : Return "AC Mode - Support (DC to AC Load)"
            Case 90 : Return "AC Mode - Charge (AC Source to DC)"
            Case 91 : Return "AC Mode - Export (DC to AC Source)"
            Case 92 : Return ""
            Case 93 : Return "Generator Controller - Lockout period begins"
            Case 94 : Return "Generator Controller - Lockout period ends"
            ' Codes 95 to 102 are relays 1 to 4 on, then relays 1 to 4 off.
            Case 95 : Return "Relay 1 - On" 'was Relay 1 - Output Assert
            Case 96 : Return "Relay 2 - On" 'was Relay 2 - Output Assert
            Case 97 : Return "Relay 3 - On" 'was Relay 3 - Output Assert
            Case 98 : Return "Relay 4 - On" 'was Relay 4 - Output Assert
            Case 99 : Return "Relay 1 - Off" 'was Relay 1 - Output De-assert
            Case 100 : Return "Relay 2 - Off" 'was Relay 2 - Output De-assert
            Case 101 : Return "Relay 3 - Off" 'was Relay 3 - Output De-assert
            Case 102 : Return "Relay 4 - Off" 'was Relay 4 - Output De-assert
            ' Codes 103 to 116 are three control outputs and then four control inputs, each group
            ' listing on before off.
            Case 103 : Return "Digital Control Out 1 - On"
            Case 104 : Return "Digital Control Out 2 - On"
            Case 105 : Return "Digital Control Out 3 - On"
            Case 106 : Return "Digital Control Out 1 - Off"
            Case 107 : Return "Digital Control Out 2 - Off"
            Case 108 : Return "Digital Control Out 3 - Off"
            Case 109 : Return "Digital Control Input 1 - On"
            Case 110 : Return "Digital Control Input 2 - On"
            Case 111 : Return "Digital Control Input 3 - On"
            Case 112 : Return "Digital Control Input 4 - On"
            Case 113 : Return "Digital Control Input 1 - Off"
            Case 114 : Return "Digital Control Input 2 - Off"
            Case 115 : Return "Digital Control Input 3 - Off"
            Case 116 : Return "Digital Control Input 4 - Off"
            Case 117 : Return "Generator Run Request - Generator Controller - Generator Exercise " 'was Generator Start Request
            Case 118 : Return "Generator Run Request - Mid Point Voltage Error" 'was Generator Start Request
            Case 119 : Return "Generator Controller - Remain On - Generator Remote Start still active"
            Case 120 : Return "Generator Controller - Remain On - Temperature high"
            Case 121 : Return "Generator Controller - Remain On - AC Load greater than % of inverter rating"
            Case 122 : Return "Generator Controller - Remain On - Run Schedule active"
            Case 123 : Return ""
            Case 124 : Return "Generator Controller - Remain On - Battery Equalise in progress"
            Case 125 : Return "Generator Controller - Remain On - Generator has not run for Minimum Runtime" 'Minimum run time
            Case 126 : Return "" 'Hardware port test is done on Port 2 now.
            Case 127 : Return "" 'Hardware port test is done on Port 2 now.
            Case 128 : Return "Charger - Return to Float Stage"
            Case 129 : Return "Generator Run Request - Battery Periodic Charge " 'was Generator Start Request
            Case 130 : Return "Outputs - Battery Voltage Output Asserted"
            Case 131 : Return "Outputs - Battery Voltage Output De-asserted"
            Case 132 : Return "Outputs - Absorb Stage Output Asserted"
            Case 133 : Return "Outputs - Absorb Stage Output De-asserted"
            Case 134 : Return "Outputs - Float Stage Output Asserted"
            Case 135 : Return "Outputs - Float Stage Output De-asserted"
            Case 136 : Return "Battery - Mid Point Error Periodic Charge Request"
            Case 137 : Return "System - Reset" ' If one unit resets itself,  all units reset as a team
            Case 138 : Return "Generator Run Request - Low Inverter AC Voltage" 'was Generator Start Request
            Case 139 : Return "System - Mid Point measurement invalid - Mid Point Monitoring deactivated"
            Case 140 : Return "System - Mid Point measurement valid - Mid Point Monitoring activated"
            Case 141 : Return "Shunts - Shunt 1 Input limit fault"
            Case 142 : Return "Shunts - Shunt 1 Input limit fault cleared"
            Case 143 : Return "Shunts - Shunt 2 Input limit fault"
            Case 144 : Return "Shunts - Shunt 2 Input limit fault cleared"
            Case 145 : Return "Generator Run Request - 15 Min Battery Load"
            Case 146 : Return "Generator Controller - Remain On - Load exceeds 5 Min or 15 Min Load"
            Case 147 : Return "Generator Run Request cleared - Load below 5 Min and 15 Min Load"
            Case 148 : Return "Generator Controller - Remain On - AC load is greater than Generator Remain On setting"
            Case 149 : Return "Generator Controller - Remain On - AC load is lower than Generator Remain On setting"
            Case 150 : Return "Generator Run Request - Temperature Control"
            Case 151 : Return "Generator Run Request cleared - Temperature Control"
            Case 152 : Return "System - Front Panel Restore Defaults - Sealed Battery "
            Case 153 : Return "System - Front Panel Restore Defaults - Flooded Battery "
            Case 154 : Return "System - Unit Fault - AC Mode to Idle"
            Case 155 : Return "Outputs - Analogue Control Output Asserted"
            Case 156 : Return "Outputs - Analogue Control Output De-asserted"
            Case 157 : Return "Outputs - AC Load Energy Output Asserted"
            Case 158 : Return "Outputs - AC Load Energy Output De-asserted"
            Case 159 : Return "Outputs - AC Load Power Output Asserted"
            Case 160 : Return "Outputs - AC Load Power Output De-asserted"
            Case 161 : Return "Charger - Absorb Stage End - Net Current Change"
            Case 162 : Return "Generator Controller - Run Output Asserted"
            Case 163 : Return "Generator Controller - Run Output De-asserted"
            Case 164 : Return "Generator Controller - Start Output Asserted"
            Case 165 : Return "Generator Controller - Start Output De-asserted"
            Case 166 : Return "Outputs - Timed Assert Output De-asserted"
            Case 167 : Return "Outputs - Digital Control Input Active" ' Not used
            Case 168 : Return "Nothing"
            Case 169 : Return "Outputs - External AC Contactor Output Asserted"
            Case 170 : Return "Outputs - External AC Contactor Output De-asserted"
            Case 171 : Return "Generator Controller - Auto Start NOT Available" ' Opposite of code 18
            Case 172 : Return "Digital Input - AC Source Power selected" 'Alt AC source input not active
            Case 173 : Return "Digital Input - Emergency Shutdown Override inactive"
            Case 174 : Return "System Beeper - Lock Out Active" ' For Sanity state.
            Case 175 : Return "Service - Expansion Card Enabled"
            Case 176 : Return "Service - Expansion Card Disabled"
            Case 177 : Return "System - AC Source no longer detected" ' No AC Voltage Present || inverter is in shutdown mode due to OPEN CIRCUIT Fault (v1.78 and up)
            Case 178 : Return "AC Mode - Standalone begin" 'Standalone Begins (USES NDM in AC coupled applications and normally synchornised)
            Case 179 : Return "AC Mode - Standalone end" 'Standalone Ends (USES NDM in AC coupled applications and normally synchornised)
            Case 180 : Return "AC Mode - Standalone Shutdown Override begin" 'System Shutdown Override turned on (used with NDM)
            Case 181 : Return "AC Mode - Standalone Shutdown Override end" 'System Shutdown Override turned off (used with NDM)
            'started on own OM button press
            Case 182 : Return "Output Mode Button - Port 1 - Short Press" 'ModeSwitch_ShortButtonPressPort0
            Case 183 : Return "Output Mode Button - Port 1 - Long Press" 'ModeSwitch_LongButtonPressPort0
            Case 184 : Return "Output Mode Button - Port 1 - Press Ignored" 'ModeSwitch_ButtonPressIgnoredPort0
            Case 185 : Return "Generator Button - Port 1 - Short Press"
            Case 186 : Return "Generator Button - Port 1 - Long Press"
            Case 187 : Return "Generator Button - Port 1 - Press Ignored"
            Case 188 : Return "Alarm Silence Button - Port 1 - Short Press"
            Case 189 : Return "Alarm Silence Button - Port 1 - Long Press"
            Case 190 : Return "Alarm Silence Button - Port 1 - Press Ignored"

            'started on RPD OM button press
            Case 191 : Return "Output Mode Button - Port 2 - Short Press" 'ModeSwitch_ShortButtonPressPort1
            Case 192 : Return "Output Mode Button - Port 2 - Long Press" 'ModeSwitch_LongButtonPressPort1
            Case 193 : Return "Output Mode Button - Port 2 - Press Ignored" 'ModeSwitch_ButtonPressIgnoredPort1
            Case 194 : Return "Generator Button - Port 2 - Short Press"
            Case 195 : Return "Generator Button - Port 2 - Long Press"
            Case 196 : Return "Generator Button - Port 1 - Press Ignored"
            Case 197 : Return "Alarm Silence Button - Port 2 - Short Press"
            Case 198 : Return "Alarm Silence Button - Port 2 - Long Press"
            Case 199 : Return "Alarm Silence Button - Port 2 - Press Ignored"
            Case 200 : Return "System - AC Source outside operating range" 'ACsource outside of acceptable Variation (greater than 10% from nominal)
            Case 201 : Return "AC Mode - Synchronised begin" 'Sync waiting for zero cross of VAC to Sync.
            Case 202 : Return "AC Mode - Synchronised end" 'End of Synchronisation with VAC not occuring within designated time-out-period.
            Case 203 : Return "Inverter - Lockout begin" 'startup of minimum amount of time before you can batter sync again
            Case 204 : Return "System - Synchronisation Fail - AC Source unsuitable" 'End of lockout - Will allow inverter to synchronise.
            Case 205 : Return "AC Source - Lockout ends" 'End of lockout - Will allow inverter to synchronise.
            Case 206 : Return "System - Automatic Fault Recovery from Unit Fault" 'SP PRO has done an Automatic Restart nfrom Fault Page/Fault
            Case 207 : Return "Service - Fan Filter Was Cleaned" 'Fan speed calibration being set to 0 invalid RPM detection disabled.
            Case 208 : Return "Generator Controller - Remain On - Stop SoC not achieved"
            Case 209 : Return "System - Synchronisation Fail - AC Source contactor open" 'Hardware Issue
            Case 210 : Return "System - Lost Sync"
            Case 211 : Return "System - Modulation above limit"
            Case 212 : Return "System - Modulation below limit"
            ' Codes 213 to 228 cover four schedules beginning and then ending, first for charge
            ' lockout and then for capacity lockout.
            Case 213 : Return "Inverter - Ac Input Charge Lockout Schedule 1 begin"
            Case 214 : Return "Inverter - Ac Input Charge Lockout Schedule 2 begin"
            Case 215 : Return "Inverter - Ac Input Charge Lockout Schedule 3 begin"
            Case 216 : Return "Inverter - Ac Input Charge Lockout Schedule 4 begin"
            Case 217 : Return "Inverter - Ac Input Charge Lockout Schedule 1 end"
            Case 218 : Return "Inverter - Ac Input Charge Lockout Schedule 2 end"
            Case 219 : Return "Inverter - Ac Input Charge Lockout Schedule 3 end"
            Case 220 : Return "Inverter - Ac Input Charge Lockout Schedule 4 end"
            Case 221 : Return "Inverter - Ac Input Capacity Lockout Schedule 1 begin"
            Case 222 : Return "Inverter - Ac Input Capacity Lockout Schedule 2 begin"
            Case 223 : Return "Inverter - Ac Input Capacity Lockout Schedule 3 begin"
            Case 224 : Return "Inverter - Ac Input Capacity Lockout Schedule 4 begin"
            Case 225 : Return "Inverter - Ac Input Capacity Lockout Schedule 1 end"
            Case 226 : Return "Inverter - Ac Input Capacity Lockout Schedule 2 end"
            Case 227 : Return "Inverter - Ac Input Capacity Lockout Schedule 3 end"
            Case 228 : Return "Inverter - Ac Input Capacity Lockout Schedule 4 end"
            Case 229 : Return "Digital Input - Export Mode Inhibit selected"
            Case 230 : Return "Digital Input - Export Mode Inhibit inactive"
            Case 231 : Return "Digital Input - Grid Available selected"
            Case 232 : Return "Digital Input - Grid Available inactive"
            Case 233 : Return "Generator Run Request - Stop due to Grid Ok" 'was removed instead of being Generator Stop Request
            Case 234 : Return "Outputs - Backup Select Output Asserted"
            Case 235 : Return "Outputs - Backup Select Output De-asserted"
            Case 236 : Return "Generator Controller - Grid Fail Auto Start Available"
            Case 237 : Return "Generator Controller - Grid Fail Auto Start NOT Available"
            Case 238 : Return "Digital Input - Grid Fail Available selected"
            Case 239 : Return "Digital Input - Grid Fail Available inactive"
            Case 240 : Return "Outputs - Equalise Output Asserted"
            Case 241 : Return "Outputs - Equalise Output De-asserted"
            Case 242 : Return "AC Source - Lockout cancelled to prevent blackout"
            Case 243 : Return "Inverter - Ac Input Capacity Lockout Schedule 1 cancelled to prevent blackout"
            Case 244 : Return "Inverter - Ac Input Capacity Lockout Schedule 2 cancelled to prevent blackout"
            Case 245 : Return "Inverter - Ac Input Capacity Lockout Schedule 3 cancelled to prevent blackout"
            Case 246 : Return "Inverter - Ac Input Capacity Lockout Schedule 4 cancelled to prevent blackout"
            Case 247 : Return "Outputs - Initial Output Asserted"
            Case 248 : Return "Outputs - Initial Output De-asserted"
            Case 249 : Return "Outputs - Bulk Output Asserted"
            Case 250 : Return "Outputs - Bulk Output De-asserted"
            Case 251 : Return "Charger - Digital Input - Return to Initial stage"
            Case 252 : Return "Charger - Digital Input - Return to Bulk stage"
            Case 253 : Return "Charger - Digital Input - Return to Absorption stage"
            Case 254 : Return "Charger - Digital Input - Return to Equalise stage"
            Case 255 : Return "Charger - Initial Stage Start from digital input"
            Case 256 : Return "Charger - Bulk Stage Start from digital input"
            Case 257 : Return "Charger - Absorb Stage Start from digital input"
            Case 258 : Return "Charger - Float Stage Start from digital input"
            Case 259 : Return "Charger - Equalise Stage Start from digital input"

            Case 260 : Return "Inverter - Ac Input Disconnect Active"
            Case 261 : Return "Inverter - Ac Input Disconnect Cleared"
            Case 262 : Return "Inverter - Ac Input Disconnect cancelled to prevent blackout"

            Case 263 : Return "Charger - Equalise Requested from front panel"
            Case 264 : Return "Charger - Equalise Cancelled from front panel"

            Case 265 : Return "Inverter - Digital Output Time Schedule 1 begin"
            Case 266 : Return "Inverter - Digital Output Time Schedule 1 end"
            Case 267 : Return "Inverter - Digital Output Time Schedule 2 begin"
            Case 268 : Return "Inverter - Digital Output Time Schedule 2 end"
            Case 269 : Return "Inverter - Digital Output Time Schedule 3 begin"
            Case 270 : Return "Inverter - Digital Output Time Schedule 3 end"
            Case 271 : Return "Inverter - Digital Output Time Schedule 4 begin"
            Case 272 : Return "Inverter - Digital Output Time Schedule 4 end"

            Case 273 : Return "System - Firmware changed"
            Case 274 : Return "Charger - Periodic Recharge - Return to Initial stage" 'Bug Fix 25/01/2014 flick back from Absorb or Float to Initial

            Case 275 : Return "AC Source - Minimum Sync Voltage detected (S)"
            Case 276 : Return "AC Source - Minimum Sync Voltage detected (H)"
            Case 277 : Return "Generator Controller -Pre-synch warm up begin"
            Case 278 : Return "Generator Controller -Pre-synch warm up end"
            Case 279 : Return "Generator Controller -Pre-synch warm up cancelled"
            Case 280 : Return "Bridge negative correction"
            Case 281 : Return "Bridge positive correction"
            Case 282 : Return "AC Source blocked due to high AC Volts"
            Case 283 : Return "AC Source disconnected due to high AC Volts"

            ' Priority N's output is asserted at code 284 + 2(N − 1) and de-asserted at the next
            ' code; codes 300 to 315 follow the same layout for inputs.
            Case 284 : Return "Solar Hybrid Priority 1  - Digital Output Asserted"
            Case 285 : Return "Solar Hybrid Priority 1  - Digital Output De-asserted"
            Case 286 : Return "Solar Hybrid Priority 2  - Digital Output Asserted"
            Case 287 : Return "Solar Hybrid Priority 2  - Digital Output De-asserted"
            Case 288 : Return "Solar Hybrid Priority 3  - Digital Output Asserted"
            Case 289 : Return "Solar Hybrid Priority 3  - Digital Output De-asserted"
            Case 290 : Return "Solar Hybrid Priority 4  - Digital Output Asserted"
            Case 291 : Return "Solar Hybrid Priority 4  - Digital Output De-asserted"
            Case 292 : Return "Solar Hybrid Priority 5  - Digital Output Asserted"
            Case 293 : Return "Solar Hybrid Priority 5  - Digital Output De-asserted"
            Case 294 : Return "Solar Hybrid Priority 6  - Digital Output Asserted"
            Case 295 : Return "Solar Hybrid Priority 6  - Digital Output De-asserted"
            Case 296 : Return "Solar Hybrid Priority 7  - Digital Output Asserted"
            Case 297 : Return "Solar Hybrid Priority 7  - Digital Output De-asserted"
            Case 298 : Return "Solar Hybrid Priority 8  - Digital Output Asserted"
            Case 299 : Return "Solar Hybrid Priority 8  - Digital Output De-asserted"

            Case 300 : Return "Solar Hybrid Priority 1  - Digital Input Asserted"
            Case 301 : Return "Solar Hybrid Priority 1  - Digital Input De-asserted"
            Case 302 : Return "Solar Hybrid Priority 2  - Digital Input Asserted"
            Case 303 : Return "Solar Hybrid Priority 2  - Digital Input De-asserted"
            Case 304 : Return "Solar Hybrid Priority 3  - Digital Input Asserted"
            Case 305 : Return "Solar Hybrid Priority 3  - Digital Input De-asserted"
            Case 306 : Return "Solar Hybrid Priority 4  - Digital Input Asserted"
            Case 307 : Return "Solar Hybrid Priority 4  - Digital Input De-asserted"
            Case 308 : Return "Solar Hybrid Priority 5  - Digital Input Asserted"
            Case 309 : Return "Solar Hybrid Priority 5  - Digital Input De-asserted"
            Case 310 : Return "Solar Hybrid Priority 6  - Digital Input Asserted"
            Case 311 : Return "Solar Hybrid Priority 6  - Digital Input De-asserted"
            Case 312 : Return "Solar Hybrid Priority 7  - Digital Input Asserted"
            Case 313 : Return "Solar Hybrid Priority 7  - Digital Input De-asserted"
            Case 314 : Return "Solar Hybrid Priority 8  - Digital Input Asserted"
            Case 315 : Return "Solar Hybrid Priority 8  - Digital Input De-asserted"

            ' Code 316 + 2(N − 1) begins priority N and the next code ends it.
            ' fnConvertOperationalEventValueToRenamedString relies on this layout and on the
            ' "Priority N " text.
            Case 316 : Return "Solar Hybrid Priority 1  - Begin"
            Case 317 : Return "Solar Hybrid Priority 1  - End"
            Case 318 : Return "Solar Hybrid Priority 2  - Begin"
            Case 319 : Return "Solar Hybrid Priority 2  - End"
            Case 320 : Return "Solar Hybrid Priority 3  - Begin"
            Case 321 : Return "Solar Hybrid Priority 3  - End"
            Case 322 : Return "Solar Hybrid Priority 4  - Begin"
            Case 323 : Return "Solar Hybrid Priority 4  - End"
            Case 324 : Return "Solar Hybrid Priority 5  - Begin"
            Case 325 : Return "Solar Hybrid Priority 5  - End"
            Case 326 : Return "Solar Hybrid Priority 6  - Begin"
            Case 327 : Return "Solar Hybrid Priority 6  - End"
            Case 328 : Return "Solar Hybrid Priority 7  - Begin"
            Case 329 : Return "Solar Hybrid Priority 7  - End"
            Case 330 : Return "Solar Hybrid Priority 8  - Begin"
            Case 331 : Return "Solar Hybrid Priority 8  - End"

            Case 332 : Return "Solar Hybrid SoC Recovery Begin"
            Case 333 : Return "Solar Hybrid SoC Recovery End"
            Case 334 : Return "Solar Hybrid SoC Recovery from system SoC shutdown Begin"
            Case 335 : Return "Solar Hybrid SoC Recovery from system low DC shutdown Begin"
            Case 336 : Return "Solar Hybrid SoC Recovery for DC volts End"
            Case 337 : Return "Solar Hybrid AC input lockout cancelled due to system fault"

            Case 338 : Return "Inverter - Digital Output AC Source in tolerance begin"
            Case 339 : Return "Inverter - Digital Output AC Source in tolerance end"
            Case 340 : Return "System - 3 Phase secondary phase source out of tolerance" 'Used for Multi-phase Source Tolerance when either secondary phase is out of tolerance
            Case 341 : Return "AC Source blocked due to high AC Volts for 10 mins"
            Case 342 : Return "Inverter - AC Coupled at 0% Digital Output Asserted" 'NB: Prev name in FW "DS_Holiday"
            Case 343 : Return "Inverter - AC Coupled at 0% Digital Output De-asserted" 'NB: Prev name in FW "DS_Holiday"
            Case 344 : Return "Outputs - AC Coupled Inverter Ground Fault Alarm Output Asserted"
            Case 345 : Return "Outputs - AC Coupled Inverter Ground Fault Alarm Output De-asserted"

            ' Codes 346 to 361 are single battery-management entries with no clearing codes.
            Case 346 : Return "BMS - Sub Relay Command"
            Case 347 : Return "BMS - High Battery Voltage"
            Case 348 : Return "BMS - Low Battery Voltage"
            Case 349 : Return "BMS - High Battery Temperature"
            Case 350 : Return "BMS - Low Battery Temperature"
            Case 351 : Return "BMS - High Battery Charge Temperature"
            Case 352 : Return "BMS - Low Battery Charge Temperature"
            Case 353 : Return "BMS - High Discharge current"
            Case 354 : Return "BMS - High Charge current"
            Case 355 : Return "BMS - Communication Fault"
            Case 356 : Return "BMS - Alarm 10"
            Case 357 : Return "BMS - internal Fault"
            Case 358 : Return "BMS - Imbalance in Cell Voltage"
            Case 359 : Return "BMS - Sub Pack 1 Error"
            Case 360 : Return "BMS - Sub Pack 2 Error"
            Case 361 : Return "BMS - Alarm 15"
            Case 362 : Return "Inverter - AC Coupled Low DC Recovery begin"
            Case 363 : Return "Inverter - AC Coupled Low DC Recovery end"
            Case 364 : Return "AC Mode - Standalone begin worker recover" 'Standalone Begins after master changing to worker (Fault possibly manual Fan Fault Recovery)
            Case 365 : Return "System - Low AC Ride Through"
            Case 366 : Return "AC Mode - Active Power Standalone"
            Case 367 : Return "AC Mode - Active Power Standalone End"
            Case 368 : Return "System - Phase shift above threshold"
            Case Else : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function

    ''' <summary>
    ''' Adds the user's scheduler name to the priority begin and end texts. For codes 316 to 331,
    ''' Int((code − 314) / 2) gives the priority: 316 and 317 give 1, and 330 and 331 give 8.
    ''' </summary>
    Friend Function fnConvertOperationalEventValueToRenamedString(ValueToDisp As UInt16) As String
        Dim SysSchedulerPriorityNameToReplace As String = ""
        Dim SysSchedulerPriorityNumber As Int16 = 0
        Dim SysSchedulerPriorityName As String = ""
        ' Starts from the plain text; codes outside 316 to 331 are returned unchanged.
        Dim RVal As String = fnConvertOperationalEventValueToString(ValueToDisp)
        If ValueToDisp >= 316 And ValueToDisp <= 331 Then
            SysSchedulerPriorityNumber = Int((ValueToDisp - 314) / 2)
            If SysSchedulerPriorityNumber >= 1 And SysSchedulerPriorityNumber <= 8 Then
                SysSchedulerPriorityNameToReplace = "Priority " & SysSchedulerPriorityNumber.ToString
                ' TempBufferSystemSchedulerName is indexed from 0, so priority N reads entry N −
                ' 1.
                SysSchedulerPriorityName = TempBufferSystemSchedulerName(SysSchedulerPriorityNumber - 1).ToString
                ' Replaces only when the stored name differs from "Priority N". It turns "Priority
                ' 1  - Begin" into "Priority 1 [Name] - Begin", using up one of the two spaces.
                If SysSchedulerPriorityNameToReplace <> SysSchedulerPriorityName Then RVal = Replace(RVal, SysSchedulerPriorityNameToReplace & " ", SysSchedulerPriorityNameToReplace & " [" & SysSchedulerPriorityName & "]")
            End If
        End If
        Return RVal
    End Function

    ''' <summary>
    ''' Lists the names of the set bits in a 16-bit status word, one per line, separated by CR LF.
    ''' Bit k maps to entry k. Empty entries are skipped, so bits 10, 13 and 15 never appear. 0x0006
    ''' sets bits 1 and 2 and gives two lines.
    ''' </summary>
    Friend Function fnConvertLGBmsAlarmsValueToList(ByVal CAN_359_01_Status As UInt16) As String
        Dim AlarmList As String
        Dim AlarmNames() As String = New String() {"Sub Relay Command", _
                                                   "High Battery Voltage", _
                                                   "Low Battery Voltage", _
                                                   "High Battery Temperature", _
                                                   "Low Battery Temperature", _
                                                   "High Battery Charge Temperature", _
                                                   "Low Battery Charge Temperature", _
                                                   "High Discharge Current", _
                                                   "High Charge Current", _
                                                   "Communication Fault", _
                                                   "", _
                                                   "BMS internal Fault", _
                                                   "Imbalance in Cell Voltage", _
                                                   "", _
                                                   "Overload", _
                                                   ""}
        Dim Bit As Integer

        ' An all-zero status gives an empty string.
        AlarmList = ""
        For Bit = 0 To 15
            ' 2 ^ Bit is a Double; converted to UInt16 it becomes the bit mask, and a non-zero And
            ' result counts as True.
            If (CAN_359_01_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames(Bit) <> "" Then
                    ' CR LF goes only between entries, never before the first or after the last.
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames(Bit)
                End If
            End If
        Next

        Return (AlarmList)
    End Function

    ''' <summary>
    ''' Same bit-to-name scheme; bits 0, 10 and 15 have no name.
    ''' </summary>
    Friend Function fnConvertLGBmsWarningsValueToList(ByVal CAN_359_23_Status As UInt16) As String
        Dim AlarmList As String
        Dim AlarmNames() As String = New String() {"", _
                                                   "High Battery Voltage", _
                                                   "Low Battery Voltage", _
                                                   "High Battery Temperature", _
                                                   "Low Battery Temperature", _
                                                   "High Battery Charge Temperature", _
                                                   "Low Battery Charge Temperature", _
                                                   "High Discharge Current", _
                                                   "High Charge Current", _
                                                   "Communication Fault", _
                                                   "", _
                                                   "BMS internal Fault", _
                                                   "Imbalance in Cell Voltage", _
                                                   "Sub Pack 1 Error", _
                                                   "Sub Pack 2 Error", _
                                                   ""}
        Dim Bit As Integer

        AlarmList = ""
        For Bit = 0 To 15
            If (CAN_359_23_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames(Bit) <> "" Then
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames(Bit)
                End If
            End If
        Next

        Return (AlarmList)
    End Function

    ''' <summary>
    ''' Same scheme; bits 2, 7, 8 and 9 have no name.
    ''' </summary>
    Friend Function fnConvertLGBmsModuleAlarmsValueToList(ByVal CAN_71A_01_Status As UInt16) As String
        Dim AlarmList As String
        Dim AlarmNames() As String = New String() {"High SoC", _
                                                   "Low SoC", _
                                                   "", _
                                                   "Temp Difference", _
                                                   "Charge Limit", _
                                                   "Discharge Limit", _
                                                   "Under SoH", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "High Cell Volt", _
                                                   "Low Cell Volt", _
                                                   "High Charge Current", _
                                                   "High Discharge Current", _
                                                   "High Temp", _
                                                   "Low Temp"}
        Dim Bit As Integer

        AlarmList = ""
        For Bit = 0 To 15
            If (CAN_71A_01_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames(Bit) <> "" Then
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames(Bit)
                End If
            End If
        Next

        Return (AlarmList)
    End Function

    ''' <summary>
    ''' Same scheme; bits 4 to 7 and 15 have no name.
    ''' </summary>
    Friend Function fnConvertLGBmsModuleWarningsValueToList(ByVal CAN_71A_23_Status As UInt16) As String
        Dim AlarmList As String
        Dim AlarmNames() As String = New String() {"Charge Limit", _
                                                   "Discharge Limit", _
                                                   "Low SoC", _
                                                   "High SoC", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "High Cell Volt", _
                                                   "Low Cell Volt", _
                                                   "High Charge Current", _
                                                   "High Discharge Current", _
                                                   "High Temp", _
                                                   "Low Temp", _
                                                   "Cell Volt Difference", _
                                                   ""}
        Dim Bit As Integer

        AlarmList = ""
        For Bit = 0 To 15
            If (CAN_71A_23_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames(Bit) <> "" Then
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames(Bit)
                End If
            End If
        Next

        Return (AlarmList)
    End Function

    ''' <summary>
    ''' Three status words, each decoded with its own name table. All names go into one CR LF
    ''' separated list, in argument order.
    ''' </summary>
    Friend Function fnConvertLGBmsModuleFaultsValuesToList(ByVal CAN_719_67_Status As UInt16, _
                                                           ByVal CAN_71A_45_Status As UInt16, _
                                                           ByVal CAN_71A_67_Status As UInt16) As String
        Dim AlarmList As String
        Dim AlarmNames0() As String = New String() {"ADC MUX Fault2", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "Temp Sensor Fault2", _
                                                    "CFET Fault2", _
                                                    "DFET/PFET Fault2", _
                                                    "Fan Feedback Fault2", _
                                                    "VCC 5V Fault2", _
                                                    "Type Mismatch Fault2", _
                                                    "AFE Fault2", _
                                                    "EEPROM Fault2"}

        Dim AlarmNames1() As String = New String() {"Cell Volt Difference Fault1", _
                                                    "Temp Difference Fault1", _
                                                    "Charge Limit Fault1", _
                                                    "Discharge Limit Fault1", _
                                                    "Internal Communication Fault1", _
                                                    "External Communication Fault1", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "High Cell Fault1", _
                                                    "Low Cell Fault1", _
                                                    "High Charge Current Fault1", _
                                                    "High Discharge Current Fault1", _
                                                    "High Temp Fault1", _
                                                    "Low Temp Fault1"}

        Dim AlarmNames2() As String = New String() {"Internal Communication Fault2", _
                                                    "External Communication Fault2", _
                                                    "Low Pack Volt Fault2", _
                                                    "BMS Hardware Fault2", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "High Cell Volt Fault2", _
                                                    "Low Cell Volt Fault2", _
                                                    "High Charge Current Fault2", _
                                                    "High Discharge Current Fault2", _
                                                    "Internal Communication Fault2", _
                                                    "High Charge Limit Fault2", _
                                                    "High Discharge Limit Fault2", _
                                                    "High Temp Fault2", _
                                                    "Low Temp Fault2"}
        Dim Bit As Integer

        ' The list starts empty and is shared by all three loops.
        AlarmList = ""
        For Bit = 0 To 15
            If (CAN_719_67_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames0(Bit) <> "" Then
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames0(Bit)
                End If
            End If
        Next

        ' The second word continues the same list, so separators carry across words.
        For Bit = 0 To 15
            If (CAN_71A_45_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames1(Bit) <> "" Then
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames1(Bit)
                End If
            End If
        Next

        ' The third word is appended last.
        For Bit = 0 To 15
            If (CAN_71A_67_Status And CType(2 ^ Bit, UInt16)) Then
                If AlarmNames2(Bit) <> "" Then
                    If AlarmList <> "" Then AlarmList &= Chr(13) & Chr(10)
                    AlarmList &= AlarmNames2(Bit)
                End If
            End If
        Next

        Return (AlarmList)
    End Function

    ''' <summary>
    ''' Sets the shared InverterBmsIsAttached as a side effect. Codes 0, 4 and 7 set StateFalse; the
    ''' other known codes from 1 to 14 set StateTrue; unknown codes set StateUndefined.
    ''' </summary>
    Friend Function fnConvertBMSModelValueToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : InverterBmsIsAttached = TriBool.StateFalse : Return "None"
            Case 1 : InverterBmsIsAttached = TriBool.StateTrue : Return "LG Chem"
            Case 2 : InverterBmsIsAttached = TriBool.StateTrue : Return "BYD"
            Case 3 : InverterBmsIsAttached = TriBool.StateTrue : Return "Sonnenschein"
            Case 4 : InverterBmsIsAttached = TriBool.StateFalse : Return "ZCell"
            Case 5 : InverterBmsIsAttached = TriBool.StateTrue : Return "Pylontech"
            Case 6 : InverterBmsIsAttached = TriBool.StateTrue : Return "genZ"
            Case 7 : InverterBmsIsAttached = TriBool.StateFalse : Return "PowerPlus"
            Case 8 : InverterBmsIsAttached = TriBool.StateTrue : Return "Cegasa 48V"
            Case 9 : InverterBmsIsAttached = TriBool.StateTrue : Return "Cegasa 144V"
            Case 10 : InverterBmsIsAttached = TriBool.StateTrue : Return "Ecoult"
            Case 11 : InverterBmsIsAttached = TriBool.StateTrue : Return "Murata"
            Case 12 : InverterBmsIsAttached = TriBool.StateTrue : Return "ZYC"
            Case 13 : InverterBmsIsAttached = TriBool.StateTrue : Return "Dyness"
            Case 14 : InverterBmsIsAttached = TriBool.StateTrue : Return "Discover"
            Case Else : InverterBmsIsAttached = TriBool.StateUndefined : Return "Unknown Code: " & CStr(CType(ValueToDisp, UInt32)) & ". Update BELRAREX software"
        End Select
    End Function
    ''' <summary>
    ''' High byte, a dot, then low byte, both in decimal without padding: &amp;H0305 gives 3.5 and
    ''' &amp;H030A gives 3.10.
    ''' </summary>
    Friend Function fnConvertLGVersionToString(ValueToDisp As UInt16) As String
        Dim TempVal As UInt16
        TempVal = CType(ValueToDisp And &HFF, UInt16)
        Dim MajorVersion As UInt16
        MajorVersion = CType((ValueToDisp And &HFF00) >> 8, UInt16)
        fnConvertLGVersionToString = MajorVersion.ToString & "." & TempVal.ToString
    End Function
    ''' <summary>
    ''' Module type codes 0 to 7; anything else is Unknown.
    ''' </summary>
    Friend Function fnConvertLGBmsModuleTypeToString(ValueToDisp As UInt16) As String
        Select Case ValueToDisp
            Case 0 : Return "None"
            Case 1 : Return "M4863P3S1"
            Case 2 : Return "M4863P3S2"
            Case 3 : Return "M4863P3S3"
            Case 4 : Return "M4863P3S4"
            Case 5 : Return "M4863P3S5"
            Case 6 : Return "M4863P3S6"
            Case 7 : Return "M48126P3S7"
            Case Else : Return "Unknown"
        End Select
    End Function
    ''' <summary>
    ''' bitnumber must be 0 to 15. 2 ^ 16 does not fit a UInt16, and the conversion throws
    ''' OverflowException.
    ''' </summary>
    Friend Function fnBitStatus(ValueToDisp As UInt16, bitnumber As Byte) As String
        Dim BitMask As UInt16
        BitMask = CType(2 ^ bitnumber, UInt16)
        If (ValueToDisp And BitMask) > 0 Then
            Return "Active"
        Else
            Return "Inactive"
        End If
    End Function
    ''' <summary>
    ''' 0 and 1 map to false and true; any other value is undefined.
    ''' </summary>
    Friend Function fnConvertUshortToTribool(Value As UInt16) As TriBool
        Select Case Value
            Case 0 : Return TriBool.StateFalse
            Case 1 : Return TriBool.StateTrue
            Case Else : Return TriBool.StateUndefined
        End Select
    End Function
    ''' <summary>
    ''' Joins the bytes as decimals separated by " , ". TheBytes(0) is read first, so an empty array
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Friend Function fnConvertBytesToStringOfDecimals(TheBytes() As Byte) As String
        fnConvertBytesToStringOfDecimals = TheBytes(0).ToString
        For i As Integer = 1 To TheBytes.Length - 1
            fnConvertBytesToStringOfDecimals &= " , " & TheBytes(i).ToString
        Next
    End Function
    ''' <summary>
    ''' Two-digit uppercase hex separated by |: {10, 255} gives 0A|FF. An empty array throws as in
    ''' the decimal version.
    ''' </summary>
    Friend Function fnConvertBytesToStringOfHex(TheBytes() As Byte) As String
        fnConvertBytesToStringOfHex = TheBytes(0).ToString("X2")
        For i As Integer = 1 To TheBytes.Length - 1
            fnConvertBytesToStringOfHex &= "|" & TheBytes(i).ToString("X2")
        Next
    End Function
    ''' <summary>
    ''' Phase numbers 1 to 4 map to L1, L2, L3 and Split, and each further block of four adds a
    ''' group suffix. 6 gives (5 Mod 4) + 1 = 2 and group 5 \ 4 = 1, so "L2-1". Zero gives −1 Mod 4
    ''' + 1 = 0 and group 0, so "None".
    ''' </summary>
    Friend Function fnConvertMultiphasePhaseToAssignmentString(MultiphasePhase As UInt16) As String
        Dim AssignedPhase As Integer
        Dim AssignedPhaseString As String = ""
        Dim GroupNumber As Integer
        ' The subtraction is done in Integer, so a phase of 0 gives −1 here instead of wrapping
        ' around.
        AssignedPhase = ((MultiphasePhase - 1) Mod 4) + 1
        GroupNumber = (MultiphasePhase - 1) \ 4
        Select Case AssignedPhase
            Case 0 : AssignedPhaseString = "None"
            Case 1 : AssignedPhaseString = "L1"
            Case 2 : AssignedPhaseString = "L2"
            Case 3 : AssignedPhaseString = "L3"
            Case 4 : AssignedPhaseString = "Split"
            Case Else : Return "Unknown"
        End Select
        ' Group 0 gets no suffix; every later group appends "-" and its number.
        Select Case GroupNumber
            Case 0
                'leave the AssignedPhaseString alone
            Case Else
                AssignedPhaseString = AssignedPhaseString & "-" & GroupNumber.ToString
        End Select
        Return AssignedPhaseString
    End Function
End Module
