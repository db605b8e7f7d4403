' Event handlers for the battery, renewables, grid-option, generator and save/send pages of the
' EasyStart setup form. Each handler reads radio buttons, check boxes and NumericUpDown values,
' then enables, clamps or relabels the controls that depend on them, and usually calls
' recalculation routines such as GetMinimumSpproSpec, UpdateInverterSpecs or CheckMinBatterySize.
' Paired SoC spinners keep a minimum gap by pushing the other spinner, so a change in one may fire
' the other's ValueChanged once more before the pair settles. Form-level state such as
' BatteryCRating, UserHasChangedMaxSupport and NumberOfPhasesWithACSolar is written here and read
' by other handlers. The flow ends with saving the site, which unlocks connecting to the inverter
' and sending the configuration.
Partial Public Class EasyStart
  Inherits System.Windows.Forms.Form

  Private Sub rbMyGrid_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbMyGrid.CheckedChanged
    ' The grid model list and the battery count follow this radio's state on every toggle, so they
    ' are editable only while it is selected.
    cbMyGridModel.Enabled = rbMyGrid.Checked
    nudBatteryCount.Enabled = rbMyGrid.Checked
  End Sub

  Private Sub rbCustom_CheckedChanged(sender As Object, e As EventArgs) Handles rbCustom.CheckedChanged
    PanelBatteryType.Enabled = rbCustom.Checked
    ' The configuration panel opens only once a chemistry is chosen. The midpoint option is
    ' offered only for the two lead types, so lithium leaves it disabled.
    PanelBatteryConfig.Enabled = rbSealed.Checked Or rbFlooded.Checked Or rbLithium.Checked
    ckBatteryUseMidpoint.Enabled = rbSealed.Checked Or rbFlooded.Checked
    lblMatch.Visible = False
    ' Only the selecting transition hides the minimum-battery warning and recomputes specs. The
    ' deselect event for this radio only does the enabling above.
    If rbCustom.Checked Then
      lblMinBatteryWarningBatt.Visible = False
      UpdateInverterSpecs()
      GetMinimumSpproSpec()
    End If
  End Sub

  ''' <summary>
  ''' All three chemistry radios share this handler, so it runs both for the button being cleared
  ''' and for the one being set. Every branch reads the current Checked values, so the event that
  ''' fires last decides the final state.
  ''' </summary>
  Private Sub rbBatterySelection(ByVal sender As Object, ByVal e As EventArgs) Handles rbSealed.CheckedChanged, rbFlooded.CheckedChanged, rbLithium.CheckedChanged
    UpdateInverterSpecs()
    UpdateGeneratorSoCRanges()
    If rbSealed.Checked Or rbFlooded.Checked Then
      ' For lead chemistries the charge limit is capped at 60 percent. Each Value is set before
      ' its Minimum is raised, because NumericUpDown pulls Value up to a new Minimum and throws if
      ' Value is assigned outside its range.
      SafelySetNudMaximum(nudChargePercent, New Decimal(60))
      nudChargePercent.Value = New Decimal(18)
      nudSupportSoC.Value = New Decimal(60)
      nudSupportSoC.Minimum = New Decimal(40)
      nudShutdownSoC.Value = New Decimal(30)
      nudShutdownSoC.Minimum = New Decimal(10)
    ElseIf rbLithium.Checked Then
      ' The Maximum is widened before any value is assigned, so a lithium charge percent up to 200
      ' stays inside the range.
      nudChargePercent.Maximum = New Decimal(200)
      Select Case SelectedBatteryKit
        Case BatteryKit.ZCell
          nudChargePercent.Value = New Decimal(25)
          ' The minimums are lowered before the values 5 and 2 are written. Writing the values
          ' first would throw while the old minimums, for example 40 and 10 left by a lead
          ' selection, are still in force.
          nudSupportSoC.Minimum = New Decimal(5)
          nudShutdownSoC.Minimum = New Decimal(2)
          nudSupportSoC.Value = New Decimal(5)
          nudShutdownSoC.Value = New Decimal(2)
        Case Else
          nudChargePercent.Value = New Decimal(50)
          SafelySetNudMinimum(nudSupportSoC, New Decimal(20))
          SafelySetNudMinimum(nudShutdownSoC, New Decimal(10))
          nudSupportSoC.Value = New Decimal(30)
          nudShutdownSoC.Value = New Decimal(20)
      End Select
    End If

    ckBatteryUseMidpoint.Enabled = rbSealed.Checked Or rbFlooded.Checked
    lblMidpointPrechargeNotice.Enabled = ckBatteryUseMidpoint.Enabled
    ' This reads BatteryCRating before the block below reassigns it, so it tests the previous
    ' selection. Going from lithium (rating 3) to sealed or flooded turns the midpoint option on.
    If BatteryCRating = 3 AndAlso (rbSealed.Checked Or rbFlooded.Checked) Then ckBatteryUseMidpoint.CheckState = CheckState.Checked

    If rbLithium.Checked Then
      ' Lithium capacity is labelled without a C-rate. Lead capacity shows the rate taken from
      ' BatteryCRatingLead, e.g. "Battery Capacity at C/10" when that value is 10.
      BatteryCRating = 3
      ckBatteryUseMidpoint.CheckState = CheckState.Unchecked
      lblBatteryCapacity.Text = "Battery Capacity"
    Else
      BatteryCRating = BatteryCRatingLead
      lblBatteryCapacity.Text = "Battery Capacity at C/" & BatteryCRating.ToString
    End If
  End Sub

  ''' <summary>
  ''' Rounds the four battery spinners, derives the read-only energy and current boxes from them,
  ''' and tightens the charge-percent ceiling to what Max25Rating allows. Example: 400 Ah at 48 V
  ''' gives 19.2 kWh, and an 18 percent charge gives 72.0 A.
  ''' </summary>
  Private Sub AdjustChargeCurrent()
    nudBattCapacity.Value = RealRound(nudBattCapacity.Value, 0)
    nudChargePercent.Value = RealRound(nudChargePercent.Value, 1)
    nudSupportSoC.Value = RealRound(nudSupportSoC.Value, 0)
    nudShutdownSoC.Value = RealRound(nudShutdownSoC.Value, 0)
    tbBattCapacityKWH.Text = Format(CType(nudBattCapacity.Value, Single) * Volts / 1000, "#0.0") & " kWh"
    tbChargeAmps.Text = Format(nudBattCapacity.Value * nudChargePercent.Value / 100, "#0.0") & " A"
    ' The guard avoids dividing by a zero Volts or zero capacity, and skips the cap when no rating
    ' is known.
    If Max25Rating > 0 And Volts > 0 And nudBattCapacity.Value > 0 Then
      ' This is the percent of capacity that Max25Rating across all phases can supply. With rating
      ' 5, one phase, 48 V and 400 Ah: 5000 / 48 / 400 * 100 = 26.04, rounded to 26.0, so a 50
      ' percent setting is pulled down to 26.0.
      Dim MaxPower As Decimal = RealRound(CType(CType(Max25Rating * NumberOfPhasesInSystem * 1000, Single) / Volts / 1 / CType(nudBattCapacity.Value, Single) * 100, Single), 1)
      If nudChargePercent.Value > MaxPower Then FitNumericUpDown(nudChargePercent, MaxPower)
      ' The ceiling is the lower of that limit and the chemistry cap, 200 for lithium and 60
      ' otherwise, matching the maxima set in rbBatterySelection.
      If rbLithium.Checked Then
        nudChargePercent.Maximum = Math.Min(MaxPower, 200)
      Else
        nudChargePercent.Maximum = Math.Min(MaxPower, 60)
      End If
    End If
    ' These are the energy above the support SoC and the energy between support and shutdown SoC;
    ' the /100000 folds the percent and kWh divisions together. At 48 V, 400 Ah, 60 and 30 percent
    ' they show 7.7 kWh and 5.8 kWh.
    tbSupportCapacity.Text = Format(Volts * CType(nudBattCapacity.Value, Single) * CType(1 - nudSupportSoC.Value / 100, Single) / 1000, "#0.0") & " kWh"
    tbShutdownCapacity.Text = Format(Volts * CType(nudBattCapacity.Value, Single) * CType(nudSupportSoC.Value - nudShutdownSoC.Value, Single) / 100000, "#0.0") & " kWh"
    UpdateGeneratorSoCRanges()
  End Sub

  Private Sub nudBatteryCapacity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudBattCapacity.ValueChanged
    ' A new capacity invalidates any manual maximum support, so the default-support notice on page
    ' 5 may show again.
    UserHasChangedMaxSupport = False
    GetMinimumSpproSpec()
  End Sub

  Private Sub nudMinSoC_ValueChanged(sender As Object, e As EventArgs) Handles nudSupportSoC.ValueChanged
    ' Keeps shutdown SoC at least 3 points (ZCell) or 5 points below support by lowering shutdown.
    ' For example, support dropped to 22 with shutdown 20 sets shutdown to 17. The resulting
    ' shutdown ValueChanged finds the gap restored and changes nothing further.
    Select Case SelectedBatteryKit
      Case BatteryKit.ZCell
        If nudSupportSoC.Value < (nudShutdownSoC.Value + 3) Then
          SafelySetNudValue(nudShutdownSoC, nudSupportSoC.Value - 3)
        End If
      Case Else
        If nudSupportSoC.Value < (nudShutdownSoC.Value + 5) Then
          SafelySetNudValue(nudShutdownSoC, nudSupportSoC.Value - 5)
        End If
    End Select
  End Sub

  Private Sub nudShutdownSoC_ValueChanged(sender As Object, e As EventArgs) Handles nudShutdownSoC.ValueChanged
    ' This mirrors the support-SoC handler: raising shutdown pushes support up to keep the same
    ' gap. For a non-ZCell kit, shutdown 28 with support 30 sets support to 33.
    Select Case SelectedBatteryKit
      Case BatteryKit.ZCell
        If nudSupportSoC.Value < (nudShutdownSoC.Value + 3) Then
          SafelySetNudValue(nudSupportSoC, nudShutdownSoC.Value + 3)
        End If
      Case Else
        If nudSupportSoC.Value < (nudShutdownSoC.Value + 5) Then
          SafelySetNudValue(nudSupportSoC, nudShutdownSoC.Value + 5)
        End If
    End Select
  End Sub

  Private Sub BatterylessConfigs()
    ' Opens the battery configuration and SoC groups unconditionally, then recomputes the minimum
    ' spec.
    PanelBatteryConfig.Enabled = True
    gbSoC.Enabled = True
    GetMinimumSpproSpec()
  End Sub

  'Page 3
  Private Sub Page3ObjectsClicked(sender As Object, e As EventArgs) Handles rbDC.CheckedChanged, rbACGeneric.CheckedChanged, rbACManaged.CheckedChanged, rbNoRenew.CheckedChanged
    CheckMinBatterySize()
    ' Each control is enabled or shown from its own radio's current Checked value, so these
    ' assignments give the same result in any order.
    lblMaxGeneric.Visible = rbACGeneric.Checked
    nudMpptNumber.Enabled = rbDCManaged.Checked
    lblMaxDCManaged.Visible = rbDCManaged.Checked
    nudDCShuntAmps.Enabled = rbDC.Checked
    nudDCShuntVolts.Enabled = rbDC.Checked
    lblMaxDC.Visible = rbDC.Checked

    GetMinimumSpproSpec()
  End Sub

  Private Sub nudDcMppt_ValueChanged(sender As Object, e As EventArgs) Handles nudMpptNumber.ValueChanged
    ' Rounding to a whole count writes Value back. When the value was already whole, no further
    ' ValueChanged is raised.
    nudMpptNumber.Value = RealRound(nudMpptNumber.Value, 0)
    UpdateMaxDCManagedLabel()
  End Sub

  Private Sub nudDCShuntAmps_ValueChanged(sender As Object, e As EventArgs) Handles nudDCShuntAmps.ValueChanged
    nudDCShuntAmps.Value = RealRound(nudDCShuntAmps.Value, 0)
    UpdateMaxDCLabel()
  End Sub

  Private Sub Page4ObjectsClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbACPhaseThree.CheckedChanged, nudNoKacosL4.ValueChanged, nudNoKacosL3.ValueChanged, nudNoKacosL2.ValueChanged, nudNoKacos.ValueChanged, rbACAbb.CheckedChanged, rbACKaco.CheckedChanged, rbACFronius.CheckedChanged, rbACSelectSun.CheckedChanged, rbACPhaseSingle.CheckedChanged, rbACKaco2014.CheckedChanged, rbACKaco2013.CheckedChanged, rbACAbbUno.CheckedChanged, rbACAbbPvi.CheckedChanged, rbACGen24.CheckedChanged
    ' This runs for every inverter brand, phase and per-line count change. The four counts are
    ' rounded first so the phase tests below compare whole numbers.
    nudNoKacos.Value = RealRound(nudNoKacos.Value, 0)
    nudNoKacosL2.Value = RealRound(nudNoKacosL2.Value, 0)
    nudNoKacosL3.Value = RealRound(nudNoKacosL3.Value, 0)
    nudNoKacosL4.Value = RealRound(nudNoKacosL4.Value, 0)

    'AC Phase Three MultiPhase check box
    If rbMultiPhase.Checked And (cbMultiPhase.Text = "Three Phase" Or cbMultiPhase.Text = "Three Phase + Split") Then
      ' Three-phase AC solar is offered only for a three-phase multi-phase system with one of
      ' these two brands; otherwise single phase is forced. Setting that Checked raises
      ' CheckedChanged and re-enters this handler, and the nested pass finds the phase radios
      ' already settled.
      rbACPhaseThree.Enabled = rbACFronius.Checked Or rbACSelectSun.Checked
    Else
      rbACPhaseThree.Enabled = False
    End If
    If Not rbACPhaseThree.Enabled Then rbACPhaseSingle.Checked = True
    ' SelectSun is three-phase only, so the single-phase option is locked out.
    If rbACSelectSun.Checked Then
      rbACPhaseSingle.Enabled = False
      rbACPhaseThree.Checked = True
    Else
      rbACPhaseSingle.Enabled = True
    End If
    lblACPhaseThree.Enabled = rbACPhaseThree.Checked

    'Enable all appropriate options given MultiPhase and Phase Three configurations
    gbACAbb.Enabled = rbACAbb.Checked
    gbACKacoYearOfManufacture.Enabled = rbACKaco.Checked
    ' Per-line counts open by configuration: L2 for two- and three-phase, L3 for three-phase, and
    ' L4 for the split-phase layouts.
    nudNoKacosL2.Enabled = rbMultiPhase.Checked And (cbMultiPhase.Text = "Two Phase (120°)" Or cbMultiPhase.Text = "Three Phase" Or cbMultiPhase.Text = "Three Phase + Split")
    nudNoKacosL3.Enabled = rbMultiPhase.Checked And (cbMultiPhase.Text = "Three Phase" Or cbMultiPhase.Text = "Three Phase + Split")
    nudNoKacosL4.Enabled = rbMultiPhase.Checked And (cbMultiPhase.Text = "Three Phase + Split" Or cbMultiPhase.Text = "Split Phase (180°)")
    ' A three-phase inverter is counted on L1, so L2 and L3 follow it and L4 is closed.
    If rbACPhaseThree.Checked Then
      nudNoKacosL2.Enabled = nudNoKacos.Value > 0
      nudNoKacosL3.Enabled = nudNoKacos.Value > 0
      nudNoKacosL4.Enabled = False
    End If
    ' Disabled lines are zeroed so they drop out of the total and the phase count below.
    If Not nudNoKacosL2.Enabled Then nudNoKacosL2.Value = 0
    If Not nudNoKacosL3.Enabled Then nudNoKacosL3.Value = 0
    If Not nudNoKacosL4.Enabled Then nudNoKacosL4.Value = 0
    lblNoKacosL2.Enabled = nudNoKacosL2.Enabled
    lblNoKacosL3.Enabled = nudNoKacosL3.Enabled
    lblNoKacosL4.Enabled = nudNoKacosL4.Enabled

    'Enforce common sense for Single Phase versus AC Managed!
    If rbMultiPhase.Checked And rbACPhaseSingle.Checked Then
      ' Single-phase AC solar on a multi-phase system may sit on another line, so L1 may be zero.
      ' Every other case needs at least one inverter on L1, and Value is raised first so it stays
      ' inside the new minimum.
      nudNoKacos.Minimum = 0
    Else
      If nudNoKacos.Value < 1 Then nudNoKacos.Value = 1
      nudNoKacos.Minimum = 1
    End If
    'Limit Number of Phases With Solar
    If (nudNoKacos.Value + nudNoKacosL2.Value + nudNoKacosL3.Value + nudNoKacosL4.Value) = 0 Then
      ' A layout whose counts are all zero is coloured as bad and the phase error label is shown.
      nudNoKacos.ForeColor = EasyStart.COLOUR_BAD
      nudNoKacosL2.ForeColor = EasyStart.COLOUR_BAD
      nudNoKacosL3.ForeColor = EasyStart.COLOUR_BAD
      nudNoKacosL4.ForeColor = EasyStart.COLOUR_BAD
      lblAcManagedPhaseError.Visible = True
    Else
      nudNoKacos.ForeColor = EasyStart.COLOUR_NORMAL
      nudNoKacosL2.ForeColor = EasyStart.COLOUR_NORMAL
      nudNoKacosL3.ForeColor = EasyStart.COLOUR_NORMAL
      nudNoKacosL4.ForeColor = EasyStart.COLOUR_NORMAL
      lblAcManagedPhaseError.Visible = False
    End If
    ' Counts the lines that carry at least one inverter: counts 2, 0, 1, 0 give 2 phases. A
    ' three-phase inverter overrides the count to 3.
    NumberOfPhasesWithACSolar = 0
    If nudNoKacos.Value > 0 Then NumberOfPhasesWithACSolar += 1
    If nudNoKacosL2.Value > 0 Then NumberOfPhasesWithACSolar += 1
    If nudNoKacosL3.Value > 0 Then NumberOfPhasesWithACSolar += 1
    If nudNoKacosL4.Value > 0 Then NumberOfPhasesWithACSolar += 1
    If rbACPhaseThree.Checked Then NumberOfPhasesWithACSolar = 3
    If NumberOfPhasesWithACSolar = 0 Then
      nudNoKacos.ForeColor = EasyStart.COLOUR_BAD
      nudNoKacosL2.ForeColor = EasyStart.COLOUR_BAD
      nudNoKacosL3.ForeColor = EasyStart.COLOUR_BAD
      nudNoKacosL4.ForeColor = EasyStart.COLOUR_BAD
      lblAcManagedPhaseError.Visible = True
    Else
      nudNoKacos.ForeColor = EasyStart.COLOUR_NORMAL
      nudNoKacosL2.ForeColor = EasyStart.COLOUR_NORMAL
      nudNoKacosL3.ForeColor = EasyStart.COLOUR_NORMAL
      nudNoKacosL4.ForeColor = EasyStart.COLOUR_NORMAL
      lblAcManagedPhaseError.Visible = False
    End If
    ' The stored count is never below 1, even while the error label is showing, so readers of
    ' NumberOfPhasesWithACSolar never see 0.
    NumberOfPhasesWithACSolar = Math.Max(NumberOfPhasesWithACSolar, 1)

    UpdateIslandingDetails()
    CheckMinBatterySize()
    GetMinimumSpproSpec()
  End Sub

  Private Sub rbOffGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOffGrid.CheckedChanged
    ' Off-grid requires automatic generator control, so this selects it. Page5ObjectsClicked also
    ' runs for the same event.
    If rbOffGrid.Checked Then rbGenAuto.Checked = True
  End Sub

  'Page 5
  Private Sub Page5ObjectsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSelfConsume.CheckedChanged, rbBackupPower.CheckedChanged, rbPeakDemandLimit.CheckedChanged, rbOffGrid.CheckedChanged, chkWeeklyRecharge.CheckStateChanged
    nudMaxSupport.Enabled = rbSelfConsume.Checked
    ' Recharge day and time need both self-consumption and the weekly recharge box.
    cbRechargeDay.Enabled = rbSelfConsume.Checked And chkWeeklyRecharge.Checked
    dtpRechargeTime.Enabled = rbSelfConsume.Checked And chkWeeklyRecharge.Checked

    lblSelfConsumeNotice.ForeColor = EasyStart.COLOUR_BLUE
    lblSelfConsumeNotice.Text = "Default support limit based on battery capacity."
    ' The default-support notice shows only for self-consumption, only while the support value has
    ' not been edited since the last capacity change, and only while it is under Max25Rating.
    lblSelfConsumeNotice.Visible = (rbSelfConsume.Checked) And (Not UserHasChangedMaxSupport) And (nudMaxSupport.Value < Max25Rating)

    lblBackupPowerNotice.ForeColor = EasyStart.COLOUR_BLUE
    ' This is the usable backup energy down to shutdown SoC: 48 V, 400 Ah and 20 percent give 48 *
    ' 400 * 0.8 / 1000, shown as 15.4 kWh.
    lblBackupPowerNotice.Text = "Total backup capacity is " & Format(Volts * CType(nudBattCapacity.Value, Single) * CType(1 - nudShutdownSoC.Value / 100, Single) / 1000, "#0.0") & " kWh."
    lblBackupPowerNotice.Visible = rbBackupPower.Checked

    ' UpdateIslandingDetails runs before the off-grid text is built, so Islanding is current when
    ' it is formatted.
    UpdateIslandingDetails()
    lblOffGridNotice.ForeColor = EasyStart.COLOUR_BLUE
    lblOffGridNotice.Text = "Maximum AC Solar output will be " & Format(Islanding, "#0.0") & " kW" & _PER_PHASE & "."
    lblOffGridNotice.Visible = rbOffGrid.Checked And rbACManaged.Checked
    GetMinimumBatteryModules()
  End Sub

  Private Sub nudMaxSupport_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMaxSupport.ValueChanged
    ' Any change, including this rounding, marks the support value as user-set and hides the
    ' default notice until a capacity change clears the flag.
    nudMaxSupport.Value = RealRound(nudMaxSupport.Value, 1)
    lblSelfConsumeNotice.Visible = False
    UserHasChangedMaxSupport = True
  End Sub

  Private Sub Page5AObjects_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStandalone.CheckedChanged, rbSolarHybrid.CheckedChanged
    ' The region list is usable only for standalone operation.
    cbRegion.Enabled = rbStandalone.Checked
  End Sub

  Private Sub cbRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRegion.SelectedIndexChanged, cbRegion.DropDown
    ' ForeColor returns to COLOUR_NORMAL whenever the list is opened or its selection changes.
    cbRegion.ForeColor = EasyStart.COLOUR_NORMAL
  End Sub

  'Page 6
  Private Sub Page6_Options_UpdateGenerator(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExtCT.CheckedChanged, chkGFGB.CheckedChanged, nudExtCTRatio.ValueChanged
    ' This shares three events with Page6_Options_ObjectsClicked, so both handlers run for them.
    ' The generator recommendation is refreshed only when GridExportLimitKW is positive.
    nudExtCTRatio.Value = RealRound(nudExtCTRatio.Value, 0)
    If GridExportLimitKW > 0 Then UpdateRecommendedGenerator()
  End Sub

  Private Sub Page6_Options_ObjectsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExtCT.CheckedChanged, chkGFGB.CheckedChanged, chkStorm.CheckedChanged, chkAcSourceLimit.CheckedChanged, nudExtCTRatio.ValueChanged, nudGridInputLimit.ValueChanged, nudGridExportLimit.ValueChanged
    ' The three flags start true and each rule below can only turn one off, so an option stays
    ' available only if no rule excludes it.
    Dim eChk, eChk_GFGB, eChk_Storm As Boolean
    nudGridInputLimit.Value = RealRound(nudGridInputLimit.Value, 1)
    nudGridExportLimit.Value = RealRound(nudGridExportLimit.Value, 1)

    'Enable Storm Stop
    eChk_Storm = True
    eChk_GFGB = True
    eChk = True

    'Disable Storm Stop for OffGrid
    If rbOffGrid.Checked Then eChk_Storm = False

    'lblExtCTNotice
    If ExternalContactorIsRequired Then
      lblExtCTNotice.Visible = True
      If chkExtCT.Checked Then
        lblExtCTNotice.ForeColor = EasyStart.COLOUR_BLUE
      Else
        lblExtCTNotice.ForeColor = EasyStart.COLOUR_BAD
      End If
    Else
      lblExtCTNotice.Visible = False
    End If

    'Ground-Fault
    If NominalInverterVoltage = 120 Then eChk_GFGB = False 'Turn Ground Fault Circuit Breaker Option off for 120 Volt
    If rbACGeneric.Checked Then eChk_GFGB = False
    If rbOffGrid.Checked Then eChk_GFGB = False
    If chkExtCT.Checked Then eChk_GFGB = False

    ' A disabled option is also unchecked, so a choice made earlier does not survive a change that
    ' excludes it.
    If eChk_GFGB Then
      chkGFGB.Enabled = True
    Else
      chkGFGB.Enabled = False
      chkGFGB.Checked = False
    End If

    'Ext CT
    If chkGFGB.Checked Then eChk = False
    ' Together with the rule above, at most one of chkExtCT and chkGFGB ends up checked: a checked
    ' chkExtCT clears chkGFGB first, and a checked chkGFGB locks chkExtCT off. Clearing a box
    ' raises CheckedChanged and re-enters this handler.
    If eChk Then
      chkExtCT.Enabled = True
    Else
      chkExtCT.Enabled = False
      chkExtCT.Checked = False
    End If

    'Storm
    If eChk_Storm Then
      chkStorm.Enabled = True
    Else
      chkStorm.Enabled = False
      chkStorm.Checked = False
    End If

    ' UpdateAcSourceLimits receives the same event arguments before the AC source limit box is
    ' locked. Peak demand limiting forces the box on, and off-grid forces it off.
    UpdateAcSourceLimits(sender, e)
    If rbPeakDemandLimit.Checked Then
      chkAcSourceLimit.Enabled = False
      chkAcSourceLimit.Checked = True
    ElseIf rbOffGrid.Checked Then
      chkAcSourceLimit.Enabled = False
      chkAcSourceLimit.Checked = False
    Else
      chkAcSourceLimit.Enabled = True
    End If

    lblExtCTDesc.Enabled = chkExtCT.Checked
    lblExtCTRatio.Enabled = chkExtCT.Checked
    nudExtCTRatio.Enabled = chkExtCT.Checked
    lblExtCT_A5A.Enabled = chkExtCT.Checked
    lblGFGB.Enabled = chkGFGB.Checked
    lblStorm.Enabled = chkStorm.Checked

    lblAcSourceLimitDesc.Enabled = chkAcSourceLimit.Checked
    nudGridInputLimit.Enabled = chkAcSourceLimit.Checked
    lblGridInputLimit.Enabled = chkAcSourceLimit.Checked
    lblGridInputLimitkW.Enabled = chkAcSourceLimit.Checked

    lblAcSourceLimitNotice.ForeColor = EasyStart.COLOUR_BLUE
    ' The load ceiling is the grid input limit plus Max25Rating, e.g. 10.0 + 5 shows 15.0 kW.
    lblAcSourceLimitNotice.Text = "Load power must be less than " & Format(nudGridInputLimit.Value + Max25Rating, "#0.0") & " kW" & _PER_PHASE & "."
    lblAcSourceLimitNotice.Visible = chkAcSourceLimit.Checked
    ' With generic AC solar the export limit cannot be set, and its notice label shows instead.
    lblGridExportLimit.Enabled = chkAcSourceLimit.Checked And Not rbACGeneric.Checked
    nudGridExportLimit.Enabled = chkAcSourceLimit.Checked And Not rbACGeneric.Checked
    lblGridExportLimitkW.Enabled = chkAcSourceLimit.Checked And Not rbACGeneric.Checked
    lblGridExportLimitNotice.Visible = chkAcSourceLimit.Checked And rbACGeneric.Checked
  End Sub

  'Page 7
  Private Sub Page7_GenObjectsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGenManual.CheckedChanged, rbGenAuto.CheckedChanged, rbGenNone.CheckedChanged, nudGenSize.ValueChanged
    ' Handles generator mode and size. The size spinner is rounded first, which raises this
    ' handler once more when the value changes.
    Dim TmpValue, TmpMin As Single

    nudGenSize.Value = RealRound(nudGenSize.Value, 1)
    'Enable appropriate objects
    If rbGenNone.Checked Then
      lblGenSize.Enabled = False
      nudGenSize.Enabled = False
      lblGenSizekVA.Enabled = False
    Else
      lblGenSize.Enabled = True
      nudGenSize.Enabled = True
      lblGenSizekVA.Enabled = True
    End If

    ' The recommendation label shows for off-grid sites whenever automatic generator control is
    ' not chosen.
    lblGenRecommendedOffGrid.Visible = (Not rbGenAuto.Checked) And rbOffGrid.Checked

    'Enable setpoints if applicable
    If rbACManaged.Checked And (rbGenAuto.Checked Or rbGenManual.Checked) Then
      lblAcCoupledPowerReductionFromAcSource.Enabled = True
      lblAcCoupledPowerReductionFromAcSourceDesc.Enabled = True
      nudAcCoupledPowerReductionFromAcSource.Enabled = True
      lblAcCoupledPowerReductionFromAcSourceKW.Enabled = True

      ' Set Max Power Reduction From AC Source equal to Maximum Supported AC Power available per Generator Size
      ' Set Minimum Power Reduction From AC Source equal to Maximum Continuous AC Power available per Generator Size
      TmpValue = Math.Min(CType(nudGenSize.Value, Single) / PowerFactor, 100)
      TmpMin = TmpValue * GeneratorMinimumLoad
      ' Each value is multiplied by BatteryCRatingLead, rounded to a whole number by VB's
      ' round-half-to-even conversion, then divided by 10, so a product of 123.46 becomes 12.3.
      TmpValue = CType(CType(TmpValue * BatteryCRatingLead, Integer) / 10, Single)
      TmpMin = CType(CType(TmpMin * BatteryCRatingLead, Integer) / 10, Single)
      ' The Maximum is set before the value is fitted to TmpMin, so the fit sees the new ceiling.
      SafelySetNudMaximum(nudAcCoupledPowerReductionFromAcSource, New Decimal(TmpValue))
      FitNumericUpDown(nudAcCoupledPowerReductionFromAcSource, New Decimal(TmpMin))
    Else
      lblAcCoupledPowerReductionFromAcSource.Enabled = False
      lblAcCoupledPowerReductionFromAcSourceDesc.Enabled = False
      nudAcCoupledPowerReductionFromAcSource.Enabled = False
      lblAcCoupledPowerReductionFromAcSourceKW.Enabled = False
      ' The reduction is zeroed when it does not apply, so no stale value is kept.
      nudAcCoupledPowerReductionFromAcSource.Value = 0
    End If

    ' Update Periodic Charge on Page 8
    If rbOffGrid.Checked Then
      ' Only Force Enable Periodic Charge for batteries that support it
      If Not SelectedBatteryKitIsManagedWithBMS Then chkPeriodicCharge.Checked = True
      chkPeriodicCharge.Enabled = True
    Else
      ' Outside off-grid the periodic charge option is cleared and locked, and
      ' chkPeriodicCharge_CheckedChanged then disables its group.
      chkPeriodicCharge.Checked = False
      chkPeriodicCharge.Enabled = False
    End If

    GetMinimumSpproSpec()
    ' This is evaluated after GetMinimumSpproSpec, so the comparison uses MinGenSize as that call
    ' leaves it. Only off-grid sites show the undersize warning.
    If rbOffGrid.Checked And CType(nudGenSize.Value, Single) < MinGenSize Then
      lblGeneratorUndersize.Visible = True
    Else
      lblGeneratorUndersize.Visible = False
    End If
  End Sub

  Private Sub chkGeneratorIsSinglePhase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneratorIsSinglePhase.CheckedChanged
    UpdateRecommendedGenerator()
  End Sub

  Private Sub nudAcCoupledPowerReductionFromAcSource_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudAcCoupledPowerReductionFromAcSource.ValueChanged
    nudAcCoupledPowerReductionFromAcSource.Value = RealRound(nudAcCoupledPowerReductionFromAcSource.Value, 1)
  End Sub

  'Page 8
  Private Sub Page8_GenObjectsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenLockout.CheckedChanged
    gbGenLockout.Enabled = chkGenLockout.Checked
  End Sub

  Private Sub nudGenStartSoC_ValueChanged(sender As Object, e As EventArgs) Handles nudGenStartSoC.ValueChanged
    ' Start and stop SoC keep a 3-point gap by raising stop: start 40 with stop 42 sets stop to
    ' 43.
    nudGenStartSoC.Value = RealRound(nudGenStartSoC.Value, 0)
    If nudGenStopSoC.Value < (nudGenStartSoC.Value + 3) Then
      SafelySetNudValue(nudGenStopSoC, nudGenStartSoC.Value + 3)
    End If
  End Sub

  Private Sub nudGenStopSoC_ValueChanged(sender As Object, e As EventArgs) Handles nudGenStopSoC.ValueChanged
    nudGenStopSoC.Value = RealRound(nudGenStopSoC.Value, 0)
    ' Moving stop too close to start pulls start down: stop 41 with start 40 sets start to 38.
    If nudGenStopSoC.Value < (nudGenStartSoC.Value + 3) Then
      SafelySetNudValue(nudGenStartSoC, nudGenStopSoC.Value - 3)
    End If
  End Sub

  Private Sub nudGenLockoutOverrideStartSoC_ValueChanged(sender As Object, e As EventArgs) Handles nudGenLockoutOverrideStartSoC.ValueChanged
    ' The lockout override pair keeps the same 3-point gap as the normal start/stop pair, but
    ' without rounding.
    If nudGenLockoutOverrideStopSoC.Value < (nudGenLockoutOverrideStartSoC.Value + 3) Then
      SafelySetNudValue(nudGenLockoutOverrideStopSoC, nudGenLockoutOverrideStartSoC.Value + 3)
    End If
  End Sub

  Private Sub nudGenLockoutOverrideStopSoC_ValueChanged(sender As Object, e As EventArgs) Handles nudGenLockoutOverrideStopSoC.ValueChanged
    If nudGenLockoutOverrideStopSoC.Value < (nudGenLockoutOverrideStartSoC.Value + 3) Then
      SafelySetNudValue(nudGenLockoutOverrideStartSoC, nudGenLockoutOverrideStopSoC.Value - 3)
    End If
  End Sub

  Private Sub nudGen_LowBatteryToStartGenFullLoad_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudGen_LowBatteryToStartGenFullLoad.ValueChanged
    ' The full-load start threshold may not exceed the no-load threshold. Raising full-load above
    ' it drags no-load up to the same value, and the handler below drags full-load down in the
    ' reverse case.
    If nudGen_LowBatteryToStartGenNoLoad.Value < nudGen_LowBatteryToStartGenFullLoad.Value Then
      SafelySetNudValue(nudGen_LowBatteryToStartGenNoLoad, nudGen_LowBatteryToStartGenFullLoad.Value)
    End If
  End Sub

  Private Sub nudGen_LowBatteryToStartGenNoLoad_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudGen_LowBatteryToStartGenNoLoad.ValueChanged
    If nudGen_LowBatteryToStartGenNoLoad.Value < nudGen_LowBatteryToStartGenFullLoad.Value Then
      SafelySetNudValue(nudGen_LowBatteryToStartGenFullLoad, nudGen_LowBatteryToStartGenNoLoad.Value)
    End If
  End Sub

  Private Sub chkPeriodicCharge_CheckedChanged(sender As Object, e As EventArgs) Handles chkPeriodicCharge.CheckedChanged
    gbPeriodicCharge.Enabled = chkPeriodicCharge.Checked
  End Sub

  Private Sub rbPeriodicChargeFloat_CheckedChanged(sender As Object, e As EventArgs) Handles rbPeriodicChargeFloat.CheckedChanged
    GetMinimumSpproSpec()
  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
    ' The connection controls unlock only after the save call returns True, and only for USB
    ' configuration. A False result leaves them as they were.
    If mSite.fnSaveSiteOrSaveSiteAs(False) Then
      ' Only enable Connect and Send if Save was successful.
      If rbUSBConfig.Checked Then
        lblConnectUSB.Enabled = True
        lblConnectNonUSB.Enabled = True
        lblUserAccessPassword.Enabled = True
        tbUserAccessPassword.Enabled = True
        btnConnectSend.Enabled = True
      End If
    End If
  End Sub

  Private Sub btnConnectSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectSend.Click
    ' Hands the password to the main form and connects only when disconnected. ConnectionStatus is
    ' then read again, so a connection made by that call goes straight to sending; if it is still
    ' not connected, this form stays open.
    My.Forms.fclsMain.tbUserAccessPassword.Text = tbUserAccessPassword.Text
    If (ConnectionStatus = enConnectionStatus.Disconnected) Then My.Forms.fclsMain.subConnectToInverterFromFileMenu(enConnectionPurpose.Normal)
    If (ConnectionStatus = enConnectionStatus.Connected) Then
      My.Forms.fclsMain.SetConfiguration(False, False)
      Me.Close()
    End If
  End Sub
End Class
