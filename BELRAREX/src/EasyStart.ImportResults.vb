' Loads a saved wizard result into the EasyStart form by driving the wizard the way a user would,
' page by page. It sets each page's controls from the fields of ImportedWizard and then moves
' forward with btnNext, so each page is filled only after the earlier choices have enabled or
' shown its controls. Numeric fields go through CompareAndFitValueToNUD, and a False result stops
' the import. Each unknown or invalid text value shows a message and leaves the method. The wizard
' then stays on whatever page it had reached, with the values set so far.
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports AxAcroPDFLib



Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the wizard in a fixed order: site type, system configuration, battery, renewables,
    ''' unit application, compliance and region, extra options, then generator settings. Each step
    ''' depends on the controls that the earlier clicks made visible or enabled. There is no
    ''' rollback, so an early Exit Sub leaves a partly filled wizard for the user to finish or
    ''' restart.
    ''' </summary>
    Public Sub ImportWizardResultsFromFile()
        Dim ImportStatus As Boolean
        ' Every value below is read through this local variable. lblNewSite_Click is then called
        ' directly with Nothing for the sender and event arguments to reset the wizard to a new
        ' site, so that handler must not rely on either argument.
        Dim WizImportValues As WizardResult = ImportedWizard

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' initializes, creates a new site, clicks <next>
        lblNewSite_Click(Nothing, Nothing)

        'set the site name
        If WizImportValues.SiteName Is Nothing Then
            ' A missing site name stops the import before anything else is changed beyond the
            ' fresh site.
            MessageBox.Show("Error: Site Name is missing. Cannot continue.")
            Exit Sub
        Else
            tbSiteName.Text = WizImportValues.SiteName
        End If

        'set for single/multi and for powerchain
        Select Case WizImportValues.MultiPhase
            ' Only "Single" and "Powerchain" are accepted here; any other value, including
            ' Nothing, reaches Case Else and aborts.
            Case "Single"
                rbSingle.Checked = True
            Case "Powerchain"
                rbMultiPhase.Checked = True

                ' Several spellings map to the same combo entry. An unrecognised Powerchain value
                ' has no Case Else, so the combo keeps its current text and the import continues.
                ' ChrW(176) is the degree sign, which gives combo text such as "Two Phase (120°)".
                Select Case WizImportValues.Powerchain
                    Case "Multi Single", "MultiSingle", "One"
                        cbMultiPhase.Text = "Multi Single Phase"
                    Case "Two"
                        cbMultiPhase.Text = "Two Phase (120" & ChrW(176) & ")"
                    Case "Three"
                        cbMultiPhase.Text = "Three Phase"
                    Case "Split"
                        cbMultiPhase.Text = "Split Phase (180" & ChrW(176) & ")"
                End Select

                ' The label's current text is passed as the display name for this field. This
                ' check applies only to the Powerchain path; single-phase sites skip it.
                If CompareAndFitValueToNUD(nudInvertersPerPhase, WizImportValues.InvertersPerPhase, lblInvertersPerPhase.Text) = False Then
                    Exit Sub
                End If

            Case Else
                MessageBox.Show("Error: Value for Single or Multi from file is unknown.")
                Exit Sub
        End Select

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' System Configuration - BEGIN
        ' BUGFIX version 4.6.1: moving "Manual Config" to beginning of section so as to properly refresh control values and deter upcoming error messages
        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        rbManualConfig.PerformClick()
        ' Manual configuration has to be selected before the model is written, so the model combo
        ' is in its manual state when the text is set. DoEvents then lets the form process queued
        ' messages from that change before Next moves on.
        cbInverterModels.Text = WizImportValues.InverterModel
        System.Windows.Forms.Application.DoEvents()

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' nicks next btn, batt config
        btnNext.PerformClick()

        ' "Standard" selects a stock battery module by name. "Custom" builds the battery from
        ' chemistry, capacity and charge limit. Any other value aborts.
        If WizImportValues.BatteryConfiguration = "Standard" Then


            ' Most file tokens map to a form constant with the same name. Two map to constants
            ' named differently: "ZYC_Simpo5000" maps to ZycSimpo5000 and "Discover_5120" maps to
            ' Discover5120. A token that is not listed aborts the import.
            Select Case WizImportValues.BatteryModel
                Case "RESU3" : cbMyGridModel.Text = RESU3
                Case "RESU6" : cbMyGridModel.Text = RESU6
                Case "RESU10" : cbMyGridModel.Text = RESU10
                Case "RESU12" : cbMyGridModel.Text = RESU12
                Case "RESU13" : cbMyGridModel.Text = RESU13
                Case "RESU3_3" : cbMyGridModel.Text = RESU3_3
                Case "RESU6_6" : cbMyGridModel.Text = RESU6_6
                Case "RESU10_10" : cbMyGridModel.Text = RESU10_10
                Case "RESU12_12" : cbMyGridModel.Text = RESU12_12
                Case "RESU13_13" : cbMyGridModel.Text = RESU13_13
                Case "RESU6_3" : cbMyGridModel.Text = RESU6_3
                Case "RESU10_3" : cbMyGridModel.Text = RESU10_3
                Case "RESU10_6" : cbMyGridModel.Text = RESU10_6
                Case "M4863P3S4" : cbMyGridModel.Text = M4863P3S4
                Case "M4863P3S5" : cbMyGridModel.Text = M4863P3S5
                Case "M48126P3S7" : cbMyGridModel.Text = M48126P3S7
                Case "BBOX025" : cbMyGridModel.Text = BBOX025
                Case "BBOX035" : cbMyGridModel.Text = BBOX035
                Case "BBOX138" : cbMyGridModel.Text = BBOX138
                Case "BBOX165" : cbMyGridModel.Text = BBOX165
                Case "BLVL154" : cbMyGridModel.Text = BLVL154
                Case "BLVS040" : cbMyGridModel.Text = BLVS040
                Case "BLVFLEX5" : cbMyGridModel.Text = BLVFLEX5
                Case "SONNEN_6" : cbMyGridModel.Text = SONNEN_6
                Case "SONNEN_9" : cbMyGridModel.Text = SONNEN_9
                Case "Pylon_US2000" : cbMyGridModel.Text = Pylon_US2000
                Case "Pylon_US3000" : cbMyGridModel.Text = Pylon_US3000
                Case "Pylon_US3000C" : cbMyGridModel.Text = Pylon_US3000C
                Case "Pylon_US5000B" : cbMyGridModel.Text = Pylon_US5000B
                Case "GenZ_040" : cbMyGridModel.Text = GenZ_040
                Case "GenZ_060" : cbMyGridModel.Text = GenZ_060
                Case "PowerPlus_2433P" : cbMyGridModel.Text = PowerPlus_2433P
                Case "PowerPlus_4833P" : cbMyGridModel.Text = PowerPlus_4833P
                Case "PowerPlus_4838P" : cbMyGridModel.Text = PowerPlus_4838P
                Case "PowerPlus_4840P" : cbMyGridModel.Text = PowerPlus_4840P
                Case "PowerPlus_12033P" : cbMyGridModel.Text = PowerPlus_12033P
                Case "Cegasa_PRO_S_180" : cbMyGridModel.Text = Cegasa_PRO_S_180
                Case "Cegasa_PRO_S_280" : cbMyGridModel.Text = Cegasa_PRO_S_280
                Case "SELECTCELL280E" : cbMyGridModel.Text = SELECTCELL280E
                Case "Murata_IJ1101M" : cbMyGridModel.Text = Murata_IJ1101M
                Case "Cegasa48_PRO_P_280" : cbMyGridModel.Text = Cegasa48_PRO_P_280
                Case "ZYC_Simpo5000" : cbMyGridModel.Text = ZycSimpo5000
                Case "Dyness_PBP200" : cbMyGridModel.Text = Dyness_PBP200
                Case "Discover_5120" : cbMyGridModel.Text = Discover5120

                Case Else
                    MessageBox.Show("Error: Battery Module from file is unknown.")
                    Exit Sub
            End Select

            ' The module count is checked only in the Standard branch, after the model has been
            ' chosen.
            If CompareAndFitValueToNUD(nudBatteryCount, WizImportValues.BatteryCount, "Battery Qty") = False Then
                Exit Sub
            End If

        ElseIf WizImportValues.BatteryConfiguration = "Custom" Then

            ' Custom mode is clicked before the chemistry buttons, so the custom controls are
            ' active when they are set.
            rbCustom.PerformClick()
            Select Case WizImportValues.CustomBattery
                Case "Sealed"
                    rbSealed.PerformClick()
                Case "Flooded"
                    rbFlooded.PerformClick()
                Case "Lithium"
                    rbLithium.PerformClick()
                Case Else
                    MessageBox.Show("Custom Battery is invalid. The import cannot continue.")
                    Exit Sub
            End Select

            ' IsTrue turns the file's text flag into the checkbox state.
            ckBatteryUseMidpoint.Checked = IsTrue(WizImportValues.UseMidpoint)


            If CompareAndFitValueToNUD(nudBattCapacity, WizImportValues.BatteryCapacity, "Battery Capacity") = False Then
                Exit Sub
            End If

            If CompareAndFitValueToNUD(nudChargePercent, WizImportValues.MaxChargePercent, lblMaxChargeA.Text) = False Then
                Exit Sub
            End If


        Else
            MessageBox.Show("Error: Value for Battery Configuration from file is unknown.")
            Exit Sub
        End If


        ' These SoC limits apply to both the Standard and Custom battery paths, so they are set
        ' after the branch.
        If CompareAndFitValueToNUD(nudSupportSoC, WizImportValues.SupportSoC, "SoC Support Limit") = False Then
            Exit Sub
        End If

        If CompareAndFitValueToNUD(nudShutdownSoC, WizImportValues.ShutdownSoC, lblShutdownSoC.Text) = False Then
            Exit Sub
        End If

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        btnNext.PerformClick()
        ' next button solar integration,

        Select Case WizImportValues.SourceOfRenewables
            ' Managed AC is the only renewables choice that opens a further page: Next is clicked
            ' inside this case to reach the AC solar type screen.
            Case "Managed AC", "ManagedAC"

                rbACManaged.PerformClick()
                btnNext.PerformClick()
                ' next button, AC solar type


                Select Case WizImportValues.ACSolarFamily
                    ' ABB and Kaco need two clicks: first the family button, then the specific
                    ' series button that the family choice exposes. Each accepted spelling is
                    ' listed explicitly.
                    Case "ABB PVI", "ABBPVI", "AbbPvi", "ABBPvi"
                        rbACAbb.PerformClick()
                        rbACAbbPvi.PerformClick()

                    Case "ABB UNO", "ABBUNO", "AbbUno", "ABBUno"
                        rbACAbb.PerformClick()
                        rbACAbbUno.PerformClick()

                    Case "Fronius", "Fronius SnapIN", "Fronius SnapINverter"
                        rbACFronius.PerformClick()

                    Case "FroniusGen24"
                        rbACGen24.PerformClick()

                    Case "Kaco2013"
                        rbACKaco.PerformClick()
                        rbACKaco2013.PerformClick()

                    Case "Kaco2014"
                        rbACKaco.PerformClick()
                        rbACKaco2014.PerformClick()

                    Case "SelectSun"
                        rbACSelectSun.PerformClick()

                    Case Else
                        MessageBox.Show("Error: Value for ACSolarFamily from file is unknown.")
                        Exit Sub
                End Select


                ' The phase count is set before the per-line inverter counts that follow.
                Select Case WizImportValues.ACSolarPhases
                    Case "Single"
                        rbACPhaseSingle.PerformClick()
                    Case "Three"
                        rbACPhaseThree.PerformClick()
                    Case Else
                        MessageBox.Show("Error: Value for ACSolarPhases from file is unknown.")
                        Exit Sub
                End Select


                '''''''''''''''''''''''''''''''''''''''''''''''

                If CompareAndFitValueToNUD(nudNoKacos, WizImportValues.ACSolarInvertersL1, lblNoKacosL1.Text) = False Then Exit Sub
                ' Counts are set for lines L1 to L4 in order, and the first value that fails stops
                ' the import. The section then stays on the managed AC screen, and the shared Next
                ' click after the Select moves forward from there.
                If CompareAndFitValueToNUD(nudNoKacosL2, WizImportValues.ACSolarInvertersL2, lblNoKacosL2.Text) = False Then Exit Sub
                If CompareAndFitValueToNUD(nudNoKacosL3, WizImportValues.ACSolarInvertersL3, lblNoKacosL3.Text) = False Then Exit Sub
                If CompareAndFitValueToNUD(nudNoKacosL4, WizImportValues.ACSolarInvertersL4, lblNoKacosL4.Text) = False Then Exit Sub

                ' stay inside the managed AC screen
                ' '''''''''''''''''''''''''''''''''''''''''''

            Case "Generic AC", "GenericAC"
                ' Generic AC needs only the selection; it has no further values.
                rbACGeneric.PerformClick()

            Case "DC"
                rbDC.PerformClick()
                ' Shunt amps are set before shunt volts. A failure on either one stops the import.
                If CompareAndFitValueToNUD(nudDCShuntAmps, WizImportValues.DCShuntAmps, lblDCShuntA.Text) = False Then
                    Exit Sub
                End If
                If CompareAndFitValueToNUD(nudDCShuntVolts, WizImportValues.DCShuntVolts, lblDCShuntV.Text) = False Then
                    Exit Sub
                End If

            Case "None"
                ' "None" records that there are no renewables.
                rbNoRenew.PerformClick()

            Case Else
                MessageBox.Show("Source of Renewables is invalid. The import cannot continue.")
                Exit Sub
        End Select

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        btnNext.PerformClick()
        ' next button unit appplication

        ImportStatus = Panel2.Visible
        ' These reads store panel visibility in ImportStatus, and each one overwrites the last.
        ImportStatus = Panel3.Visible

        ImportStatus = Panel4.Visible
        ImportStatus = Panel5.Visible
        ImportStatus = Panel5A.Visible
        ImportStatus = Panel6.Visible
        ImportStatus = Panel7.Visible

        ImportStatus = Panel8.Visible
        ImportStatus = Panel9.Visible

        ' Some applications depend on earlier choices. Self Consume and Off Grid check that their
        ' radio button is enabled, and stop with a message if it is not, before clicking it.
        Select Case WizImportValues.UnitApplication
            Case "Self Consume", "SelfConsume"
                ' self consume
                If rbSelfConsume.Enabled = False Then
                    MessageBox.Show(rbSelfConsume.Text & " is not a valid option in this configuration. The import cannot continue.")
                    Exit Sub
                End If

                rbSelfConsume.PerformClick()
                ' Max support is only set after Self Consume is clicked, so its control is active.
                If CompareAndFitValueToNUD(nudMaxSupport, WizImportValues.MaxSupport, lblMaxSupport.Text) = False Then
                    Exit Sub
                End If

                Select Case WizImportValues.RechargeDay
                    ' Only English day names from Sunday to Saturday are accepted. The text is
                    ' written to the combo exactly as it appears in the file.
                    Case "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"
                        cbRechargeDay.Text = WizImportValues.RechargeDay
                    Case Else
                        MessageBox.Show("Day is invalid. The import cannot continue.")
                        Exit Sub
                End Select

                ' A missing time is reported separately from an invalid one.
                If WizImportValues.RechargeTime Is Nothing Then
                    MessageBox.Show("Time is missing. The import cannot continue.")
                    Exit Sub
                Else

                    ' The time from the file is joined to a fixed date so that only the time part
                    ' needs to parse. For example, "14:30" becomes "01/01/2000 14:30". Day and
                    ' month are both 1, so month-first and day-first cultures read the date the
                    ' same way.
                    If IsDate("01/01/2000" & " " & WizImportValues.RechargeTime) = False Then
                        MessageBox.Show("Time is invalid. The import cannot continue.")
                        Exit Sub
                    End If
                    ' Only the time of day matters to the picker here; the fixed date just makes
                    ' the text a full date.
                    dtpRechargeTime.Value = CDate("01/01/2000" & " " & WizImportValues.RechargeTime)

                End If


            Case "Backup"
                ' Backup and Peak need only their selection on this page.
                rbBackupPower.PerformClick()

            Case "Peak"
                rbPeakDemandLimit.PerformClick()


            Case "Off Grid", "OffGrid"
                If rbOffGrid.Enabled = False Then
                    ' The same enabled check as Self Consume: Off Grid is offered only for some
                    ' configurations.
                    MessageBox.Show(rbOffGrid.Text & "is not a valid option in this configuration. The import cannot continue.")
                    Exit Sub
                End If

                rbOffGrid.PerformClick()

            Case Else
                MessageBox.Show("Unit Application is invalid. The import cannot continue.")
                Exit Sub
        End Select

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        btnNext_Click(Nothing, Nothing)
        ' nicks next btn next wizard page
        ' if both smi1 and smi2 are visible we need an error message
        ' 
        If Panel5.Visible Then
            ' After Next, Panel5 should no longer be visible. If it still is, the wizard is on a
            ' page this sequence does not expect, so the import stops rather than writing values
            ' to the wrong controls.
            MessageBox.Show("Ok, we have no idea how we got here. But the import definitely cannot continue.")
            Exit Sub
        End If
        ' The compliance page is filled only for grid-connected applications. Off Grid has an
        ' empty case, so it skips both this page and the extra Next click.
        Select Case WizImportValues.UnitApplication
            Case "Self Consume", "SelfConsume", "Backup", "Peak"
                Select Case WizImportValues.AS4777Compliance
                    ' "2020" selects Standalone and then needs a region from the fixed list.
                    ' "2015" selects Solar Hybrid and sets no region.
                    Case "2020"

                        ' select only if compliance is 2020, dont do it if compliance is 2015
                        If rbStandalone.Enabled = False Then
                            ' Standalone can be disabled for some inverter models. In that case
                            ' the 2020 setting cannot be applied, and the import stops.
                            MessageBox.Show("AS/NZS 4777 Compliance is invalid for this inverter model. The import cannot continue.")
                            Exit Sub
                        End If

                        rbStandalone.PerformClick()
                        Select Case WizImportValues.Region
                            Case "Australia A", "Australia B", "Australia C", "New Zealand"
                                ' The region text from the file is written to the combo exactly as
                                ' given.
                                cbRegion.Text = WizImportValues.Region

                            Case Else
                                MessageBox.Show("Region " & WizImportValues.Region & " is invalid. The import cannot continue.")

                                Exit Sub
                        End Select

                    Case "2015"
                        rbSolarHybrid.PerformClick()

                    Case Else
                        MessageBox.Show("AS/NZS4777 Compliance is invalid. The import cannot continue.")

                        Exit Sub
                End Select

                ' Next is clicked only after the compliance values are set, and only for the three
                ' grid-connected applications.
                btnNext.PerformClick()
            Case "Off Grid", "OffGrid"
        End Select

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' offgrid does nothing
        ImportStatus = Panel5.Visible

        ImportStatus = Panel5A.Visible
        ImportStatus = Panel6.Visible
        ImportStatus = Panel7.Visible

        ' External CT and Grid Fail Gen Backup cannot both be on. The check runs before either
        ' checkbox is set, so a conflicting file changes neither one.
        If (IsTrue(WizImportValues.ExternalCT)) And (IsTrue(WizImportValues.GridFailGenBackup)) Then
            MessageBox.Show("Error: ExternalCT and GridFailGenBackup are mutually exclusive! The import cannot continue.")
            Exit Sub
        End If
        ' The CT ratio is read only when external CT is on; otherwise the file's ratio is ignored.
        chkExtCT.Checked = IsTrue(WizImportValues.ExternalCT)
        If chkExtCT.Checked = True Then
            If CompareAndFitValueToNUD(nudExtCTRatio, WizImportValues.CTRatio, lblExtCTRatio.Text) = False Then Exit Sub
        End If
        chkGFGB.Checked = IsTrue(WizImportValues.GridFailGenBackup)
        chkStorm.Checked = IsTrue(WizImportValues.StormMode)
        chkAcSourceLimit.Checked = IsTrue(WizImportValues.ACSourceLimit)

        ' The grid input and export limits are set only when AC source limiting is on. Input is
        ' set first, then export.
        If chkAcSourceLimit.Checked = True Then

            If CompareAndFitValueToNUD(nudGridInputLimit, WizImportValues.GridInputLimit, lblGridInputLimit.Text) = False Then Exit Sub
            If CompareAndFitValueToNUD(nudGridExportLimit, WizImportValues.GridExportLimit, lblGridExportLimit.Text) = False Then Exit Sub

        End If

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        btnNext_Click(Nothing, Nothing)
        ' next wiz page
        ImportStatus = Panel6.Visible
        ImportStatus = Panel7.Visible

        ImportStatus = Panel8.Visible
        ImportStatus = Panel9.Visible

        ' Generator settings exist only when a backup generator is possible, either through Grid
        ' Fail Gen Backup or off-grid use. Otherwise this whole block is skipped.
        If (chkGFGB.Checked = True) Or (rbOffGrid.Checked = True) Then


            ' The first pass selects the generator mode. Any value other than None, Auto or Manual
            ' aborts.
            Select Case WizImportValues.Generator
                Case "None" : rbGenNone.PerformClick()
                Case "Auto" : rbGenAuto.PerformClick()
                Case "Manual" : rbGenManual.PerformClick()
                Case Else
                    MessageBox.Show("An error has occured. The import cannot continue.")
                    Exit Sub
            End Select

            ' The second pass sets size and minimum power for Auto and Manual generators. "None"
            ' skips it.
            Select Case WizImportValues.Generator
                Case "Auto", "Manual"

                    chkGeneratorIsSinglePhase.Checked = IsTrue(WizImportValues.GenIsSinglePhase)

                    If CompareAndFitValueToNUD(nudGenSize, WizImportValues.GenSize, lblGenSize.Text) = False Then
                        Exit Sub
                    End If
                    If CompareAndFitValueToNUD(nudAcCoupledPowerReductionFromAcSource, WizImportValues.GenMinimumPower, lblAcCoupledPowerReductionFromAcSource.Text) = False Then
                        Exit Sub
                    End If

            End Select

            ' Only an automatic generator has a further page of start and stop rules, so Next is
            ' clicked here, inside the Auto case.
            Select Case WizImportValues.Generator
                Case "Auto"
                    btnNext_Click(Nothing, Nothing)
                    ' next wiz page

                    If CompareAndFitValueToNUD(nudGenStartSoC, WizImportValues.GenStartSoC, "Gen Start SoC") = False Then
                        ' Start SoC is set before stop SoC.
                        Exit Sub
                    End If

                    If CompareAndFitValueToNUD(nudGenStopSoC, WizImportValues.GenStopSoC, "Gen Stop SoC") = False Then
                        Exit Sub
                    End If

                    ' A file that still has the stop-override flag set is not imported. The
                    ' message points the user to the periodic charge option instead.
                    If IsTrue(WizImportValues.GenStopOverride) Then
                        MessageBox.Show("The feature """"Every X days, keep the generator running until Float is reached."""" has been removed." & vbCrLf & "The alternative option to periodically charge to float is available here.")
                        Exit Sub
                    End If

                    ' The periodic charge checkbox comes from the file. The number of days is
                    ' still fitted below, even when the checkbox ends up cleared.
                    chkPeriodicCharge.Checked = IsTrue(WizImportValues.GenPeriodicChargeFloat)

                    If CompareAndFitValueToNUD(nudPeriodicChargeDays, WizImportValues.GenPeriodicChargeFloatDays, "Days to achieve float") = False Then
                        Exit Sub
                    End If


                    ' The lockout window and its override thresholds are set only when lockout is
                    ' on in the file. Start and stop hours use the same fixed-date prefix as the
                    ' recharge time.
                    If IsTrue(WizImportValues.GenLockout) Then
                        chkGenLockout.Checked = True
                        dtpGenLockoutStartHour.Value = CDate("01/01/2000" & " " & WizImportValues.GenLockoutStart)
                        dtpGenLockoutStopHour.Value = CDate("01/01/2000" & " " & WizImportValues.GenLockoutStop)

                        If CompareAndFitValueToNUD(nudGenLockoutOverrideStartSoC, WizImportValues.GenLockoutOverrideStartSoC, "Gen Lockout Override Start SoC") = False Then
                            Exit Sub
                        End If

                        If CompareAndFitValueToNUD(nudGenLockoutOverrideStopSoC, WizImportValues.GenLockoutOverrideStopSoC, "Gen Lockout Override Stop SoC") = False Then
                            Exit Sub
                        End If

                        ' The no-load and full-load low-battery thresholds take their display
                        ' names from the nearby labels' text.
                        If CompareAndFitValueToNUD(nudGen_LowBatteryToStartGenNoLoad, WizImportValues.LowBatteryToStartGenNoLoad, Label50.Text) = False Then
                            Exit Sub
                        End If


                        If CompareAndFitValueToNUD(nudGen_LowBatteryToStartGenFullLoad, WizImportValues.LowBatteryToStartGenFullLoad, Label48.Text) = False Then
                            Exit Sub
                        End If

                    End If

            End Select

            ImportStatus = Panel6.Visible
            ImportStatus = Panel7.Visible

            ImportStatus = Panel8.Visible
            ImportStatus = Panel9.Visible

            ' A final Next moves past the generator pages. This happens for every generator mode,
            ' including None.
            btnNext_Click(Nothing, Nothing)
            ImportStatus = Panel6.Visible
            ImportStatus = Panel7.Visible

            ImportStatus = Panel8.Visible
            ImportStatus = Panel9.Visible


        End If

        ' Focus goes to Next, ready for the user to carry on through the remaining wizard pages by
        ' hand.
        btnNext.Focus()

        ' This clears only the local reference; ImportedWizard is not reassigned here.
        WizImportValues = Nothing

    End Sub

End Class
