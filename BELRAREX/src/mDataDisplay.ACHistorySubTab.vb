' Fills the AC energy-history and hours-history text boxes and reset-date labels on fclsMain from
' arrays of 16-bit words read from the inverter, turning each raw word or word pair into display
' text. subDisplayData_ACHistorySubTab handles the first page of words, covering the load, input,
' export and KACO solar groups. subDisplayData_ACHistorySubTab2 handles a second page that holds
' the lifetime total accumulators. In both routines, setting displaycontrolnamefordebug to True
' writes each control's own Name instead of data, so no array element is read and the screen shows
' which control each word would reach. Every energy conversion uses the same two module-level
' scales, DispDataCommonScaleForAcVolts and DispDataCommonScaleForAcCurrent, and
' InverterMemoryMapVersionNumber decides which page supplies each total box.
Partial Module mDataDisplay

	''' <summary>
	''' Reads page-one words in five blocks: load at words 1 to 21, AC input energy at 22 to 42, AC
	''' input hours at 43 to 61, export at 62 to 82, and solar at 83 to 102 plus word 0. The input
	''' and export energy blocks repeat the load layout shifted by 21 and 61, so load previous at
	''' word 1 maps to input previous at 22 and export previous at 62. Words 19, 40, 59, 80 and 100
	''' are not read. Outside debug mode the array needs at least 100 elements, or 103 when the map
	''' version is below 25; otherwise an IndexOutOfRangeException is raised.
	''' </summary>
	Public Sub subDisplayData_ACHistorySubTab(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)
        'This routine is called when the AC load or AC input tabs are selected. Note that the actual selected tab determines what is
        'displayed. This routine is called only once regardless.

        With fclsMain

            ' No tab is checked anywhere in this routine, so every group below is written on each
            ' call, whichever tab is visible; this call comes first and receives the same debug
            ' flag.
            Call .ShowOrHideKacoDataviewGroupBoxes(displaycontrolnamefordebug)

            'AC load specific **************************************************************************************************************
            With .tbACLoadkWhPreviousAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' Previous-period load energy is one 16-bit word, so the one-word converter is
                    ' used; two-word accumulators further down go through the 32-bit converter.
                    ' The trailing argument follows one pattern in every energy group: 1 for
                    ' previous and 7-day sums, 2 for every average, and 0 for the 30-day, 365-day,
                    ' year, resetable and total sums.
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(1), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    ' In debug mode the box shows its own control name, and no ValueArray element
                    ' is touched in this branch, so a short or empty array is harmless here.
                    .Text = .Name
                End If
            End With


            With .tbACLoadKWH7DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The 7-day load sum spans words 2 and 3, passed in that order as the first
                    ' and second arguments; the converter decides how the two halves combine into
                    ' one 32-bit count, so keep this argument order when remapping.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(2), ValueArray(3), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACLoadkWh7DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' In every group, averages are single words even where the matching sum uses
                    ' two, so the 7-day average at word 4 follows directly after the pair at 2 and
                    ' 3.
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(4), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACLoadKWH30DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' From the 30-day sum onward, each period takes three words, a pair for the
                    ' sum and one for its average: 5 to 7 for 30-day, 8 to 10 for 365-day, 11 to
                    ' 13 for year and 14 to 16 for resetable.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(5), ValueArray(6), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACLoadkWh30DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(7), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACLoadKWH365DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(8), ValueArray(9), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACLoadKWH365DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(10), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACLoadkWhYearAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(11), ValueArray(12), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACLoadkWhYearAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(13), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            ' The resetable sum and its average occupy words 14 to 16, and the date they were last
            ' cleared follows in words 17 and 18.
            With .tbACLoadkWhResetableAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(14), ValueArray(15), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACLoadkWhResetableAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(16), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .lblACLoadkWhDateofReset
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The reset date is stored as BCD across two words and decoded by the
                    ' converter, with True passed as for the numeric converters; word 19 after it
                    ' is not read.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(17), ValueArray(18), True)
                Else
                    .Text = .Name
                End If
            End With


            ' Load lifetime total is read here from words 20 and 21 only for map versions before
            ' 28; for 28 and later, subDisplayData_ACHistorySubTab2 writes the same box from its
            ' words 16 and 17, so only one of the two routines writes it. For example, version 27
            ' takes this branch and fails the page-two check, while version 28 skips this and page
            ' two writes it.
            If InverterMemoryMapVersionNumber < 28 Then
                With .tbACLoadKWHTotalAcc
                    'KWH
                    If displaycontrolnamefordebug = False Then
                        .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(20), ValueArray(21), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                    Else
                        .Text = .Name
                    End If
                End With

            End If

            'AC input  specific *************************************************************************************************************
            With .tbACInputkWhPrevious
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The AC input energy block starts at word 22, which is the load layout
                    ' shifted by 21: previous 22, 7-day pair 23 and 24, average 25, and so on up
                    ' to the reset date at 38 and 39.
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(22), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputKWH7DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(23), ValueArray(24), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputKWH7DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(25), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With
            
            With .tbACInputKWH30DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(26), ValueArray(27), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputKWH30DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(28), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACInputKWH365DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(29), ValueArray(30), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputKWH365DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(31), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACInputKWHYearAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' Words 32 and 33 hold the AC input year total.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(32), ValueArray(33), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputkWhYearAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(34), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACInputKWHResetableAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The resetable input energy pair 35 and 36 and its average 37 come just
                    ' before the reset date at 38 and 39; word 40 is not read.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(35), ValueArray(36), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputkWhResetableAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(37), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .lblACInputkWhDateofReset
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(38), ValueArray(39), True)
                Else
                    .Text = .Name
                End If
            End With


            ' The input total uses a lower threshold than the load total, so only versions below
            ' 25 read words 41 and 42 here. subDisplayData_ACHistorySubTab2 writes
            ' tbACInputKWHTotalAcc with no version check, so for versions below 25 the box shows
            ' whichever routine ran last. For example, version 26 skips this branch and relies on
            ' page two, while version 24 writes it here and again on page two.
            If InverterMemoryMapVersionNumber < 25 Then
                With .tbACInputKWHTotalAcc
                    'KWH
                    If displaycontrolnamefordebug = False Then
                        .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(41), ValueArray(42), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                    Else
                        .Text = .Name
                    End If
                End With

            End If

            ' AC input hours span words 43 to 61 and are stored in minutes, which the converter
            ' turns into an hours string. Previous, 7-day, 7-day average and 30-day values are
            ' single words.
            With .tbACInputHrsPreviousAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(43), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrs7DayAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    ' Unlike the energy groups, the 7-day hours sum is a single word at 44, so the
                    ' hours layout does not match the energy layout word for word.
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(44), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrs7DayAccAvg
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(45), True, 1)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACInputHrs30DayAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    ' The single-word 30-day sum at 46 passes 0 as the last argument, while the
                    ' previous, 7-day and average hours fields pass 1.
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(46), True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrs30DayAccAvg
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(47), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrs365DayAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    ' From the 365-day sum on, hours sums take two words: 48 and 49, 51 and 52, 54
                    ' and 55, and the total at 60 and 61. Each of these pairs except the total is
                    ' followed by a single-word average.
                    .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(48), ValueArray(49), True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrs365DayAccAvg
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(50), True, 1)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACInputHrsYearAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(51), ValueArray(52), True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrsYearAccAvg
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(53), True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrsResetableAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(54), ValueArray(55), True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACInputHrsResetableAccAvg
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(56), True, 1)
                Else
                    .Text = .Name
                End If
            End With


            With .lblACInputHrsDateofReset
                If displaycontrolnamefordebug = False Then
                    ' The date of the last hours reset is in words 57 and 58; word 59 is not read.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(57), ValueArray(58), True)
                Else
                    .Text = .Name
                End If
            End With

            ' The hours total is written on every call with no version check, unlike the energy
            ' totals in each group, and subDisplayData_ACHistorySubTab2 never writes this box.
            With .tbACInputHrsTotalAcc
                'HRS 
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(60), ValueArray(61), True, 0)
                Else
                    .Text = .Name
                End If
            End With

            'AC Export specific *************************************************************************************************************

            With .tbACExportkWhPrevious
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The export energy block begins at word 62, which is the load layout shifted
                    ' by 61. It ends with the reset date at 78 and 79 and, for older maps, the
                    ' total at 81 and 82.
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(62), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWh7DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(63), ValueArray(64), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWh7DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(65), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWh30DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(66), ValueArray(67), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWh30DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(68), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACExportkWh365DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(69), ValueArray(70), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWh365DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(71), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACExportkWhYearAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(72), ValueArray(73), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWhYearAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(74), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACExportkWhResetableAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(75), ValueArray(76), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACExportkWhResetableAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(77), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            With .lblACExportkWhDateofReset
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' Word 80, between the export reset date and the export total, is not read.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(78), ValueArray(79), True)
                Else
                    .Text = .Name
                End If
            End With


            ' This uses the same below-25 gate as the input total; page two writes
            ' tbACExportkWhTotalAcc with no version check from its words 2 and 3.
            If InverterMemoryMapVersionNumber < 25 Then
                With .tbACExportkWhTotalAcc
                    'KWH
                    If displaycontrolnamefordebug = False Then
                        .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(81), ValueArray(82), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                    Else
                        .Text = .Name
                    End If
                End With

            End If

            'AC SOLAR KACO specific *************************************************************************************************
            With .tbACSolarKacokWhPrevious
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' Solar previous-period energy is taken from word 0, not from after the export
                    ' block; it is the only field that reads word 0, while the remaining solar
                    ' fields continue from word 83.
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(0), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWh7DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The solar 7-day pair 83 and 84 and its average 85 follow directly after the
                    ' export total at 81 and 82. The rest of the solar block mirrors the load
                    ' layout shifted by 81: 30-day 86 to 88, 365-day 89 to 91, year 92 to 94,
                    ' resetable 95 to 97.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(83), ValueArray(84), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWh7DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(85), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWh30DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(86), ValueArray(87), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWh30DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(88), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACSolarKacokWh365DayAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(89), ValueArray(90), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWh365DayAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(91), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACSolarKacokWhYearAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(92), ValueArray(93), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWhYearAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(94), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With


            With .tbACSolarKacokWhResetableAcc
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(95), ValueArray(96), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With

            With .tbACSolarKacokWhResetableAccAvg
                'KWH
                If displaycontrolnamefordebug = False Then
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(97), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .Text = .Name
                End If
            End With

            With .lblACSolarKacokWhDateofReset
                'KWH
                If displaycontrolnamefordebug = False Then
                    ' The solar reset date is in words 98 and 99, and word 100 is not read. Index
                    ' 99 is the highest index read on every non-debug call, which sets the
                    ' 100-element minimum.
                    .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(98), ValueArray(99), True)
                Else
                    .Text = .Name
                End If
            End With

            ' The solar total at 101 and 102 holds the highest indexes read, and only for versions
            ' below 25, which is why those maps need 103 elements.
            If InverterMemoryMapVersionNumber < 25 Then
                With .tbACSolarKacokWhTotalAcc
                    'KWH
                    If displaycontrolnamefordebug = False Then
                        .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(101), ValueArray(102), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                    Else
                        .Text = .Name
                    End If
                End With
            End If

        End With

    End Sub

    ''' <summary>
    ''' Reads a second page where the totals sit at other positions: input 0 and 1, export 2 and 3,
    ''' solar 4 and 5, and, for map version 28 and later, load 16 and 17; words 6 to 15 are not
    ''' read. Outside debug mode the array needs at least 6 elements, or 18 when the version is 28
    ''' or more. Unlike the first routine, this one does not call ShowOrHideKacoDataviewGroupBoxes.
    ''' </summary>
    Public Sub subDisplayData_ACHistorySubTab2(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)
        'This routine is called only once when the Energy history sub tab is selected and moved to page 2


        With fclsMain
            'Display AC Load Total Energy Summary Page 2 Data 
            If InverterMemoryMapVersionNumber >= 28 Then
                ' This check is the exact complement of the below-28 check in
                ' subDisplayData_ACHistorySubTab, so for any version only one page supplies the
                ' load total.
                With .tbACLoadKWHTotalAcc
                    'AC Load Energy Summary Data is in kWhr 
                    If displaycontrolnamefordebug = False Then
                        .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(16), ValueArray(17), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                    Else
                        .Text = .Name
                    End If
                End With

            End If


            'Display AC input Total Energy Summary Page 2 Data
            With .tbACInputKWHTotalAcc
                'AC Input Energy Summary Data is in kWhr 
                If displaycontrolnamefordebug = False Then
                    ' This is written with no version check, so for versions below 25 it either
                    ' replaces, or is replaced by, the page-one value from words 41 and 42,
                    ' depending on call order.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(0), ValueArray(1), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With


            'Display AC Export Total Energy Summary Page 2 Data
            With .tbACExportkWhTotalAcc
                'AC Export Energy Summary Data is in kWhr 
                If displaycontrolnamefordebug = False Then
                    ' Export total comes from words 2 and 3 here and stands in for page-one words
                    ' 81 and 82 on maps of version 25 and later.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(2), ValueArray(3), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With


            'Display AC Solar Total Energy Summary Page 2 Data
            With .tbACSolarKacokWhTotalAcc
                'AC Solar Energy Summary Data is in kWhr 
                If displaycontrolnamefordebug = False Then
                    ' Solar total from words 4 and 5 uses the same two AC scales as every other
                    ' energy field, so a scale change affects all total boxes alike.
                    .Text = fnConvert32BitUnSignedACEnergyValueInkWhToString(ValueArray(4), ValueArray(5), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 0)
                Else
                    .Text = .Name
                End If
            End With
        End With


    End Sub
End Module
