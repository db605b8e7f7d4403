Option Explicit On

Imports System.IO.Ports
Imports System.Management
Imports AxAcroPDFLib

Partial Module mDataDisplay

    ''' <summary>
    ''' Shows the summed grid meter power. A nonzero value at index 0 means a network meter is
    ''' present.
    ''' </summary>
    Public Sub subDisplayData_NowNetworkPowerSubTab(ByVal ValueArray() As UInt16, ByVal DisplayControlNameForDebug As Boolean)
        ' The three phase powers are summed in a Decimal. Values parsed from two-place strings
        ' therefore add exactly, and the total prints with two places when each string has two.
        Dim ThisInvertersPowerLevel As Decimal
        With fclsMain.tbNetworkPowerMeter
            ' Debug mode writes the box's own Name and leaves NetworkPowerMeterExists untouched.
            ' That flag keeps whatever the last non-debug, non-hidden call stored.
            If DisplayControlNameForDebug = True Then
                .Text = .Name
            Else
                ' Hidden readings show a dash. ValueArray is not read in this branch or in debug
                ' mode, so a short or Nothing array does no harm in either case.
                If HideReadingForSlaves Then
                    .Text = "-"
                Else
                    ' NetworkPowerMeterExists is module state.
                    ' subDisplayData_Now_Today_Tech_KacoModelsCapacityAndOEM reads it to decide
                    ' whether slot 1 is captioned "Network Power", so the slot 1 captions follow
                    ' the value this routine last stored. Any index 0 value from 1 upward counts
                    ' as present.
                    NetworkPowerMeterExists = (ValueArray(0) > 0)
                    ThisInvertersPowerLevel = 0.0
                    If NetworkPowerMeterExists Then
                        ' The three phase readings sit in the register pairs 2-3, 5-6 and 8-9, so
                        ' ValueArray needs at least ten elements when the meter is present. Each
                        ' string is parsed back with CDec, which throws if it is not numeric. For
                        ' example, 1.25 + -0.50 + 0.75 shows "1.50 kW".
                        ThisInvertersPowerLevel = ThisInvertersPowerLevel + CDec(mDataConvert.fnConvert32bitSignedACPowerValueToString(ValueArray(2), ValueArray(3), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, False, 2))
                        ThisInvertersPowerLevel = ThisInvertersPowerLevel + CDec(mDataConvert.fnConvert32bitSignedACPowerValueToString(ValueArray(5), ValueArray(6), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, False, 2))
                        ThisInvertersPowerLevel = ThisInvertersPowerLevel + CDec(mDataConvert.fnConvert32bitSignedACPowerValueToString(ValueArray(8), ValueArray(9), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, False, 2))
                        .Text = ThisInvertersPowerLevel.ToString & " kW"
                        ' With a meter present, the slot 1 AC power box is overwritten with "Not
                        ' Present". This matches the Kaco display routine, which turns the slot 1
                        ' captions into "Network Power" when the same flag is set.
                        fclsMain.tbNowAcPowerKaco1.Text = "Not Present"
                    Else
                        ' Only the meter box changes here. tbNowAcPowerKaco1 is not written in
                        ' this branch.
                        .Text = "Not Present"
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Model labels are blanked to an empty string here, whereas the display routine uses "Inverter
    ''' Offline" for an empty slot.
    ''' </summary>
    Public Sub ResetKacoModelsToBlank(ByVal DisplayControlNameForDebug As Boolean)
        ' Captions return to the same defaults that
        ' subDisplayData_Now_Today_Tech_KacoModelsCapacityAndOEM starts from, except that model
        ' labels become empty rather than "Inverter Offline". The ten MPPT label pairs are reset
        ' here too, and the Kaco display routine never touches them.
        With fclsMain
            If DisplayControlNameForDebug = False Then
                ' The OEM text field is reset only in this branch. Debug mode leaves it as it was.
                lblNowAcPowerKaco1_OEM_text = "#1"
                ' Of the three stored caption fields, only lblNowAcPowerKaco1_OEM_text is reset.
                ' lblTodayAcEnergyKaco1_OEM_text and gbkaco_1_OEM_Text keep the values last stored
                ' by the display routine.
                .lblNowAcPowerKaco1.Text = "#1"
                .lblNowAcPowerKaco2.Text = "#2"
                .lblNowAcPowerKaco3.Text = "#3"
                .lblNowAcPowerKaco4.Text = "#4"
                .lblNowAcPowerKaco5.Text = "#5"
                .lblTodayAcEnergyKaco1.Text = "Energy #1"
                .lblTodayAcEnergyKaco2.Text = "Energy #2"
                .lblTodayAcEnergyKaco3.Text = "Energy #3"
                .lblTodayAcEnergyKaco4.Text = "Energy #4"
                .lblTodayAcEnergyKaco5.Text = "Energy #5"
                ' The display routine only records the slot 1 group box caption in a field. This
                ' branch writes all five group box captions directly to the controls.
                .gbKaco_1.Text = "AC Coupled Solar #1"
                .gbKaco_2.Text = "AC Coupled Solar #2"
                .gbKaco_3.Text = "AC Coupled Solar #3"
                .gbKaco_4.Text = "AC Coupled Solar #4"
                .gbKaco_5.Text = "AC Coupled Solar #5"
                .lblTechDataKacoModel1.Text = ""
                .lblTechDataKacoModel2.Text = ""
                .lblTechDataKacoModel3.Text = ""
                .lblTechDataKacoModel4.Text = ""
                .lblTechDataKacoModel5.Text = ""
                ' MPPT power labels run to ten slots, against five AC-coupled slots above, and use
                ' the same "#n" pattern.
                .lblNowMpptPower1.Text = "#1"
                .lblNowMpptPower2.Text = "#2"
                .lblNowMpptPower3.Text = "#3"
                .lblNowMpptPower4.Text = "#4"
                .lblNowMpptPower5.Text = "#5"
                .lblNowMpptPower6.Text = "#6"
                .lblNowMpptPower7.Text = "#7"
                .lblNowMpptPower8.Text = "#8"
                .lblNowMpptPower9.Text = "#9"
                .lblNowMpptPower10.Text = "#10"
                ' MPPT model labels are emptied here but get no debug-name counterpart in the
                ' other branch. After a debug call they still show their previous text.
                .lblTechMpptModel1.Text = ""
                .lblTechMpptModel2.Text = ""
                .lblTechMpptModel3.Text = ""
                .lblTechMpptModel4.Text = ""
                .lblTechMpptModel5.Text = ""
                .lblTechMpptModel6.Text = ""
                .lblTechMpptModel7.Text = ""
                .lblTechMpptModel8.Text = ""
                .lblTechMpptModel9.Text = ""
                .lblTechMpptModel10.Text = ""
            ElseIf DisplayControlNameForDebug = True Then
                .lblNowAcPowerKaco1.Text = .lblNowAcPowerKaco1.Name
                .lblNowAcPowerKaco2.Text = .lblNowAcPowerKaco2.Name
                .lblNowAcPowerKaco3.Text = .lblNowAcPowerKaco3.Name
                .lblNowAcPowerKaco4.Text = .lblNowAcPowerKaco4.Name
                .lblNowAcPowerKaco5.Text = .lblNowAcPowerKaco5.Name
                .lblTodayAcEnergyKaco1.Text = .lblTodayAcEnergyKaco1.Name
                .lblTodayAcEnergyKaco2.Text = .lblTodayAcEnergyKaco2.Name
                .lblTodayAcEnergyKaco3.Text = .lblTodayAcEnergyKaco3.Name
                .lblTodayAcEnergyKaco4.Text = .lblTodayAcEnergyKaco4.Name
                .lblTodayAcEnergyKaco5.Text = .lblTodayAcEnergyKaco5.Name
                .gbKaco_1.Text = .gbKaco_1.Name
                .gbKaco_2.Text = .gbKaco_2.Name
                .gbKaco_3.Text = .gbKaco_3.Name
                .gbKaco_4.Text = .gbKaco_4.Name
                .gbKaco_5.Text = .gbKaco_5.Name
                .lblTechDataKacoModel1.Text = .lblTechDataKacoModel1.Name
                .lblTechDataKacoModel2.Text = .lblTechDataKacoModel2.Name
                .lblTechDataKacoModel3.Text = .lblTechDataKacoModel3.Name
                .lblTechDataKacoModel4.Text = .lblTechDataKacoModel4.Name
                .lblTechDataKacoModel5.Text = .lblTechDataKacoModel5.Name
                .lblNowMpptPower1.Text = .lblNowMpptPower1.Name
                .lblNowMpptPower2.Text = .lblNowMpptPower2.Name
                .lblNowMpptPower3.Text = .lblNowMpptPower3.Name
                .lblNowMpptPower4.Text = .lblNowMpptPower4.Name
                .lblNowMpptPower5.Text = .lblNowMpptPower5.Name
                .lblNowMpptPower6.Text = .lblNowMpptPower6.Name
                .lblNowMpptPower7.Text = .lblNowMpptPower7.Name
                .lblNowMpptPower8.Text = .lblNowMpptPower8.Name
                .lblNowMpptPower9.Text = .lblNowMpptPower9.Name
                .lblNowMpptPower10.Text = .lblNowMpptPower10.Name
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only InverterBmsIsAttached is consulted. Disabling the group box also disables every control
    ''' inside it, as WinForms containers do.
    ''' </summary>
    Public Sub ResetInitialSoCGroupBoxByBmsState()
        ' Only StateTrue disables the reset box. StateFalse and any other state leave it enabled.
        Select Case InverterBmsIsAttached
            Case TriBool.StateTrue
                fclsMain.gbResetSoC.Enabled = False
            Case Else
                fclsMain.gbResetSoC.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Only the tooltip text on lblServiceRequiredStatusBar is set here. The label's own text and
    ''' visibility are not changed by this routine.
    ''' </summary>
    Friend Sub subDisplayData_NowSeoStatus(ByVal SEO_State As UInt16)
        With fclsMain
            ' The checks are in priority order. An uncommissioned unit on memory map 16 or later
            ' wins over an active override, which wins over a firmware mismatch. Otherwise a
            ' generic message is shown.
            If ActualSP_PROIsCommissioned = enCommissionedState.StateFalse And _
               InverterMemoryMapVersionNumber >= 16 Then
                ' VB's And does not short-circuit, so both module values are evaluated. A
                ' commissioned unit, or any unit on memory map 15 or lower, falls through to the
                ' override check. For example, map 15 with StateFalse still reaches SeoIsActive.
                .ToolTip1.SetToolTip(.lblServiceRequiredStatusBar, "The SP PRO has no configuration set.")
            ElseIf SeoIsActive = True Then
                ' The doubled quotes embed literal quote marks, so the tooltip reads Navigate to
                ' the "Now" sub tab. The text is split over lines by vbCrLf.
                .ToolTip1.SetToolTip(.lblServiceRequiredStatusBar, "Shutdown Emergency Override is in effect." & vbCrLf & "Navigate to the ""Now"" sub tab within the ""Data View"" tab " & vbCrLf & "for information on any further service required.")
            ElseIf ActualSP_PROSisSicMismatch = True Then
                ' A nonzero multi-phase structure selects the plural wording.
                If ActualSP_PROMultiPhaseStructure > 0 Then
                    ' For instance, a structure value of 3 gives this plural wording, and a value
                    ' of 0 gives the single-unit wording below.
                    .ToolTip1.SetToolTip(.lblServiceRequiredStatusBar, "One or more SP PROs has a firmware that does not support its current configuration.")
                Else
                    .ToolTip1.SetToolTip(.lblServiceRequiredStatusBar, "The SP PRO has a firmware that does not support the current configuration.")
                End If
            Else
                ' This is reached when none of the three conditions above holds.
                .ToolTip1.SetToolTip(.lblServiceRequiredStatusBar, "Navigate to the ""Now"" sub tab within the ""Data View"" tab " & vbCrLf & "for information on service required.")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Label texts are built in locals first and then written to the controls. As side effects this
    ''' sets ActualKacoModel1 to 5, ActualKacoTotalCapacity and the *_OEM_text fields. Models come
    ''' from indexes 19-23, total capacity from the 24-25 pair, country code from 6, factory flags
    ''' from 7 and 8, and CPU load from 0.
    ''' </summary>
    Public Sub subDisplayData_Now_Today_Tech_KacoModelsCapacityAndOEM(ByVal ValueArray() As UInt16, ByVal DisplayControlNameForDebug As Boolean)
        ' These locals hold the final text for each control. All branching on version and meter
        ' presence therefore happens before any control is written, and each control is written
        ' once near the end.
        Dim lblNowAcPowerKaco1_Text As String
        Dim lblNowAcPowerKaco2_Text As String
        Dim lblNowAcPowerKaco3_Text As String
        Dim lblNowAcPowerKaco4_Text As String
        Dim lblNowAcPowerKaco5_Text As String
        Dim lblTodayAcEnergyKaco1_Text As String
        Dim lblTodayAcEnergyKaco2_Text As String
        Dim lblTodayAcEnergyKaco3_Text As String
        Dim lblTodayAcEnergyKaco4_Text As String
        Dim lblTodayAcEnergyKaco5_Text As String
        Dim gbkaco_1_Text As String
        Dim gbkaco_2_Text As String
        Dim gbkaco_3_Text As String
        Dim gbkaco_4_Text As String
        Dim gbkaco_5_Text As String
        Dim lblTechDataKacoModel1_Text As String
        Dim lblTechDataKacoModel2_Text As String
        Dim lblTechDataKacoModel3_Text As String
        Dim lblTechDataKacoModel4_Text As String
        Dim lblTechDataKacoModel5_Text As String
        Dim InverterIsPresent As Boolean

        With fclsMain
            ' Group box visibility is settled first, with the same debug flag, before any caption
            ' text is prepared.
            .ShowOrHideKacoDataviewGroupBoxes(DisplayControlNameForDebug)

            lblNowAcPowerKaco1_Text = "#1"
            lblNowAcPowerKaco2_Text = "#2"
            lblNowAcPowerKaco3_Text = "#3"
            lblNowAcPowerKaco4_Text = "#4"
            lblNowAcPowerKaco5_Text = "#5"
            gbkaco_1_Text = "AC Coupled Solar #1"
            gbkaco_2_Text = "AC Coupled Solar #2"
            gbkaco_3_Text = "AC Coupled Solar #3"
            gbkaco_4_Text = "AC Coupled Solar #4"
            gbkaco_5_Text = "AC Coupled Solar #5"
            lblTodayAcEnergyKaco1_Text = "Energy #1"
            lblTodayAcEnergyKaco2_Text = "Energy #2"
            lblTodayAcEnergyKaco3_Text = "Energy #3"
            lblTodayAcEnergyKaco4_Text = "Energy #4"
            lblTodayAcEnergyKaco5_Text = "Energy #5"
            ' Each model label stays "Inverter Offline" unless its slot later reads a nonzero
            ' model. On a configuration below version 26, all five keep it.
            lblTechDataKacoModel1_Text = "Inverter Offline"
            lblTechDataKacoModel2_Text = "Inverter Offline"
            lblTechDataKacoModel3_Text = "Inverter Offline"
            lblTechDataKacoModel4_Text = "Inverter Offline"
            lblTechDataKacoModel5_Text = "Inverter Offline"
            ' This is reset on every call, before any model is read.
            mDataConvert.StringInverterDetectedOnManagedAC = enStringInverterSupport.Powador
            ' Below configuration version 26, all labels keep their defaults, and ActualKacoModel1
            ' to 5 keep whatever values they already had.
            If InverterConfigurationSettingsVersionNumber >= 26 Then
                ' With a network meter, slot 1 is relabelled and ActualKacoModel1 is neither
                ' cleared nor read. It keeps its previous value, still counts in the
                ' InverterIsPresent sum below, and lblTechDataKacoModel1_Text stays "Inverter
                ' Offline".
                If NetworkPowerMeterExists Then
                    lblNowAcPowerKaco1_Text = "Network Power"
                    ' gbkaco_1_Text reaches no control in this routine. It is only copied into
                    ' gbkaco_1_OEM_Text further down, and only outside debug mode.
                    gbkaco_1_Text = lblNowAcPowerKaco1_Text
                    lblTodayAcEnergyKaco1_Text = lblNowAcPowerKaco1_Text
                Else

                    ' Clearing the model before the read means a Nothing array leaves the slot at
                    ' zero, which the test below treats as an empty slot.
                    ActualKacoModel1 = 0
                    ' Only the model reads tolerate a Nothing array. The reads of indexes 0, 6, 7,
                    ' 8, 24 and 25 further down require a real array of at least 26 elements.
                    If Not ValueArray Is Nothing Then
                        ActualKacoModel1 = ValueArray(19)
                    End If
                    ' A model value of zero means the slot is empty, and the tech label stays
                    ' "Inverter Offline".
                    If ActualKacoModel1 > 0 Then
                        ' The converter's text serves both as the tech label and, in brackets, on
                        ' the two captions. The model name therefore appears in three places for
                        ' the slot.
                        lblTechDataKacoModel1_Text = mDataConvert.fnConvertKacoModelNumberToString(ActualKacoModel1)
                        ' With a model text M, "#2" becomes "#2 (M)" and "Energy #2" becomes
                        ' "Energy #2 (M)".
                        lblNowAcPowerKaco1_Text = lblNowAcPowerKaco1_Text & " (" & lblTechDataKacoModel1_Text & ")"
                        lblTodayAcEnergyKaco1_Text = lblTodayAcEnergyKaco1_Text & " (" & lblTechDataKacoModel1_Text & ")"
                    End If
                End If

                ' Slots 2 to 5 repeat the slot 1 pattern but are read whether or not a network
                ' meter exists. Slot n comes from index 18 + n, so slot 4 reads index 22.
                ActualKacoModel2 = 0
                If Not ValueArray Is Nothing Then
                    ActualKacoModel2 = ValueArray(20)
                End If
                If ActualKacoModel2 > 0 Then
                    lblTechDataKacoModel2_Text = mDataConvert.fnConvertKacoModelNumberToString(ActualKacoModel2)
                    lblNowAcPowerKaco2_Text = lblNowAcPowerKaco2_Text & " (" & lblTechDataKacoModel2_Text & ")"
                    lblTodayAcEnergyKaco2_Text = lblTodayAcEnergyKaco2_Text & " (" & lblTechDataKacoModel2_Text & ")"
                End If

                ActualKacoModel3 = 0
                If Not ValueArray Is Nothing Then
                    ActualKacoModel3 = ValueArray(21)
                End If
                If ActualKacoModel3 > 0 Then
                    lblTechDataKacoModel3_Text = mDataConvert.fnConvertKacoModelNumberToString(ActualKacoModel3)
                    lblNowAcPowerKaco3_Text = lblNowAcPowerKaco3_Text & " (" & lblTechDataKacoModel3_Text & ")"
                    lblTodayAcEnergyKaco3_Text = lblTodayAcEnergyKaco3_Text & " (" & lblTechDataKacoModel3_Text & ")"
                End If

                ActualKacoModel4 = 0
                If Not ValueArray Is Nothing Then
                    ActualKacoModel4 = ValueArray(22)
                End If
                If ActualKacoModel4 > 0 Then
                    lblTechDataKacoModel4_Text = mDataConvert.fnConvertKacoModelNumberToString(ActualKacoModel4)
                    lblNowAcPowerKaco4_Text = lblNowAcPowerKaco4_Text & " (" & lblTechDataKacoModel4_Text & ")"
                    lblTodayAcEnergyKaco4_Text = lblTodayAcEnergyKaco4_Text & " (" & lblTechDataKacoModel4_Text & ")"
                End If

                ActualKacoModel5 = 0
                If Not ValueArray Is Nothing Then
                    ActualKacoModel5 = ValueArray(23)
                End If
                If ActualKacoModel5 > 0 Then
                    lblTechDataKacoModel5_Text = mDataConvert.fnConvertKacoModelNumberToString(ActualKacoModel5)
                    lblNowAcPowerKaco5_Text = lblNowAcPowerKaco5_Text & " (" & lblTechDataKacoModel5_Text & ")"
                    lblTodayAcEnergyKaco5_Text = lblTodayAcEnergyKaco5_Text & " (" & lblTechDataKacoModel5_Text & ")"
                End If
            End If

            ' Each Now power label takes the first matching case: the debug name, then a dash for
            ' hidden readings, then the prepared caption.
            With .lblNowAcPowerKaco1
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                Else
                    ' The module field is updated only when the real text is shown, not in debug
                    ' mode or while readings are hidden.
                    lblNowAcPowerKaco1_OEM_text = lblNowAcPowerKaco1_Text
                    ' After this call, the stored field and the label hold the same slot 1
                    ' caption.
                    .Text = lblNowAcPowerKaco1_OEM_text
                End If
            End With
            With .lblNowAcPowerKaco2
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                Else
                    ' Slots 2 to 5 have no stored copy. Only the label receives the caption.
                    .Text = lblNowAcPowerKaco2_Text
                End If
            End With
            With .lblNowAcPowerKaco3
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                Else
                    .Text = lblNowAcPowerKaco3_Text
                End If
            End With
            With .lblNowAcPowerKaco4
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                Else
                    .Text = lblNowAcPowerKaco4_Text
                End If
            End With
            With .lblNowAcPowerKaco5
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                Else
                    .Text = lblNowAcPowerKaco5_Text
                End If
            End With

            ' Debug and hidden cases are checked first. ValueArray(24) and ValueArray(25) are read
            ' only for configuration version 26 or later with at least one model present.
            With .tbNowKacoTotalCapacity
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                ElseIf InverterConfigurationSettingsVersionNumber >= 26 Then

                    ' Any nonzero model in any of the five slots counts as present.
                    InverterIsPresent = (ActualKacoModel1 + ActualKacoModel2 + ActualKacoModel3 + ActualKacoModel4 + ActualKacoModel5) > 0
                    ' For example, models 0, 0, 7, 0, 0 sum to 7 and count as present. The
                    ' capacity pair is then read even though slots 1, 2, 4 and 5 are empty.
                    If InverterIsPresent Then
                        ' The same register pair is converted twice. The False form must parse
                        ' with CSng to fill ActualKacoTotalCapacity, and the True form is the one
                        ' displayed.
                        ActualKacoTotalCapacity = CSng(mDataConvert.fnConvert32bitUnsignedValueInkWToString(ValueArray(24), ValueArray(25), False, 2))
                        ' The displayed text is converted separately from the numeric value. The
                        ' text box and ActualKacoTotalCapacity come from the same register pair
                        ' but may be formatted differently.
                        .Text = mDataConvert.fnConvert32bitUnsignedValueInkWToString(ValueArray(24), ValueArray(25), True, 2)
                    Else
                        ' With no model in any slot, the capacity is forced to zero whatever the
                        ' 24-25 pair holds, and the box uses the same offline wording as the model
                        ' labels.
                        ActualKacoTotalCapacity = 0
                        .Text = "Inverter Offline"
                    End If

                Else
                    ' Below version 26, the box shows a single space and ActualKacoTotalCapacity
                    ' keeps its previous value.
                    .Text = " "
                End If
            End With

            ' The Today energy labels ignore HideReadingForSlaves, unlike the Now power labels
            ' above.
            With .lblTodayAcEnergyKaco1
                ' Only slot 1 stores its Today caption in lblTodayAcEnergyKaco1_OEM_text, and only
                ' outside debug mode. In debug mode that field keeps its previous value.
                If DisplayControlNameForDebug = False Then
                    lblTodayAcEnergyKaco1_OEM_text = lblTodayAcEnergyKaco1_Text
                    .Text = lblTodayAcEnergyKaco1_OEM_text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTodayAcEnergyKaco2
                If DisplayControlNameForDebug = False Then
                    .Text = lblTodayAcEnergyKaco2_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTodayAcEnergyKaco3
                If DisplayControlNameForDebug = False Then
                    .Text = lblTodayAcEnergyKaco3_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTodayAcEnergyKaco4
                If DisplayControlNameForDebug = False Then
                    .Text = lblTodayAcEnergyKaco4_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTodayAcEnergyKaco5
                If DisplayControlNameForDebug = False Then
                    .Text = lblTodayAcEnergyKaco5_Text
                Else
                    .Text = .Name
                End If
            End With

            With .lblTechDataKacoModel1
                ' Tech model labels also ignore HideReadingForSlaves. A hidden slave still shows
                ' model names or "Inverter Offline".
                If DisplayControlNameForDebug = False Then
                    ' The slot 1 group box caption is stored here, so it is updated only outside
                    ' debug mode.
                    gbkaco_1_OEM_Text = gbkaco_1_Text
                    ' This is still "Inverter Offline" when a network meter occupies slot 1,
                    ' because slot 1's model is not read in that case.
                    .Text = lblTechDataKacoModel1_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTechDataKacoModel2
                If DisplayControlNameForDebug = False Then
                    .Text = lblTechDataKacoModel2_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTechDataKacoModel3
                If DisplayControlNameForDebug = False Then
                    .Text = lblTechDataKacoModel3_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTechDataKacoModel4
                If DisplayControlNameForDebug = False Then
                    .Text = lblTechDataKacoModel4_Text
                Else
                    .Text = .Name
                End If
            End With
            With .lblTechDataKacoModel5
                If DisplayControlNameForDebug = False Then
                    .Text = lblTechDataKacoModel5_Text
                Else
                    .Text = .Name
                End If
            End With

            ' The country code row is the first of three rows gated on memory map version 16
            ' rather than on the configuration version 26 used above.
            With .tbCountryCode
                If DisplayControlNameForDebug = False Then
                    ' The country code and factory setting rows exist only from memory map version
                    ' 16. Below that they are blanked and hidden.
                    If InverterMemoryMapVersionNumber >= 16 Then
                        fclsMain.lblCountryCode.Visible = True
                        .Visible = True
                        ' Index 6 is read only here, in non-debug calls on map 16 or later. Older
                        ' maps never touch it.
                        .Text = mDataConvert.fnConvertCountryCodeValueToString(ValueArray(6))
                    Else
                        ' Both the caption label and the box are hidden, and the box gets a single
                        ' space rather than keeping its old text.
                        fclsMain.lblCountryCode.Visible = False
                        .Text = " "
                        .Visible = False
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With .tbPowerControlModeEnabled
                If DisplayControlNameForDebug = False Then
                    If InverterMemoryMapVersionNumber >= 16 Then
                        ' Index 7 is read under the same map 16 gate, and the converter's text
                        ' decides visibility on the next two lines.
                        .Text = mDataConvert.fnConvertFactorySettingBooleanValueToString(ValueArray(7))
                        ' Visibility depends on the exact converter text "Enabled". Any other
                        ' wording keeps both the box and its label hidden.
                        .Visible = (.Text = "Enabled")
                        ' Label and box share one test in this branch, so they are shown or hidden
                        ' together. In debug mode neither visibility is changed.
                        fclsMain.lblPowerControlModeEnabled.Visible = (.Text = "Enabled")
                    Else
                        .Text = " "
                        .Visible = False
                        fclsMain.lblPowerControlModeEnabled.Visible = False
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With .tbDisableBELRAREXLoginPassword
                If DisplayControlNameForDebug = False Then
                    If InverterMemoryMapVersionNumber >= 16 Then
                        ' Index 8 follows the same pattern as index 7. It is shown only when the
                        ' converter yields exactly "Enabled", and its caption label is tied to the
                        ' same test.
                        .Text = mDataConvert.fnConvertFactorySettingBooleanValueToString(ValueArray(8))
                        .Visible = (.Text = "Enabled")
                        fclsMain.lblDisableBELRAREXLoginPassword.Visible = (.Text = "Enabled")
                    Else
                        ' Below map 16 the box is hidden before its text is blanked, the reverse
                        ' of the order used for the rows above. The end state is the same.
                        .Visible = False
                        .Text = " "
                        fclsMain.lblDisableBELRAREXLoginPassword.Visible = False
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With .tbCpuLoad
                ' In debug mode CPU load shows its Name like every other control. Otherwise the
                ' percent sign is appended here to the converter's text for index 0.
                If DisplayControlNameForDebug = True Then
                    .Text = .Name
                Else
                    ' CPU load is shown regardless of HideReadingForSlaves and of the memory map
                    ' version.
                    .Text = mDataConvert.fnConvertUnitlessDeciNumberValueToString(ValueArray(0), 1) & "%"
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' The target voltage comes from index 0 and the target current from the 32-bit pair at indexes
    ''' 4-5, so ValueArray needs at least six elements.
    ''' </summary>
    Public Sub subDisplayData_Now_Mppt_Target(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)
        ' Voltage and current are handled independently, and each shows its control Name in debug
        ' mode. ValueArray is not read at all in that mode.
        With fclsMain.tbNowMpptTargetVoltage
            If displaycontrolnamefordebug = False Then
                ' Index 0 is a single 16-bit register scaled by DispDataCommonScaleForDcVolts. Its
                ' last argument matches the one passed for the current below.
                .Text = mDataConvert.fnConvertSignedDCVoltageValueToString(ValueArray(0), DispDataCommonScaleForDcVolts, True, 1)
            Else
                .Text = .Name
            End If
        End With
        With fclsMain.tbNowMpptTargetCurrent
            If displaycontrolnamefordebug = False Then
                ' The current spans the two registers at 4 and 5 and uses the DC current scale.
                ' Indexes 1 to 3 are not read by this routine.
                .Text = mDataConvert.fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(4), ValueArray(5), DispDataCommonScaleForDcCurrent, True, 1)
            Else
                .Text = .Name
            End If
        End With
    End Sub


End Module
