' Fills the DC history sub-tab of the main form from one block of 16-bit words. Each control is
' tied to a fixed index or index pair in ValueArray, and those words go to a conversion helper
' suited to the quantity: unsigned or signed energy, shunt energy or peak power, a BCD-stored
' date, or minutes shown as hours. The helper returns the text. Groups run in array order: DC
' in/out/net, inverter accumulations, shunt 1, shunt 2, battery in, battery out, then float hours.
' The scale globals, Shunt1Name, Shunt2Name and ExpansionCardEnabled are read at the moment of
' each call, so they must hold current values before this routine runs. When
' DisplayControlNameForDebug is True, every control shows its own Name instead and no array
' element is read.
Partial Module mDataDisplay


    ''' <summary>
    ''' In data mode ValueArray must hold at least 140 words, because the highest index read is 139.
    ''' A shorter array throws IndexOutOfRangeException at the first missing index. Controls
    ''' assigned before that point keep their new text and later ones keep whatever they showed
    ''' before, so the tab can end up mixing two refreshes.
    ''' </summary>
    Public Sub subDisplayData_DCHistorySubTab(ByVal ValueArray() As UShort, _
                                              ByVal DisplayControlNameForDebug As Boolean)


        ' Every control named below is a member of fclsMain. Inside each nested With, .Text and
        ' .Name refer to that control, not to the form, so a pasted block must have its inner With
        ' target changed along with its indices.
        With fclsMain

            '--------------------------DC kWH ---------------------------------------------
            With .tbDCkWhIn
                ' Every block repeats this test. False converts array words into display text.
                ' True writes the control's own Name so a developer can see which control sits
                ' where on the tab. A new field should keep both branches so debug mode still
                ' labels every box.
                If DisplayControlNameForDebug = False Then
                    ' Words 0 and 1 are combined into one 32-bit unsigned quantity, with the lower
                    ' index passed first. Every other pair in this routine follows the same order,
                    ' so a swapped pair would show a wrong magnitude rather than an error. Both DC
                    ' scale globals go in with the raw words, so changing either global changes
                    ' every energy figure on the tab.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(0), ValueArray(1), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    ' This branch never indexes ValueArray, so in debug mode a short or empty
                    ' array causes no exception. Only the False branch depends on the 140-word
                    ' minimum.
                    .Text = .Name
                End If

            End With

            With .tbDCkWhOut
                If DisplayControlNameForDebug = False Then
                    ' Words 2 and 3 use the same unsigned helper as the incoming total, so In and
                    ' Out are both read as non-negative 32-bit values.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(2), ValueArray(3), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If

            End With

            With .tbDCkWhNET
                If DisplayControlNameForDebug = False Then
                    ' Net energy is the only field passed to the signed converter that also flips
                    ' the sign, so the sign shown is the inverse of the stored pair. Using the
                    ' plain signed helper here would invert what the user sees for every reading.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToStringAndFlipSign(ValueArray(4), ValueArray(5), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If

            End With


            With .lblDCkWhDateofReset
                If DisplayControlNameForDebug = False Then
                    ' Words 6 and 7 go together to the BCD date helper, so each word is read digit
                    ' by digit, not as a binary count. The next inverter field starts at index 9,
                    ' not 8, so the following offsets do not simply continue from this pair.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(6), ValueArray(7), True)
                Else
                    .Text = .Name
                End If

            End With

            'Inverter Previous accumulated  kWH
            With .tbInverterDCkWhPreviousAcc
                If DisplayControlNameForDebug = False Then
                    ' Previous-period inverter energy is a single signed word at index 9. The
                    ' 7-day, 30-day, 365-day, year, resettable and total inverter figures each use
                    ' a two-word pair with the 32-bit signed helper instead.
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(9), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter 7 day accumulated  kWH
            With .tbInverterDCkWh7DayAcc
                If DisplayControlNameForDebug = False Then
                    ' Indices 10 and 11 form the 7-day pair. This call passes 1 as the last
                    ' argument, while the 30-day, 365-day, year and total pairs below pass 0.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToString(ValueArray(10), ValueArray(11), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter 7 day average accumulated  kWH
            With .tbInverterDCkWh7DayAccAvg
                If DisplayControlNameForDebug = False Then
                    ' Each inverter average is one signed word, such as index 12 here, and passes
                    ' 2 as the last argument. The accumulation it sits beside always takes two
                    ' words, so the average and its total advance the index by three words
                    ' together.
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(12), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            'Inverter 30 day accumulated  kWH
            With .tbInverterDCkWh30DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The 30-day total is the pair at 13 and 14, followed by its one-word average
                    ' at 15. The same total-plus-average pattern repeats at 16 to 18 for 365 days
                    ' and at 19 to 21 for the year.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToString(ValueArray(13), ValueArray(14), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter 30 day average accumulated  kWH
            With .tbInverterDCkWh30DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(15), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter 365 day accumulated  kWH
            With .tbInverterDCkWh365DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The 365-day pair is at 16 and 17. It keeps the lower-index-first order of
                    ' every other pair, so the helper's word order must match that order here too.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToString(ValueArray(16), ValueArray(17), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter 365 day average accumulated  kWH
            With .tbInverterDCkWh365DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(18), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            'Inverter Year accumulated  kWH
            With .tbInverterDCkWhYearAcc
                If DisplayControlNameForDebug = False Then
                    ' The year pair is at 19 and 20. Together with its average at 21, it closes
                    ' the fixed-period inverter group before the resettable fields start at 22.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToString(ValueArray(19), ValueArray(20), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter Year average accumulated  kWH
            With .tbInverterDCkWhYearAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(21), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            'Inverter Resetable 1 accumulated  kWH
            With .tbInverterDCkWhResetableAcc
                If DisplayControlNameForDebug = False Then
                    ' The resettable accumulation is the pair at 22 and 23, with a one-word
                    ' average at 24. Unlike the 30-day, 365-day and year pairs, this call passes 1
                    ' as the last argument.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToString(ValueArray(22), ValueArray(23), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Inverter Resettable 1 average accumulated  kWH
            With .tbInverterDCkWhResetableAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(24), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            ' Inverter Resetable 1 kWH Accumulated Date
            With .lblInverterDCkWhResetableDateofReset
                ' The reset date for the inverter resettable figure uses the same BCD date helper
                ' as the DC reset date, reading words 25 and 26.
                If DisplayControlNameForDebug = False Then
                    ' convert 32 bits
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(25), ValueArray(26), True)
                Else
                    .Text = .Name
                End If

            End With

            'Inverter acc total kWH
            With .tbInverterDCkWhTotalAcc
                If DisplayControlNameForDebug = False Then
                    ' The inverter total is the pair at 28 and 29, which begins two words after
                    ' the reset date ends at 26. Adding or moving a field means checking these
                    ' fixed offsets, because nothing here derives them from one another.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToString(ValueArray(28), ValueArray(29), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh Previous acc
            With .tbShunt1kWhPreviousAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt helpers also take the shunt's name and ExpansionCardEnabled. Those
                    ' module-level values are read at call time, so Shunt1Name and the expansion
                    ' flag must already be set when this runs. Index 30 is a single signed word.
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(30), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 Peak Power Previous acc
            With .tbDCShunt1PeakPowerPrevious
                If DisplayControlNameForDebug = False Then
                    ' Peak power for shunt 1 comes from the single word at 31. It goes through its
                    ' own peak-power helper rather than an energy helper, but with the same name,
                    ' expansion flag and scale arguments.
                    .Text = fnConvertSignedDCPeakShuntPowerValueToString(ValueArray(31), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With


            'Shunt 1 kWh 7 Day acc
            With .tbShunt1kWh7DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt 1 seven-day accumulation is the pair at 32 and 33, passed to the
                    ' 32-bit signed shunt helper. Every shunt pair in this routine goes through
                    ' that helper.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(32), ValueArray(33), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh 7 Day Average acc
            With .tbShunt1kWh7DayAccAvg
                If DisplayControlNameForDebug = False Then
                    ' The shunt 7-day average passes 1 as the last argument. The 30-day, 365-day,
                    ' year and resettable shunt averages pass 2, so the shunt averages do not all
                    ' share one value for that argument.
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(34), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With


            'Shunt 1 kWh 30 Day acc
            With .tbShunt1kWh30DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt 30-day pair is at 35 and 36 with its average at 37. The 365-day
                    ' set follows at 38 to 40 and the year set at 41 to 43, each as a pair plus
                    ' one word.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(35), ValueArray(36), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh 30 Day Average acc
            With .tbShunt1kWh30DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(37), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh 365 Day acc
            With .tbShunt1kWh365DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(38), ValueArray(39), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh 365 Day Average acc
            With .tbShunt1kWh365DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(40), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh year acc
            With .tbShunt1kWhYearAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(41), ValueArray(42), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh year Average acc
            With .tbShunt1kWhYearAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(43), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            'Shunt 1 kWh Resetable acc
            With .tbShunt1kWhResetableAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt 1 resettable pair is at 44 and 45 with its average at 46. These
                    ' are the last shunt 1 energy words before the reset date.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(44), ValueArray(45), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 1 kWh Resetable 1 Average acc
            With .tbShunt1kWhResetableAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(46), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            ' Shunt 1 kWh Resetable 1 Date 
            With .lblShunt1kWhDateofReset
                If DisplayControlNameForDebug = False Then
                    ' The shunt 1 reset date occupies 47 and 48. As with the inverter, the total
                    ' that follows starts two words later, at 50.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(47), ValueArray(48), True)
                Else
                    .Text = .Name
                End If

            End With


            'Shunt 1 total kWh acc
            With .tbShunt1kWhTotalAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt 1 total is the pair at 50 and 51. It is the last shunt 1 field,
                    ' and shunt 2 begins right after it at 52.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(50), ValueArray(51), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With



            'Shunt 2 kWh Previous acc
            With .tbShunt2kWhPreviousAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt 2 block repeats the shunt 1 layout shifted by 22 words: 30 becomes
                    ' 52, 31 becomes 53, 47 becomes 69 and 50 becomes 72. Only the name argument
                    ' changes, to Shunt2Name, so a change to one shunt's layout must be repeated
                    ' on the other with the same offset.
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(52), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 Peak Power Previous acc
            With .tbDCShunt2PeakPowerPrevious
                If DisplayControlNameForDebug = False Then
                    ' The peak-power word for shunt 2 is at 53, which is 31 plus 22, and it uses
                    ' the same peak-power helper as shunt 1.
                    .Text = fnConvertSignedDCPeakShuntPowerValueToString(ValueArray(53), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh 7 Day acc
            With .tbShunt2kWh7DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(54), ValueArray(55), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh 7 Day Average acc
            With .tbShunt2kWh7DayAccAvg
                If DisplayControlNameForDebug = False Then
                    ' This average, at 56 (34 plus 22), also passes 1 as the last argument,
                    ' matching shunt 1's 7-day average rather than the other shunt averages.
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(56), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With


            'Shunt 2 kWh 30 Day acc
            With .tbShunt2kWh30DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(57), ValueArray(58), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh 30 Day Average acc
            With .tbShunt2kWh30DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(59), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh 365 Day acc
            With .tbShunt2kWh365DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The 365-day pair for shunt 2 is at 60 and 61, which is 38 and 39 shifted by
                    ' 22.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(60), ValueArray(61), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh 365 Day Average acc
            With .tbShunt2kWh365DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(62), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh year acc
            With .tbShunt2kWhYearAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(63), ValueArray(64), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh year Average acc
            With .tbShunt2kWhYearAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(65), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            'Shunt 2 kWh Resetable acc
            With .tbShunt2kWhResetableAcc
                If DisplayControlNameForDebug = False Then
                    ' The resettable pair is at 66 and 67 with its average at 68, which mirrors 44
                    ' to 46 for shunt 1.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(66), ValueArray(67), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Shunt 2 kWh Resetable 1 Average acc
            With .tbShunt2kWhResetableAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(68), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            ' Shunt 2 kWh Resetable 1 Date 
            With .lblShunt2kWhDateofReset
                If DisplayControlNameForDebug = False Then
                    ' The shunt 2 reset date reads words 69 and 70, which is 47 and 48 shifted by
                    ' 22, through the same BCD date helper.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(69), ValueArray(70), True)
                Else
                    .Text = .Name
                End If

            End With


            'Shunt 2 total kWh acc
            With .tbShunt2kWhTotalAcc
                If DisplayControlNameForDebug = False Then
                    ' The shunt 2 total at 72 and 73 ends the shunt section. Battery fields start
                    ' at 74.
                    .Text = fnConvert32bitSignedDCShuntEnergyValueInKwhToString(ValueArray(72), ValueArray(73), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh Previous acc
            With .tbBattInKWHPreviousAcc
                If DisplayControlNameForDebug = False Then
                    ' Battery-in figures go through the non-shunt unsigned 32-bit helper, so no
                    ' shunt name or expansion flag is involved. Unlike the inverter, even the
                    ' previous-period value here is a two-word pair, at 74 and 75.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(74), ValueArray(75), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh 7 Day acc
            With .tbBattInkWH7dayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(76), ValueArray(77), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh 7 Day avg acc
            With .tbBattInkWH7dayAccAvg
                If DisplayControlNameForDebug = False Then
                    ' Battery averages are two-word unsigned pairs, such as 78 and 79 here.
                    ' Inverter and shunt averages are single signed words, so the two layouts must
                    ' be kept apart when editing either one.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(78), ValueArray(79), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh 30 Day acc
            With .tbBattInKWH30DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The 30-day pair is at 80 and 81 with its average pair at 82 and 83. Each
                    ' battery period therefore takes four words: 76 to 79, 80 to 83, 84 to 87, 88
                    ' to 91 and 92 to 95.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(80), ValueArray(81), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh 30 Day avg acc
            With .tbBattInKWH30DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(82), ValueArray(83), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh 365 Day acc
            With .tbBattInKWH365DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(84), ValueArray(85), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh 365 Day avg acc
            With .tbBattInKWH365DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(86), ValueArray(87), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh Year acc
            With .tbBattInkWHYearAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(88), ValueArray(89), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh Year avg acc
            With .tbBattInkWHYearAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(90), ValueArray(91), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh resetable acc
            With .tbBattInKWHResetableAcc
                If DisplayControlNameForDebug = False Then
                    ' The resettable battery-in pair is at 92 and 93, followed by its average pair
                    ' at 94 and 95.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(92), ValueArray(93), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery In kWh resetable avg acc
            With .tbBattInKWHResetableAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(94), ValueArray(95), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With
            ' Battery in kWh Date and Time of Resetable 1 acc Last Reset 
            With .lblBattInkWhDateofReset
                If DisplayControlNameForDebug = False Then
                    ' The battery-in reset date reads 96 and 97 through the same BCD helper, and
                    ' the total starts two words later.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(96), ValueArray(97), True)
                Else
                    .Text = .Name
                End If

            End With

            'Battery In kWH Total acc
            With .tbBattInKWHTotalAcc
                If DisplayControlNameForDebug = False Then
                    ' The battery-in total is the pair at 99 and 100. Battery-out fields follow
                    ' directly from 101.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(99), ValueArray(100), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With
            'Battery Out kWH Previous acc
            With .tbBattOutkWHPreviousAcc
                If DisplayControlNameForDebug = False Then
                    ' Battery Out mirrors Battery In shifted by 27 words: 74 becomes 101, 96
                    ' becomes 123 and 99 becomes 126. It uses the same helper and the same
                    ' last-argument values for each matching field.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(101), ValueArray(102), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWH 7 Day acc
            With .tbBattOutkWH7DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(103), ValueArray(104), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWH 7 Day avg acc
            With .tbBattOutkWH7DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(105), ValueArray(106), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWH 30 Day acc
            With .tbBattOutkWH30DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(107), ValueArray(108), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWH 30 Day avg acc
            With .tbBattOutkWH30DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(109), ValueArray(110), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWH 365 Day acc
            With .tbBattOutkWH365DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(111), ValueArray(112), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWH 365 Day avg acc
            With .tbBattOutkWH365DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(113), ValueArray(114), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWh Year acc
            With .tbBattOutkWHYearAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(115), ValueArray(116), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWh Year avg acc
            With .tbBattOutkWHYearAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(117), ValueArray(118), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWh resetable acc
            With .tbBattOutkWHResetableAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(119), ValueArray(120), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Battery Out kWh resetable avg acc
            With .tbBattOutkWHResetableAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(121), ValueArray(122), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            ' Battery Out kWh Resetable 1 Date 
            With .lblBattOutkWhDateofReset
                If DisplayControlNameForDebug = False Then
                    ' The battery-out reset date is at 123 and 124, which is 96 and 97 shifted by
                    ' 27.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(123), ValueArray(124), True)
                Else
                    .Text = .Name
                End If

            End With


            'Battery Out kWH Total acc
            With .tbBattOutKWHTotalAcc
                If DisplayControlNameForDebug = False Then
                    ' The battery-out total is the pair at 126 and 127, which ends the energy
                    ' section. Float-time fields begin at 128.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(126), ValueArray(127), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours Previous Acc Hours
            With .tbFloatHrsPreviousAcc
                If DisplayControlNameForDebug = False Then
                    ' Float time is stored in minutes and passed as one word. A single UShort can
                    ' hold at most 65535 minutes, which is 1092.25 hours (65535 divided by 60).
                    ' The previous, 7-day, 30-day and average fields all use this one-word form.
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(128), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours 7 Day Acc Hours
            With .tbFloatHrs7DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(129), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours 7 Day Avg Acc Hours
            With .tbFloatHrs7DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(130), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours 30 Day Acc Hours
            With .tbFloatHrs30DayAcc
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(131), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours 30 Day Avg Acc Hours
            With .tbFloatHrs30DayAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(132), True, 1)
                Else
                    .Text = .Name
                End If
            End With


            'Float Hours 365 Day Acc Hours
            With .tbFloatHrs365DayAcc
                If DisplayControlNameForDebug = False Then
                    ' The 365-day and year float totals use the 32-bit minutes helper with a pair.
                    ' A full 365 days is 525600 minutes (365 times 24 times 60), which is more
                    ' than one word can hold.
                    .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(133), ValueArray(134), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours 365 Day Avg Acc Hours
            With .tbFloatHrs365DayAccAvg
                If DisplayControlNameForDebug = False Then
                    ' The 365-day average is back to one word, at 135, and uses the single-word
                    ' hours helper.
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(135), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours Year Acc Hours
            With .tbFloatHrsYearAcc
                If DisplayControlNameForDebug = False Then
                    ' The year float total is the pair at 136 and 137. Its one-word average at 138
                    ' follows the same pattern as the 365-day fields.
                    .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(136), ValueArray(137), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Float Hours Year Avg Acc Hours
            With .tbFloatHrsYearAccAvg
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(138), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            'Time Float Achieved Previous
            With .tbTimeFloatAchievedPrevious
                If DisplayControlNameForDebug = False Then
                    ' Index 139 is the highest element this routine reads, which is where the
                    ' 140-word minimum comes from. This helper takes only the raw word, with no
                    ' flag or extra argument.
                    .Text = fnConvertTimethatfloatwasachievedToString(ValueArray(139))
                Else
                    .Text = .Name
                End If
            End With
        End With


    End Sub


End Module
