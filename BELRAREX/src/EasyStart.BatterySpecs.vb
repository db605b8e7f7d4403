' Returns a fixed table of battery figures for the model chosen in cbMyGridModel, and routes
' clicks and value changes on the battery controls into the class's recalculation routines.
' GetBatterySpecs hands back voltage, capacity, charge power, charge percentage, battery power,
' support power and override power through ByRef parameters, so the caller supplies the variables
' and reads them afterwards. Battery chemistry radio buttons funnel into BatterylessConfigs, while
' the capacity, charge percent and state-of-charge inputs funnel into AdjustChargeCurrent. Two
' label clicks, active only when RAndDModeEnabled is set, fill in the wizard and press Next for
' the developer.
Imports System.Windows.Forms.LinkLabel


Partial Public Class EasyStart
    Inherits Form
#Region "Locals"
    ''' <summary>
    ''' Members take implicit values counted up from None = 0 in declaration order, so CustomCan2kwh
    ''' is 25; inserting or reordering a member shifts every later value, which matters wherever a
    ''' BatteryKit is stored or compared as a number. The Byte backing allows at most 256 members.
    ''' </summary>
    Public Enum BatteryKit As Byte
        None
        myGrid
        LG_RESU
        LG_Rackmount
        BYD
        Sonnenschein
        ZCell
        Pylontech
        GenZ
        PowerPlus
        Cegasa144
        Murata
        Cegasa48
        Ecoult
        Zyc
        Dyness
        Discover
        PylonCan48v
        PylonCan50ahFreedomwon
        TeslaPowerPackV2
        Catl372ahEu
        Catl372ahAu
        PylonCan362
        CustomCan
        CustomCan1kwh
        CustomCan2kwh
    End Enum


#Region "Strings"
    ' myGrid
    ' LG_RESU
    ' LG_Rackmount
    ' ZCell
    ' Pylontech
    ' GenZ
    ' Sonnenschein
    ' BBOX
    ' PowerPlus
    ' Cegasa144
    ' Cegasa 48
    ' Murata
    ' ZYC
    ' Dyness

#End Region
#End Region

#Region "Battery Specs Function "
    ''' <summary>
    ''' Selects the case by exact match of cbMyGridModel.Text against the model constants, and each
    ''' recognised case assigns all seven ByRef arguments. For an unmatched model, including empty
    ''' text, only a message box appears and no argument is written. The caller's variables then
    ''' keep whatever values they held before the call. Every figure is a literal, so changing one
    ''' value for a model never updates the others.
    ''' </summary>
    Public Sub GetBatterySpecs(ByRef Voltage As Decimal, ByRef Capacity As Single, ByRef ChargeKW As Decimal, ByRef ChargePct As Integer, ByRef BattkW As Decimal, ByRef SupportkW As Decimal, ByRef OverrideKW As Decimal)
        Select Case cbMyGridModel.Text
            Case RESU3
                ' The literal is a Double and is converted implicitly to the Decimal parameter;
                ' Capacity below is a Single, and ChargePct takes whole numbers only.
                Voltage = 51.8
                Capacity = 63
                ChargeKW = 3.5
                ChargePct = 100
                BattkW = 3.5
                SupportkW = 3.0
                OverrideKW = 1.0
            ' Within the single-module RESU cases, ChargeKW and BattkW stay equal while ChargePct
            ' falls as Capacity grows. For example, 63 gives 100, 126 gives 80, 189 gives 65, and
            ' 232 or 252 give 50.
            Case RESU6
                Voltage = 51.8
                Capacity = 126
                ChargeKW = 5
                ChargePct = 80
                BattkW = 5
                SupportkW = 4.2
                OverrideKW = 2.0
            Case RESU10
                Voltage = 51.8
                Capacity = 189
                ChargeKW = 6
                ChargePct = 65
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU12
                Voltage = 51.8
                Capacity = 232
                ChargeKW = 6
                ChargePct = 50
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU13
                Voltage = 51.8
                Capacity = 252
                ChargeKW = 6
                ChargePct = 50
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU3_3
                Voltage = 51.8
                Capacity = 126
                ChargeKW = 6
                ChargePct = 100
                BattkW = 6
                SupportkW = 5
                OverrideKW = 2
            ' The paired RESU cases reuse the single-module voltage, and their Capacity is the sum
            ' of the two modules. For example, RESU10_6 is 189 + 126 = 315. RESU6_6, RESU10_3 and
            ' RESU13 all end up at 252 with ChargePct 50.
            Case RESU6_6
                Voltage = 51.8
                Capacity = 252
                ChargeKW = 6
                ChargePct = 50
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU10_10
                Voltage = 51.8
                Capacity = 378
                ChargeKW = 6
                ChargePct = 33
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU12_12
                Voltage = 51.8
                Capacity = 464
                ChargeKW = 6
                ChargePct = 25
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU13_13
                Voltage = 51.8
                Capacity = 504
                ChargeKW = 6
                ChargePct = 25
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU6_3
                Voltage = 51.8
                Capacity = 189
                ChargeKW = 6
                ChargePct = 65
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU10_3
                Voltage = 51.8
                Capacity = 252
                ChargeKW = 6
                ChargePct = 50
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            Case RESU10_6
                Voltage = 51.8
                Capacity = 315
                ChargeKW = 6
                ChargePct = 40
                BattkW = 6
                SupportkW = 5
                OverrideKW = 3.0
            ' These two model constants carry identical figures yet stay separate cases, so
            ' editing one leaves the other unchanged.
            Case M4863P3S4
                Voltage = 51.8
                Capacity = 63
                ChargeKW = 3.3
                ChargePct = 100
                BattkW = 3.3
                SupportkW = 3
                OverrideKW = 1.0
            Case M4863P3S5
                Voltage = 51.8
                Capacity = 63
                ChargeKW = 3.3
                ChargePct = 100
                BattkW = 3.3
                SupportkW = 3
                OverrideKW = 1.0
            Case M48126P3S7
                Voltage = 51.8
                Capacity = 126
                ChargeKW = 3.3
                ChargePct = 55
                BattkW = 3.3
                SupportkW = 3
                OverrideKW = 1.0
            ' In every BBOX, BLVL and BLVS case ChargeKW, BattkW and SupportkW are the same
            ' number, with OverrideKW smaller. For example, BBOX100 uses 7.2 for the first three
            ' and 3.2 for OverrideKW.
            Case BBOX025
                Voltage = 51.2
                Capacity = 50
                ChargeKW = 1.8
                ChargePct = 80
                BattkW = 1.8
                SupportkW = 1.8
                OverrideKW = 0.8
            Case BBOX035
                Voltage = 51.2
                Capacity = 70
                ChargeKW = 3
                ChargePct = 87
                BattkW = 3
                SupportkW = 3
                OverrideKW = 1.3
            Case BBOX050
                Voltage = 51.2
                Capacity = 100
                ChargeKW = 3.6
                ChargePct = 80
                BattkW = 3.6
                SupportkW = 3.6
                OverrideKW = 1.6
            Case BBOX075
                Voltage = 51.2
                Capacity = 150
                ChargeKW = 5.4
                ChargePct = 80
                BattkW = 5.4
                SupportkW = 5.4
                OverrideKW = 2.4
            Case BBOX100
                Voltage = 51.2
                Capacity = 200
                ChargeKW = 7.2
                ChargePct = 80
                BattkW = 7.2
                SupportkW = 7.2
                OverrideKW = 3.2
            Case BBOX125
                Voltage = 51.2
                Capacity = 250
                ChargeKW = 9
                ChargePct = 80
                BattkW = 9
                SupportkW = 9
                OverrideKW = 4
            Case BBOX138
                Voltage = 51.2
                Capacity = 270
                ChargeKW = 11
                ChargePct = 80
                BattkW = 11
                SupportkW = 11
                OverrideKW = 4.4
            Case BBOX165
                Voltage = 51.2
                Capacity = 325
                ChargeKW = 13.2
                ChargePct = 80
                BattkW = 13.2
                SupportkW = 13.2
                OverrideKW = 5.3
            Case BLVL154
                Voltage = 51.2
                Capacity = 300
                ChargeKW = 12.3
                ChargePct = 80
                BattkW = 12.3
                SupportkW = 12.3
                OverrideKW = 4.9
            Case BLVS040
                Voltage = 51.2
                Capacity = 78.2
                ChargeKW = 3.3
                ChargePct = 100
                BattkW = 3.3
                SupportkW = 3.3
                OverrideKW = 1.7
            Case BLVFLEX5
                Voltage = 51.2
                Capacity = 97.7
                ChargeKW = 3.6
                ChargePct = 72
                BattkW = 3.6
                SupportkW = 3.6
                OverrideKW = 1.8
            ' The Sonnen cases are among those where BattkW (8) exceeds ChargeKW (5.5), so code
            ' reading these outputs cannot treat the two as interchangeable.
            Case SONNEN_6
                Voltage = 55.5
                Capacity = 121
                ChargeKW = 5.5
                ChargePct = 80
                BattkW = 8
                SupportkW = 8
                OverrideKW = 1.5
            Case SONNEN_9
                Voltage = 55.5
                Capacity = 156
                ChargeKW = 5.5
                ChargePct = 61
                BattkW = 8
                SupportkW = 8
                OverrideKW = 1.5
            ' ZBM2 pairs a large Capacity of 200 with a low ChargePct of 25 and a charge power of
            ' 2.6.
            Case ZBM2
                Voltage = 51
                Capacity = 200
                ChargeKW = 2.6
                ChargePct = 25
                BattkW = 2.6
                SupportkW = 2.6
                OverrideKW = 1.0
            ' Three Pylon cases take ChargePct from MaxChargePercentLead rather than a literal, so
            ' changing that value moves the charge percentage of US2000, US3000 and US3000C
            ' together.
            Case Pylon_US2000
                Voltage = 48
                Capacity = 50
                ChargeKW = 1.5
                ChargePct = MaxChargePercentLead
                BattkW = 2.5
                SupportkW = 1.5
                OverrideKW = 0.6
            Case Pylon_US3000
                Voltage = 48
                Capacity = 74
                ChargeKW = 2.2
                ChargePct = MaxChargePercentLead
                BattkW = 3.6
                SupportkW = 2.2
                OverrideKW = 0.9
            ' US3000C repeats the US3000 figures exactly as a separate case.
            Case Pylon_US3000C
                Voltage = 48
                Capacity = 74
                ChargeKW = 2.2
                ChargePct = MaxChargePercentLead
                BattkW = 3.6
                SupportkW = 2.2
                OverrideKW = 0.9
            Case Pylon_US5000B
                Voltage = 48
                Capacity = 100
                ChargeKW = 3.8
                ChargePct = 80
                BattkW = 4.8
                SupportkW = 3.8
                OverrideKW = 1.6
            Case GenZ_040
                Voltage = 51.2
                Capacity = 38.4
                ChargeKW = 1
                ChargePct = 50
                BattkW = 2
                SupportkW = 2
                OverrideKW = 0.5
            Case GenZ_060
                Voltage = 51.2
                Capacity = 57.6
                ChargeKW = 1.5
                ChargePct = 50
                BattkW = 3
                SupportkW = 3
                OverrideKW = 0.7
            Case PowerPlus_2433P
                Voltage = 25.6
                Capacity = 128
                ChargeKW = 1.6
                ChargePct = 50
                BattkW = 1.6
                SupportkW = 1.6
                OverrideKW = 0.8
            Case PowerPlus_4833P
                Voltage = 51.2
                Capacity = 64
                ChargeKW = 1.6
                ChargePct = 50
                BattkW = 1.6
                SupportkW = 3.3
                OverrideKW = 0.8
            Case PowerPlus_4838P
                Voltage = 51.2
                Capacity = 74.2
                ChargeKW = 2.2
                ChargePct = 50
                BattkW = 2.2
                SupportkW = 3.2
                OverrideKW = 1.0
            Case PowerPlus_4840P
                Voltage = 51.2
                Capacity = 78
                ChargeKW = 2
                ChargePct = 50
                BattkW = 2
                SupportkW = 4
                OverrideKW = 1.0
            ' This is the only case with a voltage above 100 and a Capacity below 30.
            Case PowerPlus_12033P
                Voltage = 128
                Capacity = 25
                ChargeKW = 1.6
                ChargePct = 50
                BattkW = 1.6
                SupportkW = 3.3
                OverrideKW = 0.8
            Case Cegasa_PRO_S_180
                Voltage = 144
                Capacity = 60
                ChargeKW = 8.3
                ChargePct = 100
                BattkW = 8.3
                SupportkW = 8.3
                OverrideKW = 4.1
            ' One case serves three model constants, so all three receive identical figures. A new
            ' model with the same figures can be added to this list instead of getting its own
            ' case.
            Case Cegasa_PRO_S_280, SELECTCELL280S, SELECTCELL280E
                Voltage = 144
                Capacity = 93
                ChargeKW = 8.4
                ChargePct = 63
                BattkW = 8.4
                SupportkW = 8.4
                OverrideKW = 4.2
            Case Murata_IJ1101M
                Voltage = 51.2
                Capacity = 39.5
                ChargeKW = 2
                ChargePct = 100
                BattkW = 2
                SupportkW = 2.5
                OverrideKW = 1.2
            ' As with the 144 V Cegasa case above, two model constants share the same figures
            ' here, including the 8.4 charge power.
            Case Cegasa48_PRO_P_280, SELECTCELL280P
                Voltage = 48
                Capacity = 280
                ChargeKW = 8.4
                ChargePct = 63
                BattkW = 8.4
                SupportkW = 8.4
                OverrideKW = 4.2
            Case ZycSimpo5000
                Voltage = 51.2
                Capacity = 100 'Estimate
                ChargeKW = 5.12
                ChargePct = 100
                BattkW = 10.24
                SupportkW = 5.12
                OverrideKW = 2.56
            ' Dyness and the Zyc case above share the same power figures, with BattkW twice
            ' ChargeKW (10.24 against 5.12), but differ in Capacity and ChargePct.
            Case Dyness_PBP200
                Voltage = 51.2
                Capacity = 200
                ChargeKW = 5.12
                ChargePct = 50
                BattkW = 10.24
                SupportkW = 5.12
                OverrideKW = 2.56
            ' Discover keeps BattkW at double ChargeKW (6.66 against 3.33), while OverrideKW
            ' matches the Dyness figure of 2.56.
            Case Discover5120
                Voltage = 51.2
                Capacity = 100
                ChargeKW = 3.33
                ChargePct = 65
                BattkW = 6.66
                SupportkW = 3.33
                OverrideKW = 2.56
            ' Any model string not listed above lands here, including one present in the drop-down
            ' but missing a case. The method still returns normally, so execution in the caller
            ' continues after the message is dismissed.
            Case Else
                MsgBox("Error: The Battery type selected is unknown")
        End Select
    End Sub
#End Region

#Region "Developer Shortcuts"
    ''' <summary>
    ''' Works only in R&amp;D mode and drives the wizard as a user would. Application.DoEvents lets
    ''' pending messages from the control changes be processed before each Next press. The order
    ''' matters because each PerformClick acts on whichever step is showing at that moment. A Next
    ''' button that cannot be selected at that point ignores PerformClick, so the sequence can stop
    ''' short without any error.
    ''' </summary>
    Private Sub Step1_shortcut_Click(sender As Object, e As EventArgs) Handles lblStep1.Click
        If RAndDModeEnabled Then
            tbSiteName.Text = "Nothing"
            rbManualConfig.Checked = True
            cbInverterModels.Text = "SPMC482"
            Application.DoEvents()
            btnNext.PerformClick()
            ' The custom option is chosen after the first Next, once the step holding rbCustom is
            ' reached, and the three later Next presses advance past the following steps.
            rbCustom.PerformClick()
            Application.DoEvents()
            btnNext.PerformClick()
            btnNext.PerformClick()
            btnNext.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Sets up a three-phase layout with three inverters per phase and then runs the Step1
    ''' shortcut. Assigning 3 to the NumericUpDown throws if 3 lies outside its Minimum to Maximum
    ''' range.
    ''' </summary>
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
        If RAndDModeEnabled Then
            rbMultiPhase.Checked = True
            cbMultiPhase.Text = "Three Phase"
            nudInvertersPerPhase.Value = 3
            ' Nothing is passed for sender and e because the shortcut handler reads neither.
            Step1_shortcut_Click(Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "Controls"
#End Region

#Region "Events and Handles"
    ''' <summary>
    ''' Click is handled rather than CheckedChanged, so setting Checked from code does not run
    ''' BatterylessConfigs. A user click or PerformClick does.
    ''' </summary>
    Private Sub rbFlooded_Clicked(sender As Object, e As EventArgs) Handles rbFlooded.Click
        BatterylessConfigs()
    End Sub

    Private Sub rbSealed_Clicked(sender As Object, e As EventArgs) Handles rbSealed.Click
        BatterylessConfigs()
    End Sub

    ''' <summary>
    ''' ValueChanged fires for code-driven changes to Value as well as user edits, so every
    ''' assignment to this control reruns AdjustChargeCurrent. Setting the same value again does not
    ''' raise the event.
    ''' </summary>
    Private Sub nudChargePercent_Changed(sender As Object, e As EventArgs) Handles nudChargePercent.ValueChanged
        AdjustChargeCurrent()
    End Sub

    ''' <summary>
    ''' A new capacity reruns the same charge-current recalculation as the charge percent input.
    ''' </summary>
    Private Sub nudBattCapacity_Changed(sender As Object, e As EventArgs) Handles nudBattCapacity.ValueChanged
        AdjustChargeCurrent()
    End Sub

    ''' <summary>
    ''' A change to the shutdown state of charge feeds the same recalculation path.
    ''' </summary>
    Private Sub nudShutdownSoC_Changed(sender As Object, e As EventArgs) Handles nudShutdownSoC.ValueChanged
        AdjustChargeCurrent()
    End Sub

    ''' <summary>
    ''' The support state of charge is the fourth input routed to AdjustChargeCurrent, so all four
    ''' stay consistent with one another.
    ''' </summary>
    Private Sub nudSupportSoC_Changed(sender As Object, e As EventArgs) Handles nudSupportSoC.ValueChanged
        AdjustChargeCurrent()
    End Sub

    ''' <summary>
    ''' Lithium shares the click handler logic of the flooded and sealed buttons, so all three
    ''' chemistry choices trigger the same BatterylessConfigs call.
    ''' </summary>
    Private Sub rbLithium_Clicked(sender As Object, e As EventArgs) Handles rbLithium.Click
        BatterylessConfigs()
    End Sub
#End Region
End Class
