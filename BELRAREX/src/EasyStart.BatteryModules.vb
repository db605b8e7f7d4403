' Works out how many battery modules the chosen battery model and inverter model need, and reports
' the result on two warning labels of the EasyStart form. The one function takes no parameters. It
' reads the battery model, inverter model, phase count, off-grid choice and module count directly
' from form controls. It looks up a minimum and a recommended module count in a nested table,
' scales them by the inverters per phase, and then runs an ordered chain of checks that picks at
' most one warning text and colour. It returns the minimum. The labels reflect only the control
' values at the time of the last call.
Imports BELRAREX.BackEnd.TEXTMETRICS
Imports BELRAREX.BackEnd.mGLOBALS
Imports BELRAREX.BackEnd.mMODELS
Imports BELRAREX.BackEnd.mMODELS._74LS623
Imports BELRAREX.BackEnd.mMODELS._MAN
Imports BELRAREX.BackEnd.mMODELS._PUSLS
Imports BELRAREX.BackEnd.mMY_IO

Partial Public Class EasyStart
    Inherits Form

#Region " Battery Configuration "


    ''' <summary>
    ''' Returns the absolute minimum number of batteries required to run the inverters (that meets the minimum battery voltage requirements)
    ''' </summary>
    Private Function GetMinimumBatteryModules() As Integer
        ' Every input is read from the current state of the combo boxes, the radio button and the
        ' numeric box. The same form state therefore always produces the same result and the same
        ' label text.
        Dim myInverterModel As String = cbInverterModels.Text
        ' The tables below only handle 1, 2 and 3 phases. With any other value, the fixed-number
        ' branches leave both counts at their initial 1, while the Pylon, GenZ and PowerPlus
        ' branches still multiply by whatever value this holds.
        Dim myNumberOfPhases As Integer = NumberOfPhasesInSystem
        Dim myMinimumNumberOfBatteryModules As Integer
        ' The minimum is the value the function returns. The recommended count never leaves the
        ' function except inside a warning text.
        Dim myRecommendedNumberOfBatteryModules As Integer
        ' This is the group size that the module count must be a multiple of. It stays 1 except in
        ' the Cegasa_PRO_S_180 / Cegasa_PRO_S_280 / SELECTCELL280S / SELECTCELL280E branch, where
        ' it becomes 3 and drives the multiples check that runs before every other warning.
        Dim myOneBatteryInThe3phCascadeGrid As Integer
        ' Within most battery branches, an off-grid block runs after the grid-tied assignments and
        ' overwrites them. This flag also decides, at the very end, whether the application label
        ' is shown at all.
        Dim IsOffGridSystem As Boolean = rbOffGrid.Checked
        Dim myTotalNumberOfBatteryModules As Integer
        ' Holds the single warning chosen by the check chain. Left empty, it makes both labels
        ' hidden.
        Dim myWarningMessage As String

        'Initialise everything 
        myMinimumNumberOfBatteryModules = 1
        ' These defaults are what falls through when nothing matches: a battery model with no
        ' case, an inverter model with no inner case, or a phase count outside 1 to 3 all give
        ' minimum 1, recommended 1 and group size 1. A branch that sets only one of the two counts
        ' leaves the other at 1.
        myRecommendedNumberOfBatteryModules = 1
        ' nudBatteryCount.Value is a Decimal, and assigning it to an Integer converts it to a
        ' whole number. The multiples and count checks below therefore compare whole module
        ' counts.
        myTotalNumberOfBatteryModules = nudBatteryCount.Value
        myOneBatteryInThe3phCascadeGrid = 1

        ' First lookup, an exact string match on the battery model text. Each branch produces
        ' per-phase numbers. These are later multiplied by NumberOfInvertersPerPhase, except in
        ' the Cegasa PRO S / SELECTCELL S/E group, whose figures already account for every
        ' inverter.
        Select Case cbMyGridModel.Text
            ' These three models have no off-grid block, so grid-tied and off-grid systems get
            ' identical numbers. For every listed inverter, the minimum equals the phase count.
            Case Is = M4863P3S4, M4863P3S5, M48126P3S7
                ' Recommended counts follow a pattern here: SPMC480 gives phases + 1, SPMC481
                ' gives 2 × phases, and SPMC482 gives 3 × phases. For example, SPMC482 on 3 phases
                ' gives minimum 3 and recommended 9.
                Select Case myInverterModel
                    Case Is = SPMC480
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 3
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 3
                            myRecommendedNumberOfBatteryModules = 4
                        End If
                    Case Is = SPMC481
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 4
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 3
                            myRecommendedNumberOfBatteryModules = 6
                        End If
                    Case Is = SPMC482
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 3
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 6
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 3
                            myRecommendedNumberOfBatteryModules = 9
                        End If
                End Select
            ' The grid-tied minimum is 2 at every phase count. Off-grid replaces both numbers with
            ' one equal, larger value. For example, SPMC481 on 3 phases is first set to 2/6, then,
            ' if off-grid, becomes 12/12.
            Case BBOX025
                Select Case myInverterModel
                    Case Is = SPMC480
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 2
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 4
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 6
                        End If

                        ' This off-grid block must stay below the grid-tied assignments. Moving it
                        ' above them would let the grid-tied values overwrite the off-grid ones.
                        If IsOffGridSystem Then
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 4
                                myRecommendedNumberOfBatteryModules = 4
                            End If
                            If myNumberOfPhases = 2 Then
                                myMinimumNumberOfBatteryModules = 8
                                myRecommendedNumberOfBatteryModules = 8
                            End If
                            If myNumberOfPhases = 3 Then
                                myMinimumNumberOfBatteryModules = 10
                                myRecommendedNumberOfBatteryModules = 10
                            End If
                        End If
                    Case Is = SPMC481
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 3
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 6
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 6
                        End If

                        If IsOffGridSystem Then
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 5
                                myRecommendedNumberOfBatteryModules = 5
                            End If
                            If myNumberOfPhases = 2 Then
                                myMinimumNumberOfBatteryModules = 10
                                myRecommendedNumberOfBatteryModules = 10
                            End If
                            If myNumberOfPhases = 3 Then
                                myMinimumNumberOfBatteryModules = 12
                                myRecommendedNumberOfBatteryModules = 12
                            End If
                        End If
                    Case Is = SPMC482
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 4
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 8
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 9
                        End If

                        If IsOffGridSystem Then
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 6
                                myRecommendedNumberOfBatteryModules = 6
                            End If
                            If myNumberOfPhases = 2 Then
                                myMinimumNumberOfBatteryModules = 12
                                myRecommendedNumberOfBatteryModules = 12
                            End If
                            If myNumberOfPhases = 3 Then
                                myMinimumNumberOfBatteryModules = 17
                                myRecommendedNumberOfBatteryModules = 17
                            End If
                        End If
                End Select
            ' Off-grid overrides exist here only for single phase. A 2- or 3-phase off-grid system
            ' keeps the grid-tied numbers; for example, SPMC482 on 2 phases gives 2/5 either way.
            Case BBOX035
                Select Case myInverterModel
                    Case Is = SPMC480
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 3
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 4
                        End If

                        If IsOffGridSystem Then
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 3
                                myRecommendedNumberOfBatteryModules = 3
                            End If
                        End If
                    Case Is = SPMC481
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 3
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 4
                        End If

                        ' For single phase only, off-grid raises SPMC481 to 5/5, compared with 1/2
                        ' grid-tied.
                        If IsOffGridSystem Then
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 5
                                myRecommendedNumberOfBatteryModules = 5
                            End If
                        End If
                    Case Is = SPMC482
                        If myNumberOfPhases = 1 Then
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 3
                        End If
                        If myNumberOfPhases = 2 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 5
                        End If
                        If myNumberOfPhases = 3 Then
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 6
                        End If

                        If IsOffGridSystem Then
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 8
                                myRecommendedNumberOfBatteryModules = 8
                            End If
                        End If
                End Select
            ' The grid-tied numbers for these two models ignore the inverter model; only the phase
            ' count matters. The inverter is consulted only in the off-grid block. An inverter
            ' outside the three listed keeps the grid-tied values even when off-grid.
            Case BBOX138, BBOX165
                If myNumberOfPhases = 1 Then
                    myMinimumNumberOfBatteryModules = 1
                    myRecommendedNumberOfBatteryModules = 1 'SOC is very volatile, so 1 module would be sufficient.
                End If
                If myNumberOfPhases = 2 Then
                    myMinimumNumberOfBatteryModules = 1
                    myRecommendedNumberOfBatteryModules = 1
                End If
                If myNumberOfPhases = 3 Then
                    myMinimumNumberOfBatteryModules = 1
                    myRecommendedNumberOfBatteryModules = 2
                End If

                ' Off-grid values for these models grow with inverter size. For example, on 3
                ' phases SPMC480 gives 2/2 while SPMC482 gives 5/5.
                If IsOffGridSystem Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 1
                            End If
                            If myNumberOfPhases = 2 Then
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            End If
                            If myNumberOfPhases = 3 Then
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            End If
                        Case Is = SPMC481
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 1
                            End If
                            If myNumberOfPhases = 2 Then
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            End If
                            If myNumberOfPhases = 3 Then
                                myMinimumNumberOfBatteryModules = 3
                                myRecommendedNumberOfBatteryModules = 3
                            End If
                        Case Is = SPMC482
                            If myNumberOfPhases = 1 Then
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            End If
                            If myNumberOfPhases = 2 Then
                                myMinimumNumberOfBatteryModules = 4
                                myRecommendedNumberOfBatteryModules = 4
                            End If
                            If myNumberOfPhases = 3 Then
                                myMinimumNumberOfBatteryModules = 5
                                myRecommendedNumberOfBatteryModules = 5
                            End If
                    End Select
                End If
            ' Here the nesting is reversed: phase count is outer and inverter model inner. Each
            ' phase block repeats the grid-then-off-grid order, so the off-grid assignment wins.
            Case BLVL154
                If myNumberOfPhases = 1 Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 1
                        Case Is = SPMC481
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 1
                        Case Is = SPMC482
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 1
                    End Select
                    ' Every branch in this block sets 1/1, the same as the grid-tied block above.
                    ' The off-grid choice therefore changes nothing for a single-phase system with
                    ' this battery.
                    If IsOffGridSystem Then
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 1
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 1
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 1
                        End Select
                    End If

                End If
                ' Two-phase off-grid raises SPMC481 from 1/1 to 1/2 and SPMC482 from 1/2 to 2/2.
                If myNumberOfPhases = 2 Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 1
                        Case Is = SPMC481
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 1
                        Case Is = SPMC482
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                    End Select
                    If IsOffGridSystem Then
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 1
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 2
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                        End Select
                    End If
                End If
                If myNumberOfPhases = 3 Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        Case Is = SPMC481
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        Case Is = SPMC482
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 3
                    End Select
                    If IsOffGridSystem Then
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 1
                                myRecommendedNumberOfBatteryModules = 2
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 3
                        End Select
                    End If
                End If
            ' Off-grid raises both counts in most combinations. For example, 3-phase SPMC482 goes
            ' from 6/8 grid-tied to 8/13 off-grid, and 3-phase SPMC481 from 3/6 to 5/9.
            Case BLVS040
                If myNumberOfPhases = 1 Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 2
                        Case Is = SPMC481
                            myMinimumNumberOfBatteryModules = 1
                            myRecommendedNumberOfBatteryModules = 3
                        Case Is = SPMC482
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 5
                    End Select
                    If IsOffGridSystem Then
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 3
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 3
                                myRecommendedNumberOfBatteryModules = 5
                        End Select
                    End If
                End If
                ' Two-phase off-grid doubles the minimum when picking the recommended count. For
                ' example, SPMC482 gives 4 minimum and 8 recommended.
                If myNumberOfPhases = 2 Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 3
                        Case Is = SPMC481
                            myMinimumNumberOfBatteryModules = 2
                            myRecommendedNumberOfBatteryModules = 4
                        Case Is = SPMC482
                            myMinimumNumberOfBatteryModules = 3
                            myRecommendedNumberOfBatteryModules = 5
                    End Select
                    If IsOffGridSystem Then
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 4
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 3
                                myRecommendedNumberOfBatteryModules = 6
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 4
                                myRecommendedNumberOfBatteryModules = 8
                        End Select
                    End If
                End If
                If myNumberOfPhases = 3 Then
                    Select Case myInverterModel
                        Case Is = SPMC480
                            myMinimumNumberOfBatteryModules = 3
                            myRecommendedNumberOfBatteryModules = 4
                        Case Is = SPMC481
                            myMinimumNumberOfBatteryModules = 3
                            myRecommendedNumberOfBatteryModules = 6
                        Case Is = SPMC482
                            myMinimumNumberOfBatteryModules = 6
                            myRecommendedNumberOfBatteryModules = 8
                    End Select
                    If IsOffGridSystem Then
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 4
                                myRecommendedNumberOfBatteryModules = 6
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 5
                                myRecommendedNumberOfBatteryModules = 9
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 8
                                myRecommendedNumberOfBatteryModules = 13
                        End Select
                    End If
                End If
            ' The inverter model and the off-grid choice have no effect for these models. One and
            ' two phases set the minimum to 1, the same as the default, leaving recommended at 1.
            ' Three phases set only the recommended count to 2, leaving the minimum at 1.
            Case SONNEN_6, SONNEN_9

                'This is true for all inverters
                If myNumberOfPhases = 1 Then
                    myMinimumNumberOfBatteryModules = 1 ' External: 1 ; Internal: 0
                End If
                If myNumberOfPhases = 2 Then
                    myMinimumNumberOfBatteryModules = 1 ' External: 1 ; Internal: 0
                End If
                If myNumberOfPhases = 3 Then
                    myRecommendedNumberOfBatteryModules = 2 ' External: 2 ; Internal: 0
                End If

            ' Only the recommended count is set, as a multiple of the phase count. The minimum
            ' stays at its default of 1 before per-phase scaling. For example, SPMC481 on 3 phases
            ' gives recommended 15 and minimum 1.
            Case Pylon_US2000 'US2000: 2: 3:
                Select Case myInverterModel
                    Case Is = SPMC480
                        myRecommendedNumberOfBatteryModules = 3 * myNumberOfPhases
                    Case Is = SPMC481
                        myRecommendedNumberOfBatteryModules = 5 * myNumberOfPhases
                    Case Is = SPMC482
                        myRecommendedNumberOfBatteryModules = 7 * myNumberOfPhases
                End Select

            ' US3000 and US3000C share the same multipliers. For example, SPMC482 on 2 phases
            ' gives recommended 10.
            Case Pylon_US3000, Pylon_US3000C 'US3000: 2: 3:
                Select Case myInverterModel
                    Case Is = SPMC480
                        myRecommendedNumberOfBatteryModules = 2 * myNumberOfPhases
                    Case Is = SPMC481
                        myRecommendedNumberOfBatteryModules = 3 * myNumberOfPhases
                    Case Is = SPMC482
                        myRecommendedNumberOfBatteryModules = 5 * myNumberOfPhases
                End Select

            ' Same pattern with smaller multipliers. For example, SPMC480 on 3 phases gives
            ' recommended 3 and leaves the minimum at 1.
            Case Pylon_US5000B
                Select Case myInverterModel
                    Case Is = SPMC480
                        myRecommendedNumberOfBatteryModules = 1 * myNumberOfPhases
                    Case Is = SPMC481
                        myRecommendedNumberOfBatteryModules = 2 * myNumberOfPhases
                    Case Is = SPMC482
                        myRecommendedNumberOfBatteryModules = 3 * myNumberOfPhases
                End Select

            ' Both GenZ models share one table. For example, SPMC482 on 2 phases gives recommended
            ' 8.
            Case GenZ_040, GenZ_060
                Select Case myInverterModel
                    Case Is = SPMC480
                        myRecommendedNumberOfBatteryModules = 2 * myNumberOfPhases
                    Case Is = SPMC481
                        myRecommendedNumberOfBatteryModules = 3 * myNumberOfPhases
                    Case Is = SPMC482
                        myRecommendedNumberOfBatteryModules = 4 * myNumberOfPhases
                End Select

            ' Only SPMC240 and SPMC241 are matched here. Any other inverter leaves 1/1. For
            ' example, SPMC241 on 2 phases gives minimum 8 and recommended 14.
            Case PowerPlus_2433P 'These inverters have 2 battery modules in the one module
                Select Case myInverterModel
                    Case Is = SPMC240
                        myMinimumNumberOfBatteryModules = 4 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 5 * myNumberOfPhases
                    Case Is = SPMC241
                        myMinimumNumberOfBatteryModules = 4 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 7 * myNumberOfPhases
                End Select
            ' Both counts scale with the phase count. For example, SPMC482 on 3 phases gives
            ' minimum 9 and recommended 18.
            Case PowerPlus_4833P, PowerPlus_4838P, PowerPlus_4840P
                Select Case myInverterModel
                    Case Is = SPMC480
                        myMinimumNumberOfBatteryModules = 2 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 3 * myNumberOfPhases
                    Case Is = SPMC481
                        myMinimumNumberOfBatteryModules = 2 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 4 * myNumberOfPhases
                    Case Is = SPMC482
                        myMinimumNumberOfBatteryModules = 3 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 6 * myNumberOfPhases
                End Select
            ' This model is matched only against SPMC1201, SPLC1200 and SPLC1202. The SPMC48x
            ' inverters fall through with 1/1. For example, SPLC1202 on 2 phases gives 16/24.
            Case PowerPlus_12033P
                Select Case myInverterModel
                    Case Is = SPMC1201
                        myMinimumNumberOfBatteryModules = 3 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 6 * myNumberOfPhases
                    Case Is = SPLC1200
                        myMinimumNumberOfBatteryModules = 6 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 10 * myNumberOfPhases
                    Case Is = SPLC1202
                        myMinimumNumberOfBatteryModules = 8 * myNumberOfPhases
                        myRecommendedNumberOfBatteryModules = 12 * myNumberOfPhases
                End Select

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '''''''''''''''' 3rd Party Batteries '''''''''''''''''''''''''''''
                ''''''''''''''' The formula's are slightly different '''''''''''''
            Case Cegasa48_PRO_P_280, SELECTCELL280P
                ' The minimum is 2 regardless of inverter or phases, and recommended stays at 1
                ' here. The per-phase scaling below multiplies the minimum and then lifts the
                ' recommended count to match. A count of exactly 2 for this group triggers the PCC
                ' note further down.
                myMinimumNumberOfBatteryModules = 2
            Case Cegasa_PRO_S_180, Cegasa_PRO_S_280, SELECTCELL280S, SELECTCELL280E
                ' Declared inside the case, this starts at 0 on each call. An inverter not listed
                ' below leaves it at 0: 0 Mod 3 is 0, so the minimum becomes 0, and the Max below
                ' then raises it to 6.
                Dim myPowerPerModule As Single
                Select Case myInverterModel
                    Case Is = SPMC1201
                        ' This multiplies by the total inverters in the system, not per phase.
                        ' That is why this group is left out of the per-phase scaling in the
                        ' second Select.
                        myPowerPerModule = 1.0F * NumberOfInvertersInSystem
                        'NOTE that the batteries will supply 1C * 1.07kWh * NumberOfModules, if all inverters are producing their max current
                        'However, each inverter can only DRAW it's rated current, so it is not possible for the battery to put out 
                        'the same power as the inverters will intake from the grid
                    Case Is = SPLC1200
                        ' Example: 2 SPLC1200 inverters give 4.6 as a Single.
                        myPowerPerModule = 2.3F * NumberOfInvertersInSystem
                    Case Is = SPLC1202
                        myPowerPerModule = 3.0F * NumberOfInvertersInSystem
                End Select
                'Import Minimum Requirements = 1.07kW
                'Export Minimum Requirements = 1C * 1.07kW

                If myPowerPerModule Mod 3 = 0 Then
                    'Because two 280S's are required which are in parrallel, and these way above the kWh/C figure this is ignored. 
                    myMinimumNumberOfBatteryModules = myPowerPerModule
                Else
                    ' Rounds up to the next multiple of 3. For example, 4.6 Mod 3 = 1.6, so 4.6 +
                    ' 1.4 = 6; 7 SPMC1201 inverters give 7 Mod 3 = 1, so 7 + 2 = 9. The sum is a
                    ' Single, and assigning it to the Integer rounds away any small floating-point
                    ' remainder.
                    myMinimumNumberOfBatteryModules = myPowerPerModule + (3 - (myPowerPerModule Mod 3))
                    'Mod 3 = 0 or 1 or 2
                    'myPowerPerModule Mod 3 = 0 or 1 or 2
                End If

                ' Sets a floor of 6 modules. For example, 2 SPMC1201 inverters round up to 3, then
                ' Max lifts that to 6; 3 SPLC1202 inverters give 9, which is kept.
                myMinimumNumberOfBatteryModules = System.Math.Max(6, myMinimumNumberOfBatteryModules) '2*280C or 1*280ES which is minimum when 6
                ' Setting the group to 3 makes the final check demand a module count that is a
                ' multiple of 3. That check runs ahead of every other warning.
                myOneBatteryInThe3phCascadeGrid = 3

            ' The phase count is the outer Select and the inverter model the inner one. Each phase
            ' block overwrites the grid-tied values when off-grid.
            Case Murata_IJ1101M
                'Minimum power of 6* (1.1kW batteries) Is required.
                Select Case myNumberOfPhases
                    Case Is = 1
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 2
                                myRecommendedNumberOfBatteryModules = 2
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 3
                                myRecommendedNumberOfBatteryModules = 3
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 4
                                myRecommendedNumberOfBatteryModules = 4
                        End Select

                        ' For single phase, off-grid keeps the minimum and doubles the recommended
                        ' count. For example, SPMC482 goes from 4/4 to 4/8.
                        If IsOffGridSystem Then
                            Select Case myInverterModel
                                Case Is = SPMC480
                                    myMinimumNumberOfBatteryModules = 2
                                    myRecommendedNumberOfBatteryModules = 4
                                Case Is = SPMC481
                                    myMinimumNumberOfBatteryModules = 3
                                    myRecommendedNumberOfBatteryModules = 6
                                Case Is = SPMC482
                                    myMinimumNumberOfBatteryModules = 4
                                    myRecommendedNumberOfBatteryModules = 8
                            End Select
                        End If
                    Case Is = 2
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 3
                                myRecommendedNumberOfBatteryModules = 3
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 4
                                myRecommendedNumberOfBatteryModules = 5
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 6
                                myRecommendedNumberOfBatteryModules = 7
                        End Select

                        ' For two phases, off-grid also raises the minimum by one for SPMC481 and
                        ' SPMC482. For example, SPMC482 goes from 6/7 to 7/15.
                        If IsOffGridSystem Then
                            Select Case myInverterModel
                                Case Is = SPMC480
                                    myMinimumNumberOfBatteryModules = 3
                                    myRecommendedNumberOfBatteryModules = 7
                                Case Is = SPMC481
                                    myMinimumNumberOfBatteryModules = 5
                                    myRecommendedNumberOfBatteryModules = 10
                                Case Is = SPMC482
                                    myMinimumNumberOfBatteryModules = 7
                                    myRecommendedNumberOfBatteryModules = 15
                            End Select
                        End If
                    Case Is = 3
                        Select Case myInverterModel
                            Case Is = SPMC480
                                myMinimumNumberOfBatteryModules = 5
                                myRecommendedNumberOfBatteryModules = 5
                            Case Is = SPMC481
                                myMinimumNumberOfBatteryModules = 7
                                myRecommendedNumberOfBatteryModules = 7
                            Case Is = SPMC482
                                myMinimumNumberOfBatteryModules = 10
                                myRecommendedNumberOfBatteryModules = 10
                        End Select

                        ' For three phases, off-grid keeps the minimum and roughly doubles the
                        ' recommended count. For example, SPMC482 goes from 10/10 to 10/22.
                        If IsOffGridSystem Then
                            Select Case myInverterModel
                                Case Is = SPMC480
                                    myMinimumNumberOfBatteryModules = 5
                                    myRecommendedNumberOfBatteryModules = 10
                                Case Is = SPMC481
                                    myMinimumNumberOfBatteryModules = 7
                                    myRecommendedNumberOfBatteryModules = 15
                                Case Is = SPMC482
                                    myMinimumNumberOfBatteryModules = 10
                                    myRecommendedNumberOfBatteryModules = 22
                            End Select
                        End If
                End Select
        End Select

        'Now verify other parameters
        Select Case cbMyGridModel.Text
            ' With the placeholder selection, both labels are cleared and hidden, and the function
            ' returns at once. This skips per-phase scaling and every warning check.
            Case Is = ComboSelectText
                lblMinBatteryWarningBatt.Text = ""
                lblMinBatteryWarningApplication.Text = ""
                lblMinBatteryWarningBatt.Visible = False
                lblMinBatteryWarningApplication.Visible = False
                Return myMinimumNumberOfBatteryModules
            ' This group is not scaled per phase because its figure already counted every
            ' inverter. Recommended, still 1 from initialisation, is lifted to the minimum, so a
            ' minimum of 6 also becomes the recommended count.
            Case Is = Cegasa_PRO_S_180, Cegasa_PRO_S_280, SELECTCELL280S, SELECTCELL280E
                If myRecommendedNumberOfBatteryModules < myMinimumNumberOfBatteryModules Then
                    myRecommendedNumberOfBatteryModules = myMinimumNumberOfBatteryModules
                End If
            Case Else
                ' Every other model, including any battery model with no case above, has both
                ' counts multiplied by the inverters per phase. For example, BLVS040 with SPMC481
                ' on 2 phases grid-tied gives 2/4, which becomes 4/8 with 2 inverters per phase.
                myMinimumNumberOfBatteryModules = myMinimumNumberOfBatteryModules * NumberOfInvertersPerPhase 'If parralel inverters are not in a phase
                myRecommendedNumberOfBatteryModules = myRecommendedNumberOfBatteryModules * NumberOfInvertersPerPhase
                ' Covers branches that set only the minimum. For example, Cegasa48_PRO_P_280 with
                ' 1 inverter per phase has minimum 2 and recommended 1, so recommended becomes 2.
                If myRecommendedNumberOfBatteryModules < myMinimumNumberOfBatteryModules Then
                    myRecommendedNumberOfBatteryModules = myMinimumNumberOfBatteryModules
                End If
        End Select

        myWarningMessage = ""
        ' Warnings are produced only for lithium modules. Otherwise the message stays empty and
        ' both labels end up hidden, though the minimum is still returned.
        If SelectedBatteryIsLithiumModule Then
            ' With a group size of 1, every whole number Mod 1 is 0, so this can only fire for the
            ' group-of-3 batteries. For example, 7 modules gives 7 Mod 3 = 1 and the multiples
            ' warning.
            If (myTotalNumberOfBatteryModules Mod myOneBatteryInThe3phCascadeGrid > 0) Then 'Ensure the battery module number is a multiple of the other
                myWarningMessage = "Battery must be in multiples of " & myOneBatteryInThe3phCascadeGrid & "."
                lblMinBatteryWarningBatt.ForeColor = COLOUR_BAD
                lblMinBatteryWarningApplication.ForeColor = COLOUR_BAD
            Else
                ' The checks form an ElseIf chain where the first match wins: minimum beyond
                ' MaxBatteryModules, recommended beyond it, count below minimum, count below
                ' recommended, the PCC note, then the power check. Reordering them changes which
                ' single message the user sees.
                If (myMinimumNumberOfBatteryModules > MaxBatteryModules) Then 'If the total battery capacity is exceeded
                    myWarningMessage = "Battery is too small for this configuration."
                    lblMinBatteryWarningBatt.ForeColor = COLOUR_BAD
                    lblMinBatteryWarningApplication.ForeColor = COLOUR_BAD
                ElseIf (myRecommendedNumberOfBatteryModules > MaxBatteryModules) Then 'If the total battery capacity is exceeded
                    myWarningMessage = "Recommended " & myRecommendedNumberOfBatteryModules & " modules exceeds maximum."
                    lblMinBatteryWarningBatt.ForeColor = COLOUR_WARN
                    lblMinBatteryWarningApplication.ForeColor = COLOUR_WARN
                ElseIf myTotalNumberOfBatteryModules < myMinimumNumberOfBatteryModules Then 'If the battery modules connected is too small
                    myWarningMessage = "At least " & myMinimumNumberOfBatteryModules & " battery modules are required."
                    lblMinBatteryWarningBatt.ForeColor = COLOUR_BAD
                    lblMinBatteryWarningApplication.ForeColor = COLOUR_BAD
                ElseIf myTotalNumberOfBatteryModules < myRecommendedNumberOfBatteryModules Then 'If the battery modules connected is too small
                    myWarningMessage = "At least " & myRecommendedNumberOfBatteryModules & " battery modules are recommended."
                    lblMinBatteryWarningBatt.ForeColor = COLOUR_WARN
                    lblMinBatteryWarningApplication.ForeColor = COLOUR_WARN
                ElseIf (myTotalNumberOfBatteryModules = 2 And (cbMyGridModel.Text = Cegasa48_PRO_P_280 Or cbMyGridModel.Text = SELECTCELL280P)) _
                    Or (myTotalNumberOfBatteryModules = 6 And (cbMyGridModel.Text = Cegasa_PRO_S_180 Or cbMyGridModel.Text = Cegasa_PRO_S_280 Or cbMyGridModel.Text = SELECTCELL280S Or cbMyGridModel.Text = SELECTCELL280E)) Then
                    ' This is reached only when all earlier checks passed and the count is exactly
                    ' 2 for the P group or exactly 6 for the S/E group. Those values equal each
                    ' group's lowest possible minimum: 2, and the floor of 6.
                    myWarningMessage = "Important: PCC must be configured for 300A."
                    lblMinBatteryWarningBatt.ForeColor = COLOUR_WARN
                    lblMinBatteryWarningApplication.ForeColor = COLOUR_WARN
                Else
                    'The minimum number for the inverter is acceptable, but is the minimum quality?
                    'Here, given the battery specs and the number of modules, what is the maximum output current
                    Dim myPowerRatingOfInverter As Single
                    Dim myPowerRatingOfBatteryInkW As Single
                    ' Only the sixth argument is used. The local passed there is read back as the
                    ' per-module power rating, so this call must fill it.
                    GetBatterySpecs(Nothing, Nothing, Nothing, Nothing, Nothing, myPowerRatingOfBatteryInkW, Nothing)
                    ' Multiplies by the raw control value converted to Single, not by the Integer
                    ' copy taken at the start.
                    myPowerRatingOfBatteryInkW = myPowerRatingOfBatteryInkW * CSng(nudBatteryCount.Value)
                    ' Total inverter power is the 25-degree rating of the selected model times the
                    ' inverters per phase times the phase count.
                    myPowerRatingOfInverter = GetInverters25DegPowerRatingInkW(cbInverterModels.Text) * NumberOfInvertersPerPhase * myNumberOfPhases
                    ' Example: 2.4 kW per module times 3 modules is 7.2 kW, against one 5 kW
                    ' inverter on one phase. The threshold is 7.5, so the message is set; since
                    ' 7.2 is above 5, it is shown in blue. At 1.5 times the inverter power or
                    ' more, no message is set.
                    If myPowerRatingOfBatteryInkW < 1.5 * myPowerRatingOfInverter Then 'If the battery modules connected is too small
                        myWarningMessage = "Output power of battery is limited to " & myPowerRatingOfBatteryInkW.ToString & " kW"
                        ' At or below the inverter's own power the warning colour is used. Between
                        ' 1 and 1.5 times the inverter power, blue is used.
                        If myPowerRatingOfBatteryInkW <= 1 * myPowerRatingOfInverter Then
                            lblMinBatteryWarningBatt.ForeColor = COLOUR_WARN
                            lblMinBatteryWarningApplication.ForeColor = COLOUR_WARN
                        Else
                            lblMinBatteryWarningBatt.ForeColor = COLOUR_BLUE
                            lblMinBatteryWarningApplication.ForeColor = COLOUR_BLUE
                        End If
                    End If
                End If
            End If
        End If
        ' Colours are assigned only when a message is chosen. With an empty message the labels
        ' keep their previous colour but are hidden.
        lblMinBatteryWarningBatt.Text = myWarningMessage
        lblMinBatteryWarningBatt.Visible = (myWarningMessage <> "")
        lblMinBatteryWarningApplication.Text = myWarningMessage
        ' The battery label shows whenever there is a message. The application label additionally
        ' requires an off-grid system.
        lblMinBatteryWarningApplication.Visible = (myWarningMessage <> "") And IsOffGridSystem
        ' Returns the scaled minimum, not the recommended count. Callers receive no other figure
        ' from this function.
        GetMinimumBatteryModules = myMinimumNumberOfBatteryModules



    End Function

#End Region

End Class
