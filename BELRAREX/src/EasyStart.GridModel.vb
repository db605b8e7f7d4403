' Responds to changes in the battery radio button, the battery model combo box or the battery
' count spinner by classifying the chosen model and pushing matching defaults into the form. One
' handler makes four passes in order. It classifies the model text into a kit with lithium and BMS
' flags, sets fixed capacities for the lead-acid models, then sets module count limits and the
' charge and state-of-charge defaults, and finally decides whether the mismatch label is shown.
' Later passes read the fields set by the first, so the passes cannot be reordered, and all
' results live in form fields such as SelectedBatteryKit and MaxBatteryModules.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

#Region "Windows Event Handlers"


    ''' <summary>
    ''' Runs for four events, including nudBatteryCount.ValueChanged, so any change this handler
    ''' makes to nudBatteryCount.Value raises the event again and re-enters it. NumericUpDown only
    ''' raises ValueChanged on a real change, so the nested run sets the same values and stops
    ''' there.
    ''' </summary>
    Private Sub cbMyGridModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles rbMyGrid.CheckedChanged, cbMyGridModel.SelectedIndexChanged, nudBatteryCount.Click, nudBatteryCount.ValueChanged
        ' After GetBatterySpecs this holds a per-module figure. It is multiplied by the module
        ' count and written into nudBattCapacity, so despite its name it ends up as a capacity.
        Dim MidpointVoltageByDefault As Single
        Dim ChargePercent As Single
        Dim MyBatteryAH As Integer
        ' Starts True. Only the lead-acid inverter check below can clear it, so lithium kits and a
        ' cleared radio button never show the mismatch label.
        Dim ValidBatteryString As Boolean = True

        ' Resets the combo colour on every run. Nothing in this handler sets another colour, so
        ' any highlight set elsewhere is cleared as soon as the selection changes.
        cbMyGridModel.ForeColor = COLOUR_NORMAL

        If rbMyGrid.Checked Then
            ' The first pass maps the exact combo text onto a kit and two flags, which later
            ' passes read. A text that matches no lithium model, including the placeholder, falls
            ' to Case Else.
            Select Case cbMyGridModel.Text

                Case RESU3, RESU6, RESU10, RESU12, RESU3_3, RESU6_6, RESU10_10, RESU12_12, RESU6_3, RESU10_3, RESU10_6, RESU13, RESU13_13
                    SelectedBatteryKit = BatteryKit.LG_RESU
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    ' Midpoint monitoring is turned off for every named lithium kit; only the Case
                    ' Else kit turns it on.
                    SelectedBatteryKitIsManagedWithBMS = True

                Case M4863P3S4, M4863P3S5, M48126P3S7
                    SelectedBatteryKit = BatteryKit.LG_Rackmount
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case BBOX025, BBOX035, BBOX050, BBOX075, BBOX100, BBOX125, BBOX138, BBOX165, BLVL154, BLVS040, BLVFLEX5
                    SelectedBatteryKit = BatteryKit.BYD
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case SONNEN_6, SONNEN_9
                    SelectedBatteryKit = BatteryKit.Sonnenschein
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case ZBM2
                    SelectedBatteryKit = BatteryKit.ZCell
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case Pylon_US2000, Pylon_US3000, Pylon_US3000C, Pylon_US5000B
                    SelectedBatteryKit = BatteryKit.Pylontech
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case GenZ_040, GenZ_060
                    SelectedBatteryKit = BatteryKit.GenZ
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    ' This group and the next are the only lithium kits here flagged as not
                    ' managed by a BMS.
                    SelectedBatteryKitIsManagedWithBMS = False

                Case PowerPlus_2433P, PowerPlus_4833P, PowerPlus_4838P, PowerPlus_4840P, PowerPlus_12033P
                    SelectedBatteryKit = BatteryKit.PowerPlus
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = False

                Case Cegasa48_PRO_P_280, SELECTCELL280P
                    SelectedBatteryKit = BatteryKit.Cegasa48
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case Cegasa_PRO_S_180, Cegasa_PRO_S_280, SELECTCELL280S, SELECTCELL280E
                    SelectedBatteryKit = BatteryKit.Cegasa144
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case Murata_IJ1101M
                    SelectedBatteryKit = BatteryKit.Murata
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case ZycSimpo5000
                    SelectedBatteryKit = BatteryKit.Zyc
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case Dyness_PBP200
                    SelectedBatteryKit = BatteryKit.Dyness
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case Discover5120
                    SelectedBatteryKit = BatteryKit.Discover
                    ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
                    SelectedBatteryIsLithiumModule = True
                    SelectedBatteryKitIsManagedWithBMS = True

                Case Else
                    ' Default to myGrid
                    SelectedBatteryKit = BatteryKit.myGrid
                    ' Case Else is the only branch that checks the midpoint box, so picking any
                    ' lead-acid model re-enables it even if the user cleared it.
                    ckBatteryUseMidpoint.CheckState = CheckState.Checked
                    SelectedBatteryIsLithiumModule = False
                    SelectedBatteryKitIsManagedWithBMS = False
            End Select
        Else
            ' There is no selected battery 
            SelectedBatteryKit = BatteryKit.None
            SelectedBatteryIsLithiumModule = False
            SelectedBatteryKitIsManagedWithBMS = False
        End If

        If rbMyGrid.Checked Then
            ' The second pass gives each lead-acid model a fixed capacity. There is no Case Else,
            ' so lithium kits and the placeholder leave nudBattCapacity untouched here; the
            ' lithium branch further down sets it instead.
            Select Case cbMyGridModel.Text

                Case MG0240A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG0240B
                    SafelySetNudValue(nudBattCapacity, 520)
                Case MG0241A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG0241B
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG0481A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG0481B
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG0482A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG0482B
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1200A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1200B
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1200C
                    SafelySetNudValue(nudBattCapacity, 1120)
                Case MG1201A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1201B
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1202A
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1202B
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG1202C
                    SafelySetNudValue(nudBattCapacity, 1040)
                Case MG0240A1
                    SafelySetNudValue(nudBattCapacity, 220)
                Case MG0240B1
                    SafelySetNudValue(nudBattCapacity, 480)
                Case MG0241A1
                    SafelySetNudValue(nudBattCapacity, 220)
                Case MG0241B1
                    SafelySetNudValue(nudBattCapacity, 480)
                Case MG0481A1
                    SafelySetNudValue(nudBattCapacity, 220)
                Case MG0481B1
                    SafelySetNudValue(nudBattCapacity, 480)
                Case MG0482A1
                    SafelySetNudValue(nudBattCapacity, 220)
                Case MG0482B1
                    SafelySetNudValue(nudBattCapacity, 480)
                Case MG1201A1
                    SafelySetNudValue(nudBattCapacity, 220)
                Case MG1201B1
                    SafelySetNudValue(nudBattCapacity, 480)
                Case MG008024S6
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG016024S6
                    SafelySetNudValue(nudBattCapacity, 520)
                Case MG016048S6
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG032048S6
                    SafelySetNudValue(nudBattCapacity, 520)
                Case MG040120S6
                    SafelySetNudValue(nudBattCapacity, 260)
                Case MG080120S6
                    SafelySetNudValue(nudBattCapacity, 520)
            End Select
        End If

        If rbMyGrid.Checked Then
            ' The third pass sets how many modules may be chained for each kit and shows the
            ' quantity spinner only for multi-module kits.
            Select Case cbMyGridModel.Text

                Case M4863P3S4, M4863P3S5, M48126P3S7
                    MaxBatteryModules = 10
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case ZBM2
                    MaxBatteryModules = 10
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case BBOX025, BBOX138, BBOX165
                    MaxBatteryModules = 32
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case BBOX035
                    MaxBatteryModules = 12
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case BLVL154, BLVS040, BLVFLEX5
                    MaxBatteryModules = 64
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case SONNEN_6, SONNEN_9
                    MaxBatteryModules = 12
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Pylon_US2000, Pylon_US3000
                    ' The two groups from this family use different limit constants, so keep each
                    ' model in the right case when adding new ones.
                    MaxBatteryModules = PylonUS_MaxDevices
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Pylon_US3000C, Pylon_US5000B
                    MaxBatteryModules = PylonUSC_MaxDevices
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case GenZ_040, GenZ_060
                    MaxBatteryModules = GenZ_MaxDevices
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case PowerPlus_4833P, PowerPlus_4838P, PowerPlus_4840P, PowerPlus_2433P, PowerPlus_12033P
                    MaxBatteryModules = PowerPlus_MaxDevices
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Cegasa48_PRO_P_280, Cegasa_PRO_S_180, Cegasa_PRO_S_280, SELECTCELL280P, SELECTCELL280S, SELECTCELL280E
                    MaxBatteryModules = Cegasa_MaxDevices
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Murata_IJ1101M
                    MaxBatteryModules = 32
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case ZycSimpo5000
                    MaxBatteryModules = 64
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Dyness_PBP200
                    MaxBatteryModules = 5
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Discover5120
                    MaxBatteryModules = Discover_MaxDevices
                    lblBatteryQty.Visible = True
                    nudBatteryCount.Visible = True

                Case Else
                    MaxBatteryModules = 1
                    ' Minimum is lowered before Value is set, because NumericUpDown rejects a
                    ' Value below its Minimum with an ArgumentOutOfRangeException.
                    nudBatteryCount.Minimum = 1
                    nudBatteryCount.Value = 1
                    lblBatteryQty.Visible = False
                    nudBatteryCount.Visible = False

            End Select

            ' Now adapt the UI to the selected battery kit
            MinBatteryModules = GetMinimumBatteryModules()
            ' Math.Min keeps the spinner minimum at or below the kit maximum. For example, a
            ' computed minimum of 2 with a maximum of 1 gives a minimum of 1.
            SafelySetNudMinimum(nudBatteryCount, Math.Min(MinBatteryModules, MaxBatteryModules))

            If SelectedBatteryIsLithiumModule Then
                'This is a Lithium battery

                If rbMyGrid.Checked Then
                    rbLithium.Checked = True

                    ' Only the second and fourth arguments are read afterwards: the per-module
                    ' figure and the default charge percentage. The other arguments are passed as
                    ' zero.
                    GetBatterySpecs(0, MidpointVoltageByDefault, 0, ChargePercent, 0, 0, 0)

                    ' The \ operator turns both operands into whole numbers and divides without a
                    ' remainder. For example, a per-module value of 100 against a MaximumBatteryAH
                    ' of 2050 gives 20, so the spinner maximum becomes the lower of 20 and
                    ' MaxBatteryModules.
                    MyBatteryAH = MaximumBatteryAH \ MidpointVoltageByDefault
                    SafelySetNudMaximum(nudBatteryCount, Math.Min(MaxBatteryModules, MyBatteryAH))

                    ' Total capacity is the per-module figure times the current count. For
                    ' example, 3 modules at 100 give 300, which goes to nudBattCapacity.
                    MidpointVoltageByDefault *= CType(nudBatteryCount.Value, Single)

                    SafelySetNudValue(nudBattCapacity, MidpointVoltageByDefault)
                    FitNumericUpDown(nudChargePercent, ChargePercent)

                    ' Set Support and Shutdown SoCs for lithium batteries
                    Select Case SelectedBatteryKit
                        ' Each branch raises the minimums first and then sets values at or above
                        ' them, so the value assignments stay inside the new range.
                        Case BatteryKit.PowerPlus
                            SafelySetNudMinimum(nudSupportSoC, 25)
                            SafelySetNudMinimum(nudShutdownSoC, 15)
                            nudSupportSoC.Value = 30
                            nudShutdownSoC.Value = 20
                        Case BatteryKit.Cegasa144, BatteryKit.Cegasa48, BatteryKit.Zyc, BatteryKit.Dyness
                            SafelySetNudMinimum(nudSupportSoC, 30)
                            SafelySetNudMinimum(nudShutdownSoC, 20)
                            nudSupportSoC.Value = 30
                            nudShutdownSoC.Value = 20
                        Case BatteryKit.ZCell
                            SafelySetNudMinimum(nudSupportSoC, 5)
                            SafelySetNudMinimum(nudShutdownSoC, 2)
                            nudSupportSoC.Value = 5
                            nudShutdownSoC.Value = 2
                        Case Else
                            SafelySetNudMinimum(nudSupportSoC, 20)
                            SafelySetNudMinimum(nudShutdownSoC, 10)
                            nudSupportSoC.Value = 20
                            nudShutdownSoC.Value = 10
                    End Select
                End If
            Else
                'This is a traditional lead acid battery

                If rbMyGrid.Checked Then
                    ' For lead-acid the charge maximum drops to 60 before the value 18 is set, so
                    ' a lithium maximum left over from an earlier selection no longer applies.
                    nudChargePercent.Maximum = 60
                    nudChargePercent.Value = 18

                    ' Lead-acid kits get much higher support and shutdown levels than any lithium
                    ' branch above. The minimums are not changed here, so these values rely on the
                    ' existing ranges allowing them.
                    nudSupportSoC.Value = 60
                    nudShutdownSoC.Value = 30
                    rbSealed.Checked = True
                End If

                ' Show valid inverter and battery string match
                Select Case cbInverterModels.Text

                    ' InStr returns 0 when the substring is absent, so the pair is flagged only
                    ' when the model text contains neither token. For example, a text containing
                    ' "240" passes, and a text with neither "240" nor "024-" clears
                    ' ValidBatteryString.
                    Case SPMC240
                        If InStr(cbMyGridModel.Text, "240") = 0 And InStr(cbMyGridModel.Text, "024-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPMC241
                        If InStr(cbMyGridModel.Text, "241") = 0 And InStr(cbMyGridModel.Text, "024-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPMC480
                        If InStr(cbMyGridModel.Text, "481") = 0 And InStr(cbMyGridModel.Text, "048-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPMC481
                        If InStr(cbMyGridModel.Text, "481") = 0 And InStr(cbMyGridModel.Text, "048-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPMC482
                        If InStr(cbMyGridModel.Text, "482") = 0 And InStr(cbMyGridModel.Text, "048-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPMC1201
                        If InStr(cbMyGridModel.Text, "1201") = 0 And InStr(cbMyGridModel.Text, "120-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPLC1200
                        If InStr(cbMyGridModel.Text, "1200") = 0 And InStr(cbMyGridModel.Text, "120-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case SPLC1202
                        If InStr(cbMyGridModel.Text, "1202") = 0 And InStr(cbMyGridModel.Text, "120-") = 0 Then
                            ValidBatteryString = False
                        End If
                    Case Else
                        ' Any inverter not listed above is treated as a mismatch for every
                        ' lead-acid model.
                        ValidBatteryString = False
                End Select
            End If

        End If

        'Do not penalize the user on battery strings until they select the kit
        If cbMyGridModel.Text = ComboSelectText Then ValidBatteryString = True

        ' The label is inverted from the flag: it is visible only when a concrete lead-acid model
        ' does not fit the selected inverter.
        lblMatch.Visible = Not ValidBatteryString

    End Sub

#End Region

End Class
