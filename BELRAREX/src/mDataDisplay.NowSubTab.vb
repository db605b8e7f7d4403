' Turns one block of 16-bit words from the inverter into the text boxes of the main form's
' live-readings tab, one box per reading. Each box follows the same pattern. In debug mode it
' shows its own control name. When a hide flag for this unit is set it shows a dash. Otherwise a
' converter turns one word, or a pair of words for a 32-bit value, into display text using the
' common AC and DC scale factors. The memory-map and configuration-settings version numbers choose
' which words a reading comes from and when a box is blanked or marked offline. Some boxes depend
' on values set earlier in the same call, so the block order matters: the sync flag feeds the
' inverter voltage box, the SOC text feeds the battery tooltip, and the target percentage feeds
' the target power box.
Imports System
Imports System.Timers
Imports BELRAREX.mGlobals
Imports BELRAREX.mConstants
Imports BELRAREX.mDelegates
Imports BELRAREX.mINIHandler
Imports BELRAREX.mCommandMessageTransmitter
Imports BELRAREX.mLowLevelDataManipulation
Imports BELRAREX.mDataConvert

Partial Module mDataDisplay
    Friend Const BmsModuleAddressesToReadOriginal As Integer = 32

#Region "DataDisplay"

    ''' <summary>
    ''' Fills every box in one pass by indexing ValueArray directly, up to word 84. The array must
    ''' therefore hold at least 85 words; a shorter one raises IndexOutOfRangeException partway
    ''' through, leaving earlier boxes updated and later ones stale. With DisplayControlNameForDebug
    ''' set, each box shows its own Name, which matches controls on screen to the blocks below. In
    ''' that mode no converter runs, no BackColor changes and no tooltip is set.
    ''' </summary>
    Public Sub subDisplayData_NowSubTab( _
                          ByVal ValueArray() As UInt16, _
                          ByVal DisplayControlNameForDebug As Boolean, _
                          Optional ByVal PresentPhase As enPhaseDisplayTarget = enPhaseDisplayTarget.All)

        ' Only the oldest load-power branch below uses this value, where it is passed to the
        ' filtering converter; the flag turns that extra filtering off by setting it to zero.
        Dim TimeConstInSeconds As Single = 2.0 '2 seconds = default value if extra filtering not required
        If InstantFilterUpdate_DV_Now Then TimeConstInSeconds = 0.0

        ' Every control below is a member of fclsMain and is reached through nested With blocks.
        ' Inside those blocks a leading dot means the current box, so other members of the main
        ' form are written out in full as fclsMain.
        With fclsMain 'NOTE: The "With" statement makes the code faster

            'ACOutputStatus 
            With .tbACOutStatus
                ' This box, AC source status, DC current, inverter power and inverter current have
                ' no hide-flag check, so they show data whichever hide flag is set.
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertInverterModeValueToString(ValueArray(37))
                    ' Word 37 drives both the mode text and InverterIsInSync. The flag must be set
                    ' here, before the inverter-voltage box further down reads it. In debug mode
                    ' it is not updated and keeps the value from the last normal call.
                    fclsMain.InverterIsInSync = fnConvertInverterModeValuetoSynchStatus(ValueArray(37))
                Else
                    .Text = .Name
                End If
            End With 'Name = "tbACOutStatus"

            'AcSourceStatus 
            With .tbAcSourceStatus
                If DisplayControlNameForDebug = False Then
                    ' Memory maps at version 10 or lower get a blank box; from version 11 on, word
                    ' 40 is converted.
                    If (InverterMemoryMapVersionNumber <= 10) Then
                        .Text = ""
                    Else
                        .Text = fnConvertAcSourceStatusValueToString(ValueArray(40))
                    End If
                Else
                    .Text = .Name
                End If
            End With 'Name = "tbAcSourceStatus"

            'Generator Status from LEDS
            With .tbGeneratorStatusFromLed
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    ' HideReadingForNonL1 replaces the reading with a dash. It guards the
                    ' generator, SOC, battery, shunt, average-load and charger boxes, while
                    ' HideReadingForSlaves guards the AC, per-unit, target, schedule and limit
                    ' boxes.
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        .Text = fnConvertGeneratorStatusValueToString(ValueArray(62))
                    End If
                End If
            End With 'Name = "tbGeneratorStatusFromLed"

            'GeneratorStartedByReason
            With .tbGeneratorStartReason
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' Word 38 here and word 39 in the running-reason box go through the same
                        ' converter, so both readings share one code table.
                        .Text = fnConvertGeneratorStartedBySlashRunningReasonValueToString(ValueArray(38))
                    End If
                End If
            End With 'Name = "tbGeneratorStartReason"

            'LoadAcPower
            With .tbLoadAcPower
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Three sources are tested in order. Memory map 20 or later uses the
                        ' 32-bit pair in words 34 and 35. Otherwise, settings version 25 or later
                        ' reads the pair in words 59 and 60 unfiltered. Otherwise the same pair
                        ' goes through the time-constant converter. The two tests use different
                        ' version numbers, so a unit with map 19 and settings 25 takes the second
                        ' branch.
                        If InverterMemoryMapVersionNumber >= 20 Then 'New 32 bit value of LoadAcPower present
                            .Text = fnConvert32bitSignedACPowerValueToString(ValueArray(34), ValueArray(35), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        ElseIf InverterConfigurationSettingsVersionNumber >= 25 Then
                            .Text = fnConvert32bitSignedACPowerValueToString(ValueArray(59), ValueArray(60), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        Else 'Old non tracking value
                            ' Besides TimeConstInSeconds, this converter also receives the box's
                            ' present text, so the value shown before this call is one of its
                            ' inputs.
                            .Text = fnConvert32bitSignedACPowerValueToStringWithOptionalTimeConstant(ValueArray(59), ValueArray(60), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, TimeConstInSeconds, .Text)
                        End If
                    End If
                End If
            End With 'Name = "tbLoadAcPower"

            'ACInverterRmsVolts
            With .tbACInverterRmsVolts
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Load voltage from word 56, source voltage from word 61 (also shown in
                        ' the generator RMS volts box) and the sync flag from word 37 are all
                        ' handed to the converter, which picks the voltage to show from these
                        ' three inputs.
                        .Text = fnConvertUnSignedACLoadVoltageValueClampedToSourceVoltageInSyncToString(ValueArray(56), ValueArray(61), fclsMain.InverterIsInSync, DispDataCommonScaleForAcVolts, True, 0)
                    End If
                End If
            End With 'Name = "tbACInverterRmsVolts"

            'InvFreq
            With .tbInvFreq
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Word 58 is converted as a frequency in hundredths of a hertz with two
                        ' decimals; input frequency from word 53 uses the same converter.
                        .Text = fnConvertSignedACFrequencyValueInCentiHzToString(ValueArray(58), True, 2)
                    End If
                End If
            End With 'Name = "tbInvFreq"

            '.Maps(401).OL_Map:
            'Gen run reason - No way of telling if gen started manually or remotely.
            With .tbGeneratorRunningReason
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        .Text = fnConvertGeneratorStartedBySlashRunningReasonValueToString(ValueArray(39))
                    End If
                End If
            End With 'Name = "tbGeneratorRunningReason"

            'Batt SOC %
            With .tbBattSocPercent
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' The battery estimate below reads this box's text back and strips " %"
                        ' before converting it to a number. A change in the text this converter
                        ' produces therefore also affects that estimate.
                        .Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(41), True, 1)
                    End If
                End If
            End With 'Name = "tbBattSocPercent"

            'Battery volts
            With .tbBatteryVolts
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' Battery voltage comes from word 4, far from the other battery words, and
                        ' uses the DC voltage scale.
                        .Text = fnConvertSignedDCVoltageValueToString(ValueArray(4), DispDataCommonScaleForDcVolts, True, 1)
                    End If
                End If
            End With 'Name = "tbBatteryVolts"

            'DC Battery Current
            With .tbDCBatteryCurrent
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' The battery current is the 32-bit pair in words 44 and 45. The same pair
                        ' is converted again to a Decimal below, so the tooltip works from the
                        ' full value rather than the one-decimal text.
                        .Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(44), ValueArray(45), DispDataCommonScaleForDcCurrent, True, 1)

                        ' When this flag is set, a tooltip on the battery current box estimates
                        ' the time to full charge for positive current and the time to the
                        ' shutdown SOC for negative current. Any failure inside the estimate, such
                        ' as SOC text that will not convert to a number, goes to the Catch and
                        ' leaves the tooltip as it was.
                        If DavesGui Then
                            Try
                                Dim BatteryCurrent As Decimal = _
                                        fnConvert32bitSignedDCBatteryCurrentValueToDecimal(ValueArray(44), ValueArray(45), DispDataCommonScaleForDcCurrent)

                                Dim FineForTimeEstimation As String = " ("
                                If BatteryCurrent > 0 Then
                                    ' The SOC is read back from the SOC box written earlier in
                                    ' this same call, not from word 41. This block must stay below
                                    ' that box; above it, it would parse the previous cycle's
                                    ' text.
                                    Dim SocPerCent As Single = CSng(fclsMain.tbBattSocPercent.Text.Replace(" %", ""))
                                    Dim SOCPercentDifferenceToFull As Single = (100.0F - SocPerCent) * CSng(fclsMain.nudBatterySize.Value) / 100.0F
                                    ' The divisor is BatteryCurrent itself, not the one-decimal
                                    ' text written just above, so a current that displays as zero
                                    ' still divides. Example: SOC 60 and nudBatterySize 200 give (100 - 60)
                                    ' * 200 / 100 = 80. At 40 A that is 80 / 40 * 60 = 120
                                    ' minutes, which is over 70 and so is shown in hours.
                                    Dim TimeToFull As Single = CSng(RealRound(SOCPercentDifferenceToFull / CSng(BatteryCurrent) * 60, 1))
                                    ' Above 600 minutes the hours are rounded to a whole number,
                                    ' and between 70 and 600 minutes to one decimal; 70 minutes or
                                    ' less stays in minutes. For example, 900 minutes shows as 15
                                    ' hrs.
                                    If TimeToFull > 600 Then
                                        FineForTimeEstimation = CStr(RealRound((TimeToFull / 60.0F), 0)) & " hrs to full"
                                    ElseIf TimeToFull > 70 Then
                                        FineForTimeEstimation = CStr(RealRound((TimeToFull / 60.0F), 1)) & " hrs to full"
                                    Else
                                        FineForTimeEstimation = CStr(TimeToFull) & " mins to full"
                                    End If
                                ElseIf BatteryCurrent < 0 Then
                                    Dim SocPerCent As Single = CSng(fclsMain.tbBattSocPercent.Text.Replace(" %", ""))
                                    ' Time to empty counts only the charge above the shutdown SOC.
                                    ' Example: SOC 60, shutdown 20 and size 200 give (60 - 20) *
                                    ' 200 / 100 = 80. At -20 A that is 80 / -20 * 60 = -240, which
                                    ' Math.Abs makes 240 minutes. That is over 70, so it is shown
                                    ' as 4 hrs to Shutdown at 20%.
                                    Dim SOCPercentDifferenceToEmpty As Single = (SocPerCent - CSng(fclsMain.nudStatOfChargeShutdownSoC.Value)) * CSng(fclsMain.nudBatterySize.Value) / 100.0F
                                    ' Unlike time to full, this value is an Integer, so it is
                                    ' rounded to whole minutes before the hour ranges are tested.
                                    Dim TimeToEmpty As Integer = Math.Abs(CInt(SOCPercentDifferenceToEmpty / CSng(BatteryCurrent) * 60))
                                    If TimeToEmpty > 600 Then
                                        FineForTimeEstimation = CStr(RealRound(TimeToEmpty / 60.0, 0)) & " hrs"
                                    ElseIf TimeToEmpty > 70 Then
                                        FineForTimeEstimation = CStr(RealRound(TimeToEmpty / 60.0, 1)) & " hrs"
                                    Else
                                        FineForTimeEstimation = CStr(TimeToEmpty) & " mins"
                                    End If
                                    FineForTimeEstimation &= " to Shutdown at " & fclsMain.nudStatOfChargeShutdownSoC.Value.ToString & "%"
                                Else
                                    ' Zero current gets no estimate, but the suffix below is still
                                    ' appended, so the tooltip then reads only " at this rate".
                                    FineForTimeEstimation = ""
                                End If
                                FineForTimeEstimation &= " at this rate"

                                ' On each normal call while the flag is on, the tooltip is set
                                ' again, replacing the previous estimate.
                                fclsMain.ToolTip1.SetToolTip(fclsMain.tbDCBatteryCurrent, FineForTimeEstimation)
                                Exit Try ' Do tooltip stuff = enough for now.
                            Catch ex As Exception
                                ' If the estimate fails and RAndDModeEnabled is set, the battery
                                ' current box's text is shown in a message box; otherwise nothing
                                ' is reported.
                                If RAndDModeEnabled Then MsgBox(.Text)
                            End Try
                        End If


                    End If
                End If
            End With 'Name = "tbDCBatteryCurrent"

            'DC Current
            With .tbDCCurrent
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    ' DC current from word 43 is shown whichever hide flag is set.
                    .Text = fnConvertSignedDCCurrentValueToString(ValueArray(43), DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With 'Name = "tbDCCurrent"

            'Shunt1Amps
            With .tbShunt1Amps
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' The shunt boxes also pass the shunt's name and ExpansionCardEnabled to
                        ' the converter, so the same word can give different text depending on the
                        ' shunt setup. Shunt 1 uses words 46 and 48, shunt 2 uses words 47 and 49.
                        .Text = fnConvertSignedDCShuntCurrentValueToString(ValueArray(46), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcCurrent, True, 1)
                    End If
                End If
            End With 'Name = "tbShunt1Amps"

            'Shunt1Power
            With .tbShunt1Power
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedDCShuntPowerValueToString(ValueArray(48), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                    End If
                End If
            End With 'Name = "tbShunt1Power"

            'Shunt2Amps
            With .tbShunt2Amps
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedDCShuntCurrentValueToString(ValueArray(47), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcCurrent, True, 1)
                    End If
                End If
            End With 'Name = "tbShunt2Amps"

            'Shunt2Power
            With .tbShunt2Power
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedDCShuntPowerValueToString(ValueArray(49), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                    End If
                End If
            End With 'Name = "tbShunt2Power"

            '.Maps(406,407).OL_Map:
            '5 min average batt current (kW) 
            With .tb5MinBattLoad
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' The 5-minute average is the 32-bit pair in words 63 and 64, and the
                        ' 15-minute average below is the pair in words 65 and 66. Both go through
                        ' the same converter.
                        .Text = fnConvert32bitSignedDCBatteryPowerValueToStringSupressingNegValues(ValueArray(63), ValueArray(64), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                    End If
                End If
            End With 'Name = " tb5MinBattLoad"

            '.Maps(408,409).OL_Map:
            '15 min average batt current (kW)
            With .tb15MinBattLoad
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        .Text = fnConvert32bitSignedDCBatteryPowerValueToStringSupressingNegValues(ValueArray(65), ValueArray(66), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                    End If
                End If
            End With 'Name = "tb15MinBattLoad"

            '(097) - ChargeStatusNow Monitor only
            With .tbChargeStatusNow
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForNonL1 Then
                        .Text = "-"
                    Else
                        ' Word 36 is this unit's charger status; the system charger status further
                        ' down comes from word 29 and is decoded here in the file.
                        .Text = fnConvertChargerStatusValueToString(ValueArray(36))
                    End If
                End If
            End With 'Name = "tbChargeStatusNow"

            'NowAcGeneratorPower
            With .tbACGeneratorPower
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' From memory map 20 on, generator power comes from word 83, and before
                        ' that from word 50. The 5-minute average in word 51 has no version
                        ' switch.
                        If InverterMemoryMapVersionNumber >= 20 Then 'New AC Power value
                            .Text = fnConvertSignedACPowerValueToString(ValueArray(83), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                        Else 'Old non tracking value
                            .Text = fnConvertSignedACPowerValueToString(ValueArray(50), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                        End If
                    End If
                End If
            End With 'Name = "tbACGeneratorPower"

            'NowAcGeneratorPower5mAv
            With .tbACGeneratorPower5minAvg
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedACPowerValueToString(ValueArray(51), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                    End If
                End If
            End With 'Name = "tbACGeneratorPower5minAvg"

            'NowAcGenRmsVolts
            With .tbACGeneratorRmsVolts
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Word 61 is also the source voltage passed to the inverter voltage box
                        ' above.
                        .Text = fnConvertUnSignedACVoltageValueToString(ValueArray(61), DispDataCommonScaleForAcVolts, True, 0)
                    End If
                End If
            End With 'Name = "tbACGeneratorRmsVolts"

            'NowAcGeneratorAmps
            With .tbACGeneratorRmsAmps
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedACCurrentValueToString(ValueArray(52), DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                End If
            End With 'Name = "tbACGeneratorRmsAmps"

            'NowInputAcCurrentHz
            With .tbInputACHz
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedACFrequencyValueInCentiHzToString(ValueArray(53), True, 2)
                    End If
                End If
            End With 'Name = "tbInputACHz"

            'NowMaxAvailableInputkW
            With .tbMaxAvailableInputkW
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Maximum available input power is the 32-bit pair in words 54 and 55.
                        .Text = fnConvert32bitSignedACPowerValueToString(ValueArray(54), ValueArray(55), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                    End If
                End If
            End With 'Name = "tbMaxAvailableInputkW"


            'ac inverter power
            With .tbACInverterPower
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    ' Inverter power (words 0 and 1) and inverter current (word 57) use converters
                    ' with their own sign convention and have no hide check, so they are always
                    ' filled.
                    .Text = fnConvert32bitSignedACPowerValueToStringUsingRnDSignConv(ValueArray(0), ValueArray(1), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                End If
            End With 'Name = "tbACInverterPower"

            'ac inverter current
            With .tbACInverterRmsAmps
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    .Text = fnConvertSignedACCurrentValueToStringUsingRnDSignConvention(ValueArray(57), DispDataCommonScaleForAcCurrent, True, 1)
                End If
            End With 'Name = "tbACInverterRmsAmps"


            '(044-045) NowAcPower Times -1 and total kaco powers
            Dim TotalAcPowerKaco As Decimal = 0
            With .tbNowTotalAcPowerKaco
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        Dim ActualMultipleKacoModels = (ActualKacoModel1 + ActualKacoModel2 + ActualKacoModel3 + ActualKacoModel4 + ActualKacoModel5) > 0 ' ie not zero.
                        ' The total-power box has three cases, tested in order. If any of the five
                        ' model values is above zero and the memory map is 20 or later, it reads
                        ' word 84. Otherwise, if any model is set or the settings version is below
                        ' 26, it reads word 67. Otherwise it shows Inverter Offline with a total
                        ' of 0. Example: map 20, no models set and settings 25 fails the first
                        ' test, passes the second and reads word 67.
                        If ActualMultipleKacoModels And InverterMemoryMapVersionNumber >= 20 Then
                            .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(84), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                            ' The total is built by calling the converter again with False as the
                            ' fourth argument and passing the result to CDec. That text must
                            ' convert to a Decimal, or CDec raises InvalidCastException.
                            TotalAcPowerKaco = CDec((fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(84), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, False, 2)))
                        ElseIf ActualMultipleKacoModels Or InverterConfigurationSettingsVersionNumber < 26 Then
                            .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(67), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                            TotalAcPowerKaco = CDec((fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(67), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, False, 2)))
                        Else
                            .Text = "Inverter Offline"
                            TotalAcPowerKaco = 0
                        End If
                    End If
                End If
            End With 'Name = "tbNowTotalAcPowerKaco"

            '(046) NowAcPowerKaco1
            With .tbNowAcPowerKaco1
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Only the first unit's box checks NetworkPowerMeterExists. When it is
                        ' True, the box is not written and keeps whatever text it already had.
                        If Not NetworkPowerMeterExists Then
                            ' Each per-unit box (words 68 to 72) is filled when its own model
                            ' value is above zero or the settings version is below 26; otherwise
                            ' it shows Inverter Offline.
                            If ActualKacoModel1 > 0 Or InverterConfigurationSettingsVersionNumber < 26 Then
                                .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(68), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                            Else
                                .Text = "Inverter Offline"
                            End If
                        End If
                    End If
                End If
            End With 'Name = "tbNowAcPowerKaco1"

            '(047) NowAcPowerKaco2
            With .tbNowAcPowerKaco2
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        If ActualKacoModel2 > 0 Or InverterConfigurationSettingsVersionNumber < 26 Then
                            .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(69), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        Else
                            .Text = "Inverter Offline"
                        End If
                    End If
                End If
            End With 'Name = "tbNowAcPowerKaco2"

            '(048) NowAcPowerKaco3
            With .tbNowAcPowerKaco3
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        If ActualKacoModel3 > 0 Or InverterConfigurationSettingsVersionNumber < 26 Then
                            .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(70), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        Else
                            .Text = "Inverter Offline"
                        End If
                    End If
                End If
            End With 'Name = "tbNowAcPowerKaco3"

            '(049) NowAcPowerKaco4
            With .tbNowAcPowerKaco4
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        If ActualKacoModel4 > 0 Or InverterConfigurationSettingsVersionNumber < 26 Then
                            .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(71), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        Else
                            .Text = "Inverter Offline"
                        End If
                    End If
                End If
            End With 'Name = "tbNowAcPowerKaco4"
            'NowAcPowerKaco5
            With .tbNowAcPowerKaco5
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        If ActualKacoModel5 > 0 Or InverterConfigurationSettingsVersionNumber < 26 Then
                            .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(72), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        Else
                            .Text = "Inverter Offline"
                        End If
                    End If
                End If
            End With 'Name = "tbNowAcPowerKaco5"


            'Target Power
            Dim TargetPowerValueForPercentage As Single = 0.0F
            With .tbNowPercentKaco
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' With memory map 15 or later and RAndDModeEnabled set, the target
                        ' percentage comes from word 74 in tenths, so 455 gives 45.5, shown with
                        ' one decimal. Otherwise word 73 is a whole percentage.
                        If InverterMemoryMapVersionNumber >= 15 And RAndDModeEnabled Then
                            ' Dividing a UInt16 by 10 with / yields a Double, so the tenth is kept
                            ' before CSng.
                            TargetPowerValueForPercentage = CSng(ValueArray(74) / 10)
                            Dim TargetPercent As UInt16 = (ValueArray(74)) ' NOTE: eg 10x higher umber required for 1 digit decimal place to work
                            .Text = fnConvertUnitlessDeciNumberValueToString(TargetPercent, 1) & " %"
                        Else
                            TargetPowerValueForPercentage = ValueArray(73)
                            ' Word 73 is printed as its raw number, with no scaling.
                            .Text = ValueArray(73).ToString & " %"
                        End If
                    End If
                End If
            End With 'Name = "tbNowPercentKaco"
            Dim ActualKacoTargetPower As Decimal = 0
            With .tbNowKacoTargetPower
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' This block must follow the percentage box, which sets
                        ' TargetPowerValueForPercentage; in debug or hidden mode that value stays
                        ' 0. Settings versions below 26 leave the box blank.
                        If InverterConfigurationSettingsVersionNumber < 26 Then
                            .Text = ""
                        Else
                            ' Example: 45.5 with ActualKacoTotalCapacity 10000 gives 45.5 * 10000
                            ' / 100 = 4550, in the capacity's units.
                            ActualKacoTargetPower = CDec(TargetPowerValueForPercentage * ActualKacoTotalCapacity / 100.0F)
                            .Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(ActualKacoTargetPower, True, 2, False)
                        End If
                    End If
                End If
            End With 'Name = "tbNowKacoTargetPower"
            '.Maps(W8).OL_Map:


            '.Maps(W10).OL_Map:
            'System active schedule
            With .tbSysRegActiveSchedule
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' In word 24, 0 shows None and 255 shows Alt AC Input. Any other value is
                        ' shown as its number, so 3 reads Priority 3.
                        If ValueArray(24) = 0 Then
                            .Text = "None"
                        ElseIf ValueArray(24) = 255 Then
                            .Text = "Alt AC Input"
                        Else
                            Dim ActiveSchedule As UInt16 = ValueArray(24)
                            Dim TextToDisplay = "Priority " & CStr(ActiveSchedule)
                            .Text = TextToDisplay
                        End If
                    End If
                End If
            End With 'Name = "tbSysRegActiveSchedule"

            'System input power limit
            With .tbSysRegInputPowerLimit
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' A non-zero word 33 adds " Recovering" and the warning background to the
                        ' input limit, the support limit and the local export target. Zero
                        ' restores the normal background. In hide or debug mode BackColor is not
                        ' set, so it keeps its last colour.
                        If ValueArray(33) > 0 Then
                            .Text = fnConvertSignedACPowerValueToString(ValueArray(25), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False) & " Recovering"
                            .BackColor = Colour_DisplayTextBackWarning
                        Else
                            .Text = fnConvertSignedACPowerValueToString(ValueArray(25), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                            .BackColor = Colour_DisplayTextBackNormal
                        End If
                    End If
                End If
            End With 'Name = "tbSysRegInputPowerLimit"

            'System export power limit
            With .tbSysRegExportPowerLimit
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' The export limit (word 26) and the charge limit (word 27) ignore word 33
                        ' and never change colour.
                        .Text = fnConvertSignedACPowerValueToString(ValueArray(26), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                    End If
                End If
            End With 'Name = "tbSysRegExportPowerLimit"

            'System charge power limit
            With .tbSysRegChargePowerLimit
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        .Text = fnConvertSignedACPowerValueToString(ValueArray(27), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                    End If
                End If
            End With 'Name = "tbSysRegChargePowerLimit"

            'System Support power limit 
            With .tbSysRegSupportPowerLimit
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        If ValueArray(33) > 0 Then
                            .Text = fnConvertSignedACPowerValueToString(ValueArray(28), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False) & " Recovering"
                            .BackColor = Colour_DisplayTextBackWarning
                        Else
                            .Text = fnConvertSignedACPowerValueToString(ValueArray(28), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                            .BackColor = Colour_DisplayTextBackNormal
                        End If
                    End If
                End If
            End With 'Name = "tbSysRegSupportPowerLimit"

            'System Export on Demand Target
            With .tbSysRegExportOnDemandTarget
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' An external target (memory map 19 or later with word 80 above zero)
                        ' takes precedence over word 33. It is shown with " External" and the
                        ' normal background even while recovering. Both branches here pass True as
                        ' the last converter argument, where the other limit boxes pass False.
                        If InverterMemoryMapVersionNumber >= 19 And ValueArray(80) > 0 Then
                            .Text = fnConvertSignedACPowerValueInDecaWattsToString(ValueArray(80), True, 2, True) & " External"
                            .BackColor = Colour_DisplayTextBackNormal
                        Else
                            If ValueArray(33) > 0 Then
                                ' Word 32 is the local export-on-demand target.
                                .Text = fnConvertSignedACPowerValueToString(ValueArray(32), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, True) & " Recovering"
                                .BackColor = Colour_DisplayTextBackWarning
                            Else
                                .Text = fnConvertSignedACPowerValueToString(ValueArray(32), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, True)
                                .BackColor = Colour_DisplayTextBackNormal
                            End If
                        End If
                    End If
                End If
            End With 'Name = "tbSysRegExportOnDemandTarget"

            'System charger Status
            With .tbSysRegChargerStatus
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Word 29 codes 0 to 4 map to fixed texts; any other value shows ??.
                        Select Case ValueArray(29)
                            Case 0 : .Text = "Normal charge"
                            Case 1 : .Text = "Override charge"
                            Case 2 : .Text = "Charger Off"
                            Case 3 : .Text = "Renewable charge"
                            Case 4 : .Text = "Restricted charge"
                            Case Else : .Text = "??"
                        End Select
                    End If
                End If
            End With 'Name = "tbSysRegChargerStatus"
            '.Maps(W1E).OL_Map:

            'Sys reg inverter lockout status 
            With .tbSysRegInverterLockoutStatus
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        ' Word 30 here and word 31 below are tested only for zero versus non-zero.
                        ' Zero means inverter active or grid allowed; any other value means shut
                        ' down or disconnected.
                        If ValueArray(30) = 0 Then
                            .Text = "Inverter active"
                        Else
                            .Text = "Inverter shut down"
                        End If
                    End If
                End If
            End With 'Name = "tbSysRegInverterLockoutStatus"
            '.Maps(W20).OL_Map:

            'Sys reg source disconnect status
            With .tbSysRegSourceDisconnectStatus
                If DisplayControlNameForDebug Then
                    .Text = .Name
                Else
                    If HideReadingForSlaves Then
                        .Text = "-"
                    Else
                        If ValueArray(31) = 0 Then
                            .Text = "Grid allowed"
                        Else
                            .Text = "Grid disconnected"
                        End If
                    End If
                End If
            End With 'Name = "tbSysRegSourceDisconnectStatus"

        End With 'NOTE: The "With" statement makes the code faster

    End Sub



#End Region


End Module
