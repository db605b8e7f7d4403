' Runs a multi-page setup wizard on this form: panels Panel0 to Panel9, Panel5A and PanelFU are
' shown one at a time, and btnPrev and btnNext move between them. Each Next handler shown here
' acts only while its own panel is visible. It validates that page, marks bad inputs with
' COLOUR_BAD, and derives settings such as inverter and battery power limits, maximum support and
' the periodic charge mode, then swaps panels if validation passed. Values worked out on one page
' are read by later pages through shared form fields such as MaxGeneric, Max25Rating,
' BatteryCRating and UserHasChangedMaxSupport. Prev walks backwards and uses the same radio-button
' choices as the forward path, so it skips the same pages.
Imports System.IO.Ports

Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

#Region "Variable declarations"

    ''' <summary>
    ''' Used by Page2_BatteryConfig_Next as the divisor applied to battery energy for lead batteries
    ''' (sealed or flooded) when it works out SupportRatingAtCRating.
    ''' </summary>
    Private Const BatteryCRatingLead As Single = 10F 'Maximum C rating for sealed and flooded batteries

#End Region

    ''' <summary>
    ''' Case-insensitive match on the exact word: "True" and "TRUE" give True, while Nothing, "1", "
    ''' true" or any other text give False.
    ''' </summary>
    Private Function IsTrue(ByVal InputValue As String) As Boolean
        If InputValue Is Nothing Then
            Return False
        End If
        If InputValue.ToLower = "true" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' On a missing, non-numeric or out-of-range value it shows a message and returns False,
    ''' leaving the control unchanged. OrElse stops before the range comparison, so a non-numeric
    ''' string is never converted. Example: with Minimum 0 and Maximum 100, "150" is rejected and
    ''' "42" sets Value to 42 and returns True.
    ''' </summary>
    Private Function CompareAndFitValueToNUD(ByRef NudToCompare As NumericUpDown, ByVal NewValue As String, ByVal ParameterName As String) As Boolean
        If NewValue Is Nothing Then
            MessageBox.Show("Error importing from file. The value for " & ParameterName & " is missing.")
            Return False
        Else
            If Not IsNumeric(NewValue) OrElse NewValue < NudToCompare.Minimum OrElse NewValue > NudToCompare.Maximum Then
                MessageBox.Show("Error importing from file. The value for " & ParameterName & " is outside the allowable range.")
                Return False
            Else
                NudToCompare.Value = NewValue
                Return True
            End If
        End If
    End Function

#Region "Navigation"


    ''' <summary>
    ''' Panels are checked in forward order, so the panel revealed by one branch has already been
    ''' checked and is not stepped back again in the same click.
    ''' </summary>
    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' Going back to Panel0 restores its landing state: the wizard buttons and heading are
        ' hidden and cbDontDisplay is shown again.
        If Panel1.Visible = True Then
            Panel1.Visible = False
            Panel0.Visible = True
            btnPrev.Visible = False
            btnNext.Visible = False
            btnCancel.Visible = False
            lblHeading.Visible = False
            cbDontDisplay.Visible = True
        End If
        If Panel2.Visible = True Then
            Panel2.Visible = False
            Panel1.Visible = True
            ' Page1_Next stops this timer when it leaves Panel1, so it is restarted on return to
            ' keep the USB device list refreshing.
            tmrRefreshUSB.Start()
        End If
        If Panel3.Visible = True Then
            Panel3.Visible = False
            Panel2.Visible = True
        End If
        If Panel4.Visible = True Then
            Panel4.Visible = False
            Panel3.Visible = True
        End If
        ' Mirrors Page3_Renewables_Next, which goes to Panel4 only for AC managed coupling and
        ' otherwise goes straight to Panel5.
        If Panel5.Visible = True Then
            Panel5.Visible = False
            If rbACManaged.Checked = True Then
                Panel4.Visible = True
            End If
            If rbACManaged.Checked = False Then
                Panel3.Visible = True
            End If
        End If
        If Panel5A.Visible = True Then
            Panel5A.Visible = False
            Panel5.Visible = True
        End If
        ' Mirrors Page5_Application_Next: off-grid goes from Panel5 directly to Panel6, and every
        ' other choice goes through Panel5A.
        If Panel6.Visible = True Then
            Panel6.Visible = False
            If rbOffGrid.Checked = True Then
                Panel5.Visible = True
            Else
                Panel5A.Visible = True
            End If
        End If
        If Panel7.Visible = True Then
            Panel7.Visible = False
            Panel6.Visible = True
        End If
        If Panel8.Visible = True Then
            Panel8.Visible = False
            Panel7.Visible = True
        End If
        ' The generator pages are on the path only for off-grid or when chkGFGB is ticked, and
        ' Panel8 only when automatic generator start is selected. Leaving this page puts the
        ' caption back to "Next".
        If Panel9.Visible = True Then
            Panel9.Visible = False
            btnNext.Text = "Next"
            If rbOffGrid.Checked = True Or chkGFGB.Checked = True Then
                If rbGenAuto.Checked = True Then
                    Panel8.Visible = True
                Else
                    Panel7.Visible = True
                End If
            Else
                Panel6.Visible = True
            End If
        End If
        If PanelFU.Visible = True Then
            PanelFU.Visible = False
            Panel0.Visible = True
            btnPrev.Visible = False
            btnNext.Visible = False
            btnCancel.Visible = False
            lblHeading.Visible = False
            cbDontDisplay.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Handlers run from the last page to the first. A panel shown by one handler therefore belongs
    ''' to a handler that has already run and found it hidden. For example, Page2 revealing Panel3
    ''' does not trigger Page3 in the same click.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Page10_Next(sender, e)
        Page9_Summary_Next(sender, e)
        Page8_GeneratorStartStop_Next(sender, e)
        Page7_Generator_Next(sender, e)
        Page6_Options_Next(sender, e)
        Page5A_Compliance_Next(sender, e)
        Page5_Application_Next(sender, e)
        Page4_AC_Coupling_Next(sender, e)
        Page3_Renewables_Next(sender, e)
        Page2_BatteryConfig_Next(sender, e)
        Page1_Next(sender, e)
        Page0_Next(sender, e)
    End Sub


#End Region


    ''' <summary>
    ''' Does nothing. Next is hidden while Panel0 is showing.
    ''' </summary>
    Sub Page0_Next(ByVal sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Validates the site and device choices, refreshes phase and inverter data, and decides
    ''' whether an external contactor is needed. It then moves to Panel2.
    ''' </summary>
    Sub Page1_Next(sender As Object, ByVal e As EventArgs)
        ' Validations page 1 complete list here
        Dim PassedValidation As Boolean = True
        UserHasChangedMaxSupport = UserHasChangedMaxSupport
        If Panel1.Visible Then
            '   The site name cannot be blank and cannot start with a space
            If tbSiteName.Text = "" Or Microsoft.VisualBasic.Left(tbSiteName.Text, 1) = " " Then
                ' Only an empty name or a leading space fails, so "Site " passes and " Site" does
                ' not.
                PassedValidation = False
                Label8.ForeColor = COLOUR_BAD
            Else
                Label8.ForeColor = COLOUR_NORMAL
            End If

            'The site renewable configuration cannot be blank if the renewable source is multi phase
            If rbMultiPhase.Checked And (cbMultiPhase.Text = "" Or cbMultiPhase.Text = ComboSelectText) Then
                PassedValidation = False
                cbMultiPhase.ForeColor = COLOUR_BAD
            Else
                cbMultiPhase.ForeColor = COLOUR_NORMAL
            End If

            ' >>ToAcSourceTransmitter

            UpdateNumberPhasesInUse()

            ' The Sun option is offered only for three-phase multi-phase setups. If it becomes
            ' disabled while selected, the choice moves to rbACAbb so no disabled option stays
            ' checked.
            rbACSelectSun.Enabled = rbMultiPhase.Checked And (cbMultiPhase.Text = "Three Phase" Or cbMultiPhase.Text = "Three Phase + Split")
            If rbACSelectSun.Enabled = False And rbACSelectSun.Checked Then
                rbACAbb.Checked = True
            End If


            ' Labels are reset to the bare unit before _PER_PHASE is appended, so revisiting this
            ' page does not stack the suffix.
            lblAcLoadSupportkW.Text = "kW"
            lblGridInputLimitkW.Text = "kW"
            lblGridExportLimitkW.Text = "kW"
            lblGenSizekVA.Text = "kVA"
            lblAcCoupledPowerReductionFromAcSourceKW.Text = "kW"

            lblAcLoadSupportkW.Text &= _PER_PHASE
            lblGridInputLimitkW.Text &= _PER_PHASE
            lblGridExportLimitkW.Text &= _PER_PHASE


            UpdateInverterSpecs()

            ' Update ExternalContactorIsRequired. To be checked at page 2
            If NumberOfPhasesInSystem > 1 And NumberOfInvertersPerPhase > 1 _
            Or CDec(Max25Rating) > MaxTransferKW Then
                ' And binds tighter than Or: a contactor is needed with more than one phase and
                ' more than one inverter per phase, or when Max25Rating exceeds MaxTransferKW. For
                ' example, 3 phases with 1 inverter each and Max25Rating below MaxTransferKW gives
                ' False.
                ExternalContactorIsRequired = True
            Else
                ExternalContactorIsRequired = False
            End If

            ' Check USB or Manual device selected
            If rbUSBConfig.Checked And (cbUSBdevices.Text = "" Or cbUSBdevices.Text = NoDevicesText) Then
                PassedValidation = False
                cbUSBdevices.ForeColor = COLOUR_BAD
            Else
                cbUSBdevices.ForeColor = COLOUR_NORMAL
            End If

            ' Manual configuration needs an inverter model that is one of the list's options.
            If rbManualConfig.Checked AndAlso ComboTextIsNotAnOption(cbInverterModels) Then
                PassedValidation = False
                cbInverterModels.ForeColor = COLOUR_BAD
            Else
                cbInverterModels.ForeColor = COLOUR_NORMAL
            End If

            If isGS_ECO Then
                ModelName = "GS eco"
            Else
                ModelName = "SP PRO"
            End If

            'All entries check out fit to proceed
            If PassedValidation Then
                ' Go to page 2
                Panel1.Visible = False
                Panel2.Visible = True
                ' Stopped while on later pages; btnPrev restarts it on return to Panel1.
                tmrRefreshUSB.Stop()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Works out MaxGeneric as the smallest of the inverter rating, battery power and charge power,
    ''' then sets the default maximum support from the battery C rating and picks the periodic
    ''' charge mode.
    ''' </summary>
    Sub Page2_BatteryConfig_Next(sender As Object, ByVal e As EventArgs)
        Dim PassedValidation As Boolean = True
        If Panel2.Visible Then
            ' A visible lblMatch blocks progress without changing any colour.
            If lblMatch.Visible Then
                PassedValidation = False
            End If
            If rbMyGrid.Checked AndAlso ComboTextIsNotAnOption(cbMyGridModel) Then
                PassedValidation = False
                cbMyGridModel.ForeColor = COLOUR_BAD
            Else
                cbMyGridModel.ForeColor = COLOUR_NORMAL
            End If

            'Managed system
            If rbMyGrid.Checked And SelectedBatteryKitIsManagedWithBMS Then
                ' A MyGrid kit managed by a BMS cannot use DC coupling, so a DC selection is moved
                ' to AC managed.
                rbDC.Enabled = False
                If rbDC.Checked Then
                    rbACManaged.Checked = True
                End If
            Else
                rbDC.Enabled = True
            End If
            Dim BatteryModuleLimitedSupport As Boolean = False, BatteryLimitedDischarge As Boolean, BatteryLimitedCharge As Boolean, GridExportLimited As Boolean
            ' >> ToGenMax
            UpdateInverterSpecs()
            MaxGeneric = GetInverters25DegPowerRatingInkW(cbInverterModels.Text)

            'Calc max battery charge current may already be available
            MaxChargekW = CDec(nudBattCapacity.Value * nudChargePercent.Value / 100S) * Volts / 1000S

            ' Example for the charge limit above: 400 Ah at 20% and Volts 48 gives 400*20/100 = 80
            ' A, times 48/1000 = 3.84 kW. For other lithium, 400*48/1280 = 15 kW; for lead,
            ' 400*48/1920 = 10 kW. A MyGrid lithium module instead takes its values from
            ' GetBatterySpecs, scaled by the module count.
            If rbMyGrid.Checked And SelectedBatteryIsLithiumModule Then
                'Use limit from Controller ie 1C
                GetBatterySpecs(Nothing, Nothing, MaxChargekW, Nothing, MaxBatterykW, Nothing, Nothing)
                'Get the kW for the required in Whr
                MaxBatterykW *= nudBatteryCount.Value
                MaxChargekW *= nudBatteryCount.Value
            ElseIf rbLithium.Checked Then
                MaxBatterykW = CDec(CSng(nudBattCapacity.Value) * Volts / 1280S)
            Else
                MaxBatterykW = CDec(CSng(nudBattCapacity.Value) * Volts / 1920S)
            End If

            ' >> ToIslandingGroup
            UpdateIslandingDetails()

            ' Weekly recharge is on for sealed or flooded batteries and for any kit not managed by
            ' a BMS.
            chkWeeklyRecharge.Checked = rbSealed.Checked Or rbFlooded.Checked Or Not SelectedBatteryKitIsManagedWithBMS


            ' Each lower limit replaces MaxGeneric and sets its flag. Example: inverter 5 kW,
            ' battery 10 kW, charge 3.84 kW leaves 3.84 with only BatteryLimitedCharge set.
            If MaxBatterykW < MaxGeneric Then
                MaxGeneric = MaxBatterykW
                BatteryModuleLimitedSupport = True
            End If
            If MaxChargekW < MaxGeneric Then
                MaxGeneric = MaxChargekW
                BatteryLimitedCharge = True  'Check if charge is the main limiting characteristic
            End If

            ' Example: 3.84 becomes 38.4, then CInt gives 38, then 3.8 kW.
            MaxGeneric = CInt(MaxGeneric * 10S) / 10S  'Round to 0.1kW

            ' >>ToMaxSupport
            lblMaxGeneric.Text = "The total rated AC power output of these inverters must not exceed " & CStr(MaxGeneric) & " kW" & _PER_PHASE & "."

            ' Only the first true flag in this chain is reported, so the charge limit is named
            ' ahead of the capacity limit when both apply.
            If GridExportLimited Then
                lblMaxGeneric.Text &= vbCrLf & "(Limited by Export Rating of SP PRO GO.)"
            ElseIf BatteryLimitedCharge Then
                lblMaxGeneric.Text &= vbCrLf & "(Limited by battery charge current.)"
            ElseIf BatteryModuleLimitedSupport Then
                lblMaxGeneric.Text &= vbCrLf & "(Limited by battery capacity.)"
            Else
                lblMaxGeneric.Text &= vbCrLf & "(Limited by " & cbInverterModels.Text & " capacity.)"
            End If

            CheckMinBatterySize()

            '>> ToLabelDCManaged
            UpdateMaxDCManagedLabel()

            ' >>ToLabelDC
            UpdateMaxDCLabel()

            ' NumericUpDown throws if Value is set above Maximum, so Maximum is raised first to
            ' allow the Max25Rating assignment below.
            If nudMaxSupport.Maximum < Max25Rating Then nudMaxSupport.Maximum = Max25Rating

            ' When the current value is above the rating, it is clamped and the user flag is
            ' cleared, so the default is recomputed below.
            If nudMaxSupport.Value > Max25Rating Then
                nudMaxSupport.Value = Max25Rating
                nudMaxSupport.Maximum = Max25Rating
                UserHasChangedMaxSupport = False
            End If

            ' Without a user override, the default starts at Max25Rating and is then capped by
            ' what the battery can sustain at its C rating.
            If Not UserHasChangedMaxSupport Then
                nudMaxSupport.Value = Max25Rating

                If rbLithium.Checked Then
                    If rbMyGrid.Checked And SelectedBatteryIsLithiumModule Then

                        Dim BMSDetail As Single = 0
                        GetBatterySpecs(New Decimal(), Nothing, Nothing, Nothing, Nothing, BMSDetail, Nothing)

                        ' Get Battery string size
                        BMSDetail *= nudBatteryCount.Value

                        ' Calculate effective C rating
                        BatteryCRatingLGChem = CDec(nudBattCapacity.Value) * Volts / 1000S / BMSDetail

                        ' Also used as a flag to only Set once not reset when the tab is re-entered.
                        BatteryCRating = CInt(BatteryCRatingLGChem * 100) / 100

                    Else
                        ' Lithium other than a MyGrid module uses a fixed divisor of 3, and lead
                        ' uses BatteryCRatingLead.
                        BatteryCRating = 3
                    End If

                Else
                    BatteryCRating = BatteryCRatingLead
                End If

                ' Calculate Self Consume limit at 10hr battery rate
                SupportRatingAtCRating = CDec(nudBattCapacity.Value) * Volts / 1000S / BatteryCRating / NumberOfPhasesInSystem

                ' Round the power limit to 0.1kW
                SupportRatingAtCRating = CInt(SupportRatingAtCRating * 10S) / 10S

                ' Compare to inverter power limit
                If nudMaxSupport.Value > SupportRatingAtCRating Then
                    ' Example: 400 Ah at 48 V is 19.2 kWh; divided by 10 for lead and by 1 phase
                    ' this gives 1.92, rounded to 1.9 kW. A 5 kW setting is therefore cut to 1.9
                    ' and the notice is shown. With the lithium divisor of 3 the cap is 6.4 kW.
                    nudMaxSupport.Value = SupportRatingAtCRating
                    lblSelfConsumeNotice.Visible = True
                Else
                    lblSelfConsumeNotice.Visible = False
                End If
                UserHasChangedMaxSupport = False
            End If
            ' The notice is hidden whenever the value reaches the full inverter rating, including
            ' after a user override.
            If nudMaxSupport.Value >= Max25Rating Then lblSelfConsumeNotice.Visible = False

            'Set AC load support ratings
            UpdateAcSourceLimits(sender, e)


            'if it is flooded or VRLA sealed, set it to equalise
            If rbSealed.Checked Or rbFlooded.Checked Then
                ' Lead batteries equalise every 28 days; all others float every 7 days.
                rbPeriodicChargeEqualise.Checked = True
                nudPeriodicChargeDays.Value = 28
            Else
                rbPeriodicChargeFloat.Checked = True
                nudPeriodicChargeDays.Value = 7
            End If


            If PassedValidation Then
                Panel2.Visible = False
                Panel3.Visible = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Refreshes the page 4 and 5 controls, limits which applications are allowed, and recalculates
    ''' AC source limits. It then goes to Panel4 for AC managed coupling, otherwise to Panel5.
    ''' </summary>
    Sub Page3_Renewables_Next(sender As Object, e As EventArgs)
        Dim PassedValidation As Boolean = True
        If Panel3.Visible Then

            Page4ObjectsClicked(sender, e)
            Page5ObjectsClicked(sender, e)

            If chkGridIsSinglePhase.Checked Or rbACGeneric.Checked _
            Or (rbMyGrid.Checked And cbMyGridModel.Text = BBOX035 And NumberOfPhasesInSystem > 1) Then
                ' Off-grid is not offered with a single-phase grid, generic AC coupling, or a
                ' multi-phase MyGrid BBOX035. A checked off-grid choice falls back to self
                ' consume.
                rbOffGrid.Enabled = False
                If rbOffGrid.Checked Then rbSelfConsume.Checked = True
            Else
                rbOffGrid.Enabled = True
            End If


            UpdateAcSourceLimits(sender, e)

            ' "No RE source" and self consume cannot go together
            rbSelfConsume.Enabled = Not rbNoRenew.Checked
            ' Without a renewable source, a self-consume selection falls back to backup power.
            If rbNoRenew.Checked AndAlso rbSelfConsume.Checked Then rbBackupPower.Checked = True

            If PassedValidation Then
                Panel3.Visible = False
                If rbACManaged.Checked Then
                    Panel4.Visible = True
                Else
                    Panel5.Visible = True
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' AC coupling needs at least MinimumBatteryAH of battery capacity, and at least one inverter
    ''' must be entered across the four count boxes; all four at 0 blocks progress.
    ''' </summary>
    Sub Page4_AC_Coupling_Next(sender As Object, e As EventArgs)
        Dim PassedValidation As Boolean = True
        If Panel4.Visible Then
            Page5ObjectsClicked(sender, e)

            If (rbACManaged.Checked Or rbACGeneric.Checked) AndAlso nudBattCapacity.Value < MinimumBatteryAH Then
                PassedValidation = False
            End If

            If nudNoKacos.Value + nudNoKacosL2.Value + nudNoKacosL3.Value + nudNoKacosL4.Value = 0 Then PassedValidation = False

            If PassedValidation Then
                Panel4.Visible = False
                Panel5.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the recharge day and the BYD module count, limits standalone mode to certain inverter
    ''' models, and branches to Panel6 for off-grid or Panel5A otherwise.
    ''' </summary>
    Sub Page5_Application_Next(sender As Object, e As EventArgs)
        ' >> ToAcSource (if applicable)
        Dim PassedValidation As Boolean = True
        If Panel5.Visible Then
            If rbSelfConsume.Checked AndAlso ComboTextIsNotAnOption(cbRechargeDay) Then
                PassedValidation = False
                cbRechargeDay.ForeColor = COLOUR_BAD
            Else
                cbRechargeDay.ForeColor = COLOUR_NORMAL
            End If

            ' Only the listed SPMC and SPLC models may run standalone; any other model is forced
            ' to solar hybrid and the related labels are greyed out.
            Select Case cbInverterModels.Text
                Case SPMC480, SPMC481, SPMC482, SPLC1200, SPLC1202
                    rbStandalone.Enabled = True
                    lblStandalone.Enabled = True
                    lblRegion.Enabled = True
                Case Else
                    rbStandalone.Enabled = False
                    rbSolarHybrid.Checked = True

                    lblStandalone.Enabled = False
                    lblRegion.Enabled = False

            End Select
            'v4.12
            If SelectedBatteryKit = BatteryKit.BYD AndAlso nudBatteryCount.Value < GetMinimumBatteryModules() Then
                PassedValidation = False
            End If

            If PassedValidation Then
                ' Page6_Options_ObjectsClicked is run before off-grid jumps straight to Panel6,
                ' because that path skips Panel5A.
                If rbOffGrid.Checked Then

                    'v3.28 Force Backup Return to SP Battery
                    Page6_Options_ObjectsClicked(sender, e)

                    Panel5.Visible = False
                    Panel6.Visible = True
                Else
                    Panel5.Visible = False
                    Panel5A.Visible = True
                End If
            End If
        End If
    End Sub


End Class
