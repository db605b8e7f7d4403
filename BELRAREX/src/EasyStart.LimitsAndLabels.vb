' Keeps the EasyStart form's power limits, advisory labels and minimum config number in step with
' the user's selections. UpdateAcSourceLimits derives a transfer ceiling in kW, caps both grid
' limit spinners with it and copies their values into GridInputLimitKW and GridExportLimitKW.
' UpdateIslandingDetails and CheckMinBatterySize both write lblMaxACManaged, so whichever runs
' later can replace the other's text. The two DC label methods turn ratings, charge power and
' shunt current into kW figures shown to one decimal, and GetMinimumSpproSpec raises a required
' config number through a chain of checks, while a right-click on most controls opens help for the
' visible panel.
Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has the event handler signature, so it can be attached to control events; when the
    ''' source-limit box is cleared, each grid limit follows the ceiling and its spinner is pushed
    ''' to its maximum.
    ''' </summary>
    Private Sub UpdateAcSourceLimits(sender As Object, e As System.EventArgs)

        If chkExtCT.Checked Then
            ' With an external CT the ceiling is ratio × 240 / 1000; a ratio of 100 gives 24 kW.
            MaxTransferKW_MaxValue = nudExtCTRatio.Value * 240 / 1000
        Else
            MaxTransferKW_MaxValue = MaxTransferKW
        End If

        ' A ceiling of zero or below leaves both spinner maximums as they were, so this method
        ' never caps a spinner at zero.
        If MaxTransferKW_MaxValue > 0 Then
            SafelySetNudMaximum(nudGridInputLimit, MaxTransferKW_MaxValue)
            SafelySetNudMaximum(nudGridExportLimit, MaxTransferKW_MaxValue)
        End If

        If chkAcSourceLimit.Checked Then
            GridInputLimitKW = nudGridInputLimit.Value
        Else
            GridInputLimitKW = MaxTransferKW_MaxValue
            nudGridInputLimit.Value = nudGridInputLimit.Maximum
        End If

        ' Generic AC forces the export limit back to the ceiling even when the source-limit box is
        ' checked.
        If chkAcSourceLimit.Checked And (rbACGeneric.Checked = False) Then
            GridExportLimitKW = nudGridExportLimit.Value
        Else
            GridExportLimitKW = MaxTransferKW_MaxValue
            nudGridExportLimit.Value = nudGridExportLimit.Maximum
        End If


    End Sub

    ''' <summary>
    ''' Builds the on-grid AC solar limit sentence and appends an islanding limit when battery power
    ''' is the tighter bound.
    ''' </summary>
    Private Sub UpdateIslandingDetails()

        lblMaxACManaged.Visible = rbACManaged.Checked

        ' Starts from battery kW per AC-solar phase, e.g. 10 kW over 2 phases gives 5 kW; an ABB
        ' PVI halves that to 2.5 kW, and the two Math.Min caps then bound it by MaxACSolar and
        ' twice Max25Rating.
        Islanding = MaxBatterykW / NumberOfPhasesWithACSolar
        If rbMyGrid.Checked And SelectedBatteryIsLithiumModule Then
            Islanding = Islanding * 1
        ElseIf rbACAbb.Checked And rbACAbbPvi.Checked Then
            Islanding = Islanding * 0.5F
        End If

        Islanding = Math.Min(Islanding, MaxACSolar)

        Islanding = Math.Min(Islanding, Max25Rating * 2)
        ' Int(x * 10) / 10 truncates to one decimal, so 4.87 becomes 4.8; MaxACSolar itself keeps
        ' the truncated value after this method returns.
        MaxACSolar = Int(MaxACSolar * 10) / 10
        Islanding = Int(Islanding * 10) / 10

        ' Only a checked family button adds its text, so with none checked the sentence names no
        ' inverter.
        lblMaxACManaged.Text = "On Grid, the total rated AC power output of the "
        If rbACKaco.Checked Then lblMaxACManaged.Text &= rbACKaco.Text
        If rbACAbb.Checked Then lblMaxACManaged.Text &= rbACAbb.Text
        If rbACFronius.Checked Then lblMaxACManaged.Text &= rbACFronius.Text
        If rbACGen24.Checked Then lblMaxACManaged.Text &= rbACGen24.Text
        If rbACSelectSun.Checked Then lblMaxACManaged.Text &= rbACSelectSun.Text
        lblMaxACManaged.Text &= " inverters must not exceed " & MaxACSolar & " kW" & _PER_PHASE & "."


        ' Compared after both values are truncated, so the islanding line appears only when the
        ' battery limit is strictly lower at one decimal.
        If Islanding < MaxACSolar Then
            lblMaxACManaged.Text &= (vbCrLf & "Due to battery capacity, when Islanded or Off Grid, the " & ModelName & " will limit solar to " & Islanding & " kW" & _PER_PHASE & ".")
        End If

        If MaxACSolar > GridInputLimitKW Then
        End If

    End Sub

    ''' <summary>
    ''' Below the minimum, both labels get a warning text in COLOUR_BAD; otherwise only their
    ''' colours return to blue and their text stays as other code set it.
    ''' </summary>
    Private Sub CheckMinBatterySize()
        If nudBattCapacity.Value < MinimumBatteryAH Then
            lblMaxACManaged.Text = "To select this option the " & cbInverterModels.Text & " requires a Battery Capacity of at least " & MinimumBatteryAH & " Ah."

            lblMaxGeneric.Text = lblMaxACManaged.Text
            lblMaxACManaged.ForeColor = COLOUR_BAD
            lblMaxGeneric.ForeColor = COLOUR_BAD
        Else
            lblMaxACManaged.ForeColor = COLOUR_BLUE
            lblMaxGeneric.ForeColor = COLOUR_BLUE
        End If

    End Sub

    Private Sub UpdateMaxDCManagedLabel() ' Excess DC

        Dim Factor As Decimal = 1
        ' Twice Max25Rating plus MaxChargekW, e.g. a rating of 5 and 3 kW charge give 13 kW.
        MpptExcessDCkW = (Max25Rating * 2) + MaxChargekW
        MpptExcessDCkW = MpptExcessDCkW * Factor

        MpptExcessDCkW = RealRound(MpptExcessDCkW, 1)

        lblMaxDCManaged.Text = "PV solar in excess of " & MpptExcessDCkW & " kW will not be used." & vbCrLf & "(Limited by " & cbInverterModels.Text & " capacity plus charge current)"

    End Sub

    Private Sub UpdateMaxDCLabel()
        Dim Factor As Decimal
        Factor = 1.1
        ' Shunt power with a 10% margin, e.g. 48 V × 100 A / 1000 × 1.1 = 5.28 kW; the smaller of
        ' this and charge power × 1.1 is shown and named as the limit.
        MaxDCkW = Volts * nudDCShuntAmps.Value / 1000 * Factor
        ' A tie is reported as shunt-limited because the test is strictly less than.
        If MaxChargekW * Factor < MaxDCkW Then
            MaxDCkW = MaxChargekW * Factor
            ' CInt rounds to the nearest whole number before dividing, so 44.0 stays 4.4 and 52.8
            ' becomes 5.3.
            MaxDCkW = CInt(MaxDCkW * 10) / 10
            lblMaxDC.Text = "Maximum allowable PV solar array size: " & MaxDCkW & " kW." & vbCrLf _
            & "(Limited by charge current)"
        Else
            MaxDCkW = CInt(MaxDCkW * 10) / 10
            lblMaxDC.Text = "Maximum allowable PV solar array size: " & MaxDCkW & " kW." & vbCrLf _
            & "(Limited by shunt current)"
        End If
    End Sub

    ''' <summary>
    ''' Every matching check overwrites the number, and the values along the chain never decrease,
    ''' so the result is the highest matching rule; a new rule has to be placed where its value
    ''' keeps that order.
    ''' </summary>
    Private Sub GetMinimumSpproSpec()

        Dim ShowAllSpproSpecifications As Boolean = False

        ' With no model chosen, or text not in the list, ConfigVersionMinimumRequired and the
        ' label keep their previous values.
        If cbInverterModels.Text = ComboSelectText Then
            Exit Sub
        End If


        If ComboTextIsNotAnOption(cbInverterModels) Then
            Exit Sub
        End If

        ConfigVersionMinimumRequired = 22

        If rbACManaged.Checked And rbACAbb.Checked Then
            ConfigVersionMinimumRequired = 28
        End If

        If rbLithium.Checked Then ConfigVersionMinimumRequired = 29

        If rbACManaged.Checked And rbACFronius.Checked Then
            ConfigVersionMinimumRequired = 31
        End If

        ' A capacity under the model's lead-acid minimum needs config 31 or higher.
        If nudBattCapacity.Value < GetInvertersMinimumBatterySizeLeadAcid(cbInverterModels.Text) Then
            ConfigVersionMinimumRequired = 31
        End If

        ' These >= tests rely on the BatteryKit declaration order: every kit declared at or after
        ' the named member qualifies.
        If SelectedBatteryKit >= BatteryKit.PylonCan48v Then
            ConfigVersionMinimumRequired = 32
        End If
        If SelectedBatteryKit >= BatteryKit.PylonCan50ahFreedomwon Then
            ConfigVersionMinimumRequired = 36
        End If
        If rbMultiPhase.Checked Then
            ConfigVersionMinimumRequired = 38
        End If
        If rbACManaged.Checked And rbACSelectSun.Checked Then
            ConfigVersionMinimumRequired = 38
        End If

        If SelectedBatteryKit >= BatteryKit.TeslaPowerPackV2 Then ConfigVersionMinimumRequired = 39
        If NumberOfInvertersPerPhase > 1 Then
            ConfigVersionMinimumRequired = 40
        End If
        If SelectedBatteryKit >= BatteryKit.Catl372ahEu Then ConfigVersionMinimumRequired = 42
        If SelectedBatteryKit >= BatteryKit.Catl372ahAu Then ConfigVersionMinimumRequired = 42
        If SelectedBatteryKit >= BatteryKit.PylonCan362 Then ConfigVersionMinimumRequired = 45

        If rbACManaged.Checked And rbACGen24.Checked Then
            ConfigVersionMinimumRequired = 45
        End If

        If rbDCManaged.Checked Then
            ConfigVersionMinimumRequired = 45
        End If

        If SelectedBatteryKit >= BatteryKit.CustomCan Then
            ConfigVersionMinimumRequired = 47
        End If
        If SelectedBatteryKit >= BatteryKit.CustomCan1kwh Then
            ConfigVersionMinimumRequired = 47
        End If
        If SelectedBatteryKit >= BatteryKit.CustomCan2kwh Then
            ConfigVersionMinimumRequired = 47
        End If

        If chkPeriodicCharge.Checked And rbPeriodicChargeFloat.Checked Then
            ConfigVersionMinimumRequired = 47
        End If

        lblMinConfigRequired.Text = "Minimum Config = " & ConfigVersionMinimumRequired.ToString
        If ShowAllSpproSpecifications And RAndDModeEnabled And Panel0.Visible = False Then
            lblMinConfigRequired.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Returns False on the first item equal to the combo's text; an empty item list returns True.
    ''' </summary>
    Friend Function ComboTextIsNotAnOption(ThisComboBox As ComboBox) As Boolean
        For Each Item As String In ThisComboBox.Items
            If ThisComboBox.Text = Item Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' A right-click on the form or any listed panel, step label or option opens the help page for
    ''' each visible panel, in the order tested, so two visible panels would give two calls.
    ''' </summary>
    Private Sub Panel0_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
    Handles Me.MouseDown, _
    Panel0.MouseDown, Panel1.MouseDown, Panel2.MouseDown, Panel3.MouseDown, Panel4.MouseDown, Panel5.MouseDown, Panel5A.MouseDown, Panel6.MouseDown, Panel7.MouseDown, Panel8.MouseDown, Panel9.MouseDown, Panel10.MouseDown, PanelFU.MouseDown, PanelCC.MouseDown, _
    lblHeading.MouseDown, lblStep1.MouseDown, lblStep2.MouseDown, lblStep3.MouseDown, lblStep4.MouseDown, lblStep5.MouseDown, lblStep5A.MouseDown, lblStep6.MouseDown, lblStep7.MouseDown, lblStep8.MouseDown, lblStep9.MouseDown, lblStep10.MouseDown, lblStepFU.MouseDown, lblStepCC.MouseDown, _
    chkGenLockout.MouseDown, chkExtCT.MouseDown, chkAcSourceLimit.MouseDown, _
    gbGenLockout.MouseDown, _
    rbGenManual.MouseDown, rbGenAuto.MouseDown, rbGenNone.MouseDown, _
    rbNoRenew.MouseDown, rbStandalone.MouseDown, rbSolarHybrid.MouseDown, rbOffGrid.MouseDown, rbACKaco.MouseDown, rbACSelectSun.MouseDown, rbACFronius.MouseDown, rbACGen24.MouseDown, _
    gbACGridInverterFamily.MouseDown, rbACAbb.MouseDown, gbACKacoYearOfManufacture.MouseDown, rbACKaco2014.MouseDown, rbACKaco2013.MouseDown, _
    rbACAbbUno.MouseDown, rbACAbbPvi.MouseDown, _
    gbACGridPhases.MouseDown, rbACPhaseSingle.MouseDown, rbACPhaseThree.MouseDown, _
    gbACGridInvertersPerPhase.MouseDown, _
    rbUSBConfig.MouseDown, rbManualConfig.MouseDown, _
    rbSelfConsume.MouseDown, rbPeakDemandLimit.MouseDown, rbBackupPower.MouseDown, rbCustom.MouseDown, _
    chkGFGB.MouseDown, _
    gbSoC.MouseDown, _
    gbBatteryConfig.MouseDown, _
    rbACManaged.MouseDown, rbACGeneric.MouseDown, rbMyGrid.MouseDown, rbDC.MouseDown, rbDCManaged.MouseDown


        If e.Button = MouseButtons.Right Then
            If Panel0.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel0")
            End If
            If Panel1.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel1")
            End If
            If Panel2.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel2")
            End If
            If Panel3.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel3")
            End If
            If Panel4.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel4")
            End If
            If Panel5.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel5")
            End If
            If Panel5A.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel5A")
            End If
            If Panel6.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel6")
            End If
            If Panel7.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel7")
            End If
            If Panel8.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel8")
            End If
            If Panel9.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel9")
            End If
            If Panel10.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanel10")
            End If
            If PanelFU.Visible = True Then
                fclsMain.DisplayHelpDoc(".indd:EasyStartPanelFU")
            End If

            ' Move the window to the right to prevent it obstructing the data being pointed to
            Me.Location = New Point(fclsMain.Width - Me.Width, Me.Location.Y)

        End If
    End Sub


End Class
