' Drives the last pages of the step-by-step setup wizard, from the compliance page through
' options, generator and summary to a closing next-steps page. Each Page*_Next handler acts only
' while its own panel is visible. It checks the page's inputs, then hides that panel and shows the
' next one, so visibility of Panel5A to Panel10 is the shared state that tracks which page is
' current. The options and generator answers decide whether the generator pages are shown or
' skipped. Before the summary panel appears, PopulateSummaryWithFormat rebuilds the summary text
' from the form's controls using AddHeading, AddText and AddTextWarning. Page9_Summary_Next then
' copies the settings to the main form and writes the next-steps text.
Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' A standalone system must have a region chosen before the wizard moves on. Otherwise
    ''' Page6_Options_ObjectsClicked prepares the options page and only then is Panel6 shown.
    ''' </summary>
    Public Sub Page5A_Compliance_Next(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Boolean = True
        If Panel5A.Visible Then
            ' If the region combo still shows the ComboSelectText placeholder, the page stays put
            ' and the combo text turns COLOUR_BAD so the user sees what is missing.
            If rbStandalone.Checked And cbRegion.Text = ComboSelectText Then
                result = False
                cbRegion.ForeColor = COLOUR_BAD
            End If
            If result Then
                Page6_Options_ObjectsClicked(sender, e)
                Panel5A.Visible = False
                Panel6.Visible = True
            End If
        End If
    End Sub

    ' SECTION 7 - OPTIONS (continued)


    Public Sub Page6_Options_Next(ByVal sender As Object, ByVal e As EventArgs)
        ' When an external contactor is required but chkExtCT is unchecked, result stays False and
        ' the page does not advance. The generator radio buttons below are still adjusted in that
        ' case.
        Dim result As Boolean = True
        If Panel6.Visible Then
            If ExternalContactorIsRequired And Not chkExtCT.Checked Then
                result = False
            End If

            ' Sets up the generator choices before the generator page can appear. Grid-forming
            ' generator backup forces automatic start and locks out the other two options.
            If chkGFGB.Checked Then
                rbGenAuto.Checked = True
                rbGenNone.Enabled = False
                rbGenManual.Enabled = False
            ElseIf rbOffGrid.Checked Then
                rbGenManual.Enabled = True
                If rbNoRenew.Checked Then
                    rbGenNone.Enabled = False
                    If rbGenNone.Checked Then
                        rbGenAuto.Checked = True
                    End If
                Else
                    rbGenNone.Enabled = True
                End If
            Else
                ' On-grid without grid-forming generator backup, no generator is selected and the
                ' generator pages are skipped.
                rbGenNone.Checked = True
            End If

            If result Then
                Panel6.Visible = False
                ' Only off-grid or grid-forming generator backup leads to the generator page.
                ' Every other case goes straight to the summary, which is built before it is shown
                ' and turns the Next button into "Finish".
                If rbOffGrid.Checked Or chkGFGB.Checked Then
                    Page7_GenObjectsClicked(sender, e)
                    Panel7.Visible = True
                Else
                    Panel9.Visible = True
                    PopulateSummaryWithFormat()
                    btnNext.Text = "Finish"
                    btnNext.Focus()
                End If
            End If
        End If
    End Sub

    ' SECTION 8 - GENERATOR


    Public Sub Page7_Generator_Next(ByVal sender As Object, ByVal e As EventArgs)
        ' Automatic start leads on to the start/stop settings page (Panel8). Manual or no
        ' generator goes straight to the summary.
        If Panel7.Visible Then
            Panel7.Visible = False
            If rbGenAuto.Checked Then
                Panel8.Visible = True
            Else
                PopulateSummaryWithFormat()
                btnNext.Text = "Finish"
                Panel9.Visible = True
                btnNext.Focus()
            End If
        End If
    End Sub

    ' SECTION 8A - GENERATOR START-STOP


    Public Sub Page8_GeneratorStartStop_Next(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Boolean = True
        If Panel8.Visible Then
            ' Rounds each generator setting through RealRound, passing 1 for the generator size
            ' and the two battery voltages and 0 for the SoC and day values. This is done before
            ' the summary is built, so the summary shows the same values that were stored back
            ' into the controls.
            nudGenSize.Value = RealRound(nudGenSize.Value, 1)
            nudGenStartSoC.Value = RealRound(nudGenStartSoC.Value, 0)
            nudGenStopSoC.Value = RealRound(nudGenStopSoC.Value, 0)
            nudPeriodicChargeDays.Value = RealRound(nudPeriodicChargeDays.Value, 0)
            nudGenLockoutOverrideStartSoC.Value = RealRound(nudGenLockoutOverrideStartSoC.Value, 0)
            nudGenLockoutOverrideStopSoC.Value = RealRound(nudGenLockoutOverrideStopSoC.Value, 0)
            nudGen_LowBatteryToStartGenFullLoad.Value = RealRound(nudGen_LowBatteryToStartGenFullLoad.Value, 1)
            nudGen_LowBatteryToStartGenNoLoad.Value = RealRound(nudGen_LowBatteryToStartGenNoLoad.Value, 1)

            PopulateSummaryWithFormat()

            ' Nothing in this handler sets result to False, so the page always advances to the
            ' summary while Panel8 is visible.
            If result Then
                Panel8.Visible = False
                Panel9.Visible = True
                btnNext.Text = "Finish"
                btnNext.Focus()
            End If
        End If
    End Sub

    ' SECTION 10 - SUMMARY


    Public Sub Page9_Summary_Next(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Boolean = True
        If Panel9.Visible Then
            ' A Nothing sender never transfers settings or leaves the summary page. Only a call
            ' with a real sender, such as a button click, moves the wizard on to Panel10.
            If sender Is Nothing Then
                If RAndDModeEnabled Then
                    Exit Sub
                End If
            Else
                ' Settings go to the main form before the final page is shown.
                ' PopulateNextActionsText then reads main form controls such as the button and tab
                ' captions.
                TransferSettingsToMainForm()

                Panel9.Visible = False
                Panel10.Visible = True
                btnCancel.Text = "Ok"
                btnPrev.Visible = False
                btnNext.Visible = False

                ' On the final page only the Cancel button stays visible, relabelled "Ok", so the
                ' user can only close the form.
                PopulateNextActionsText()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Closes the form only from the final page. On any other page the call does nothing.
    ''' </summary>
    Public Sub Page10_Next(ByVal sender As Object, ByVal e As EventArgs)
        If Panel10.Visible Then
            Close()
        End If
    End Sub

    ' ---------------------------------------------
    ' Handle the Cancel button anywhere it appears
    ' ---------------------------------------------


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes the form from any page without transferring settings. Only Page9_Summary_Next
        ' copies them to the main form.
        Close()
    End Sub

    ' ------------------------------------------------------------------------------------------------------
    ' Add a heading followed by an indent to the summary text, with or without a preceding linefeed
    ' ------------------------------------------------------------------------------------------------------


    Public Sub AddHeading(ByVal ThisTextBox As RichTextBox, ByVal Heading As String, Optional ByVal FontSize As Single = 8.25)
        Dim LS As Integer
        Dim PrevLen As Integer
        Dim aFont As Font

        ' The heading gets its own trailing line break, and another line break is placed in front
        ' of it, so a heading always starts on a fresh line after the previous text.
        Heading += vbNewLine
        PrevLen = Len(ThisTextBox.Text)
        LS = Heading.Length
        ThisTextBox.AppendText(vbNewLine + Heading)
        ' The selection starts where the old text ended, so the bold font and the indent of 10
        ' apply only to the newly added heading and not to earlier lines.
        ThisTextBox.Select(PrevLen, LS)
        ThisTextBox.SelectionIndent = 10
        aFont = New Font("Microsoft sans Serif", FontSize, FontStyle.Bold)
        ThisTextBox.SelectionFont = aFont
    End Sub

    ' ------------------------------------------------------------------------------------------------------
    ' Add a line of red bold text to the summary text
    ' ------------------------------------------------------------------------------------------------------


    Public Sub AddTextWarning(ByVal ThisTextBox As RichTextBox, ByVal NewText As String)
        Dim LS As Integer
        Dim PrevLen As Integer

        ' Selects just the appended line and colours it COLOUR_WARN, indenting it by 20 to line up
        ' under the headings. Unlike AddText, the selection is left on the warning text
        ' afterwards.
        NewText += vbNewLine
        PrevLen = Len(ThisTextBox.Text)
        LS = NewText.Length
        ThisTextBox.AppendText(NewText)
        ThisTextBox.Select(PrevLen, LS)
        ThisTextBox.SelectionIndent = 20
        ThisTextBox.SelectionColor = COLOUR_WARN
    End Sub

    ' ------------------------------------------------------------------------------------------------------
    ' Add a plain line of black text to the summary text
    ' ------------------------------------------------------------------------------------------------------


    Public Sub AddText(ByVal ThisTextBox As RichTextBox, ByVal NewText As String)
        Dim LS As Integer
        Dim PrevLen As Integer

        ' Each call adds exactly one line; an empty NewText adds a blank line. The text is
        ' indented by 20, and the selection is then collapsed back to the start so no text is left
        ' highlighted.
        NewText += vbNewLine
        PrevLen = Len(ThisTextBox.Text)
        LS = NewText.Length
        ThisTextBox.AppendText(NewText)
        ThisTextBox.Select(PrevLen, LS)
        ThisTextBox.SelectionIndent = 20
        ThisTextBox.Select(0, 0)
    End Sub

    ' ------------------------------------------------------------------------------------------------------
    ' Populate summarytext with a formatted summary, giving bold headings and in the correct order
    ' irrespective of the order the settings can actually be set
    ' ------------------------------------------------------------------------------------------------------


    Public Sub PopulateSummaryWithFormat()
        ' Text, S1, S2 and S3 are scratch strings that are rebuilt inside each section before they
        ' are used.
        Dim Text As String = ""
        Dim S1 As String, S2 As String, S3 As String
        Dim InvText As String

        ' Clears the box so that calling this again, for example after going back and forward
        ' through the pages, rebuilds the summary rather than appending to it.
        rtbSummary.ResetText()

        AddHeading(rtbSummary, "Site:")
        AddText(rtbSummary, tbSiteName.Text)

        AddHeading(rtbSummary, "Model:")
        AddText(rtbSummary, cbInverterModels.Text)

        InvText = ""
        ' Builds a suffix for the multi-phase line. For example, with 2 inverters per phase on a
        ' three-phase system it becomes ", with 2 inverters on each phase". The test uses
        ' NumberOfInvertersPerPhase, while the printed number comes from nudInvertersPerPhase.
        If NumberOfInvertersPerPhase > 1 Then
            InvText = ", with " + CStr(nudInvertersPerPhase.Value) + " inverters"
            If NumberOfPhasesInSystem > 1 Then
                InvText += " on each phase"
            End If
        End If

        If rbSingle.Checked Then
            AddText(rtbSummary, rbSingle.Text + " System")
        End If
        If rbMultiPhase.Checked Then
            AddText(rtbSummary, cbMultiPhase.Text + " System" + InvText + ".")
        End If
        If chkGridIsSinglePhase.Checked Then
            AddText(rtbSummary, chkGridIsSinglePhase.Text)
        End If

        AddHeading(rtbSummary, "Battery Configuration:")
        If rbMyGrid.Checked Then
            AddText(rtbSummary, rbMyGrid.Text)
        End If
        If rbCustom.Checked Then
            AddText(rtbSummary, rbCustom.Text)
        End If

        If rbMyGrid.Checked Then
            AddText(rtbSummary, cbMyGridModel.Text)
            If nudBatteryCount.Value > 1 Then
                AddText(rtbSummary, "Number of battery modules: " + nudBatteryCount.Value.ToString())
            End If
            ' The minimum battery warning is shown only when its label holds text, so an empty
            ' label means no warning.
            If lblMinBatteryWarningBatt.Text <> "" Then
                AddTextWarning(rtbSummary, lblMinBatteryWarningBatt.Text)
            End If
        Else
            ' For a custom battery, the checked type's caption is used; if several were checked,
            ' the last test wins. The midpoint option is appended only when a type is set, for
            ' example "Lithium" followed by the midpoint caption.
            Text = ""
            If rbSealed.Checked Then
                Text = rbSealed.Text
            End If
            If rbFlooded.Checked Then
                Text = rbFlooded.Text
            End If
            If rbLithium.Checked Then
                Text = rbLithium.Text
            End If
            If (rbSealed.Checked Or rbFlooded.Checked Or rbLithium.Checked) And ckBatteryUseMidpoint.Checked Then
                Text = Text + " " + ckBatteryUseMidpoint.Text
            End If
            AddText(rtbSummary, Text)
        End If

        ' Shows the capacity both in amp-hours and as the kWh text from tbBattCapacityKWH. The
        ' charge line below adds the charge percentage rounded through RealRound with 1.
        AddText(rtbSummary, lblBatteryCapacity.Text + ": " & nudBattCapacity.Value & " Ah (" & tbBattCapacityKWH.Text + ")")

        AddText(rtbSummary, lblMaxChargeA.Text & ": " & tbChargeAmps.Text & " (" & RealRound(nudChargePercent.Value, 1).ToString() & "%)")

        ' Backup power shows only its notice. Off-grid uses generator wording for the two reserve
        ' levels, and other modes use the labels' own captions.
        If rbBackupPower.Checked Then
            AddText(rtbSummary, lblBackupPowerNotice.Text)
        ElseIf rbOffGrid.Checked Then
            AddText(rtbSummary, "Battery Capacity before generator starts: " + tbSupportCapacity.Text & " (" & nudSupportSoC.Value & "%)")
            AddText(rtbSummary, "Backup Battery Capacity if generator fails to start: " + tbShutdownCapacity.Text & " (" & nudShutdownSoC.Value & "%)")
        Else
            AddText(rtbSummary, lblSupportCapacity.Text & ": " & tbSupportCapacity.Text & " (" & nudSupportSoC.Value & "%)")
            AddText(rtbSummary, lblShutdownCapacity.Text & ": " & tbShutdownCapacity.Text & " (" & nudShutdownSoC.Value & "%)")
        End If


        AddHeading(rtbSummary, "Source of Renewables:")
        If rbACManaged.Checked Then
            AddText(rtbSummary, rbACManaged.Text)
            Text = ""
            If rbACAbb.Checked Then
                S1 = ""
                If rbACAbbPvi.Checked Then
                    S1 = rbACAbbPvi.Text
                End If
                If rbACAbbUno.Checked Then
                    S1 = rbACAbbUno.Text
                End If
                ' Each inverter brand builds the line "Number of <brand> [<variant>] inverters".
                ' If several brand options were checked, the later tests overwrite the earlier
                ' ones.
                Text = "Number of " + rbACAbb.Text + " " + S1 + " inverters"
            End If
            If rbACFronius.Checked Then
                S2 = ""
                If rbACPhaseThree.Checked Then
                    S2 = " " + rbACPhaseThree.Text
                End If
                Text = "Number of " + rbACFronius.Text + S2 + " inverters"
            End If

            If rbACGen24.Checked Then
                S3 = ""
                If rbACPhaseThree.Checked Then
                    S3 = " " + rbACPhaseThree.Text
                End If
                Text = "Number of " + rbACGen24.Text + S3 + " inverters"
            End If

            If rbACKaco.Checked Then
                Text = "Number of " + rbACKaco.Text + " inverters"
            End If

            If rbACSelectSun.Checked Then
                Text = "Number of " + rbACSelectSun.Text + " inverters"
            End If


            ' Adds the inverter counts in a phase layout. For example, with "Three Phase" and
            ' counts 2, 1 and 1, the line ends " (L1, L2, L3): 2, 1, 1".
            If rbSingle.Checked Then
                Text = Text & ": " & nudNoKacos.Value
            End If

            If rbMultiPhase.Checked Then
                ' The cases compare against the exact combo captions. Any other caption adds no
                ' counts, so the line is written without numbers.
                Select Case cbMultiPhase.Text
                    Case "Multi Single Phase"
                        Text = Text & ": " & nudNoKacos.Value
                    Case "Two Phase (120°)"
                        Text = Text & " (L1, L2): " & nudNoKacos.Value & ", " & nudNoKacosL2.Value
                    Case "Three Phase"
                        Text = Text & " (L1, L2, L3): " & nudNoKacos.Value & ", " & nudNoKacosL2.Value & ", " & nudNoKacosL3.Value
                    Case "Three Phase + Split"
                        Text = Text & " (L1, L2, L3, Split): " & nudNoKacos.Value & ", " & nudNoKacosL2.Value & ", " & nudNoKacosL3.Value & ", " & nudNoKacosL4.Value
                    Case "Split Phase (180°)"
                        Text = Text & " (L1, Split): " & nudNoKacos.Value & ", " & nudNoKacosL4.Value
                End Select
            End If
            AddText(rtbSummary, Text)

            If rbOffGrid.Checked Then
                ' No text needed
            Else
                ' Off-grid sites get no output cap line here; they get the off-grid notice further
                ' down instead of the islanding limit.
                AddText(rtbSummary, "Maximum PV Inverter output power not to exceed " + CStr(MaxACSolar) + " kW" + _PER_PHASE + ".")
            End If

            ' The fallback power note depends on the brand. For the Kaco option it also depends on
            ' whether rbACKaco2014 is chosen.
            If rbACKaco.Checked Then
                If rbACKaco2014.Checked Then
                    AddText(rtbSummary, "Fallback Power must be set to 0 in each Powador inverter.")
                Else
                    AddText(rtbSummary, "Fallback Power is not available.")
                End If
            ElseIf rbACAbb.Checked Then
                AddText(rtbSummary, "Fallback Power is automatically set in ABB / FIMER inverters.")
            ElseIf rbACFronius.Checked Or rbACGen24.Checked Then
                AddText(rtbSummary, "Fallback Power is automatically set in Fronius inverters.")
            ElseIf rbACSelectSun.Checked Then
                AddText(rtbSummary, "Fallback Power is automatically set in SelectSun inverters.")
            End If

            If rbOffGrid.Checked Then
                AddText(rtbSummary, lblOffGridNotice.Text)
            Else
                AddText(rtbSummary, "When Islanded or Off Grid, solar will be limited to " + CStr(Islanding) + " kW" + _PER_PHASE + ".")
            End If

            ' The export limit line is written only when it actually constrains the solar. For
            ' example, with MaxACSolar 5 and GridExportLimitKW 3 the line reads "Export Power will
            ' be limited to 3 kW", followed by _PER_PHASE.
            If MaxACSolar > GridExportLimitKW Then
                AddText(rtbSummary, "Export Power will be limited to " + CStr(GridExportLimitKW) + " kW" + _PER_PHASE + ".")
            End If
        End If

        If rbACGeneric.Checked Then
            AddText(rtbSummary, rbACGeneric.Text)
            ' Generic AC-coupled output is capped by whichever limit is lower. For example,
            ' MaxGeneric 6 and GridInputLimitKW 4.6 give 4.6 kW.
            AddText(rtbSummary, "Maximum PV Inverter output power not to exceed " + Math.Min(MaxGeneric, GridInputLimitKW).ToString() + " kW" + _PER_PHASE + ".")
        End If

        If rbDCManaged.Checked Then
            AddText(rtbSummary, rbDCManaged.Text)
            AddText(rtbSummary, "PV in excess of " + CStr(MpptExcessDCkW) + " kW will not be used.")
            AddText(rtbSummary, lblNoOfMppt.Text & ": " & nudMpptNumber.Value)
        End If

        If rbDC.Checked Then
            AddText(rtbSummary, rbDC.Text)
            AddText(rtbSummary, "Maximum PV array size not to exceed " + CStr(MaxDCkW) + " kW")
            AddText(rtbSummary, lblDCShuntA.Text & ": " & nudDCShuntAmps.Value & " A")
            AddText(rtbSummary, lblDCShuntV.Text & ": " & nudDCShuntVolts.Value & " mV")
        End If

        If rbNoRenew.Checked Then
            AddText(rtbSummary, rbNoRenew.Text)
        End If

        AddHeading(rtbSummary, "Unit Application:")
        If rbSelfConsume.Checked Then
            AddText(rtbSummary, rbSelfConsume.Text)
            AddText(rtbSummary, lblMaxSupport.Text & ": " & Format(nudMaxSupport.Value, "#0.0") & " kW" & _PER_PHASE)
            If chkWeeklyRecharge.Checked Then
                AddText(rtbSummary, chkWeeklyRecharge.Text & ": " & cbRechargeDay.Text & "s at " & FormatDateTime(dtpRechargeTime.Value, vbShortTime))
            End If
        End If
        If rbBackupPower.Checked Then
            AddText(rtbSummary, rbBackupPower.Text)
        End If
        If rbPeakDemandLimit.Checked Then
            AddText(rtbSummary, rbPeakDemandLimit.Text)
        End If
        If rbOffGrid.Checked Then
            AddText(rtbSummary, rbOffGrid.Text)
        End If

        ' Off-grid systems have no grid compliance section, so this heading and its lines are
        ' skipped for them.
        If rbOffGrid.Checked Then
        Else
            AddHeading(rtbSummary, lblStep5A.Text + ":")
            If rbStandalone.Checked Then
                AddText(rtbSummary, rbStandalone.Text + ": " + lblStandalone.Text)
                AddText(rtbSummary, lblRegion.Text + ": " + cbRegion.Text)
            End If
            If rbSolarHybrid.Checked Then
                AddText(rtbSummary, rbSolarHybrid.Text + ": " + Label9.Text)
            End If
        End If

        AddHeading(rtbSummary, "Extra Options:")
        ' Limit lines are written only when their input controls are enabled, because Enabled is
        ' what marks them as in use here.
        If ExternalContactorIsRequired Then
            AddText(rtbSummary, lblExtCTNotice.Text)
        End If
        If chkExtCT.Checked Then
            AddText(rtbSummary, "External CT ratio " + nudExtCTRatio.Value.ToString() + " : 5A")
        End If
        If chkGFGB.Checked Then
            AddText(rtbSummary, chkGFGB.Text)
        End If
        If chkStorm.Checked Then
            AddText(rtbSummary, chkStorm.Text)
        End If
        If nudGridInputLimit.Enabled Then
            AddText(rtbSummary, lblGridInputLimit.Text & ": " & nudGridInputLimit.Value & " kW" & _PER_PHASE)
            AddText(rtbSummary, lblAcSourceLimitNotice.Text)
        End If

        If nudGridExportLimit.Enabled Then
            AddText(rtbSummary, lblGridExportLimit.Text & ": " & nudGridExportLimit.Value & " kW" & _PER_PHASE)
        End If

        ' "None" depends only on these four check boxes, so the contactor notice and limit lines
        ' above can appear alongside it.
        If chkExtCT.Checked Or chkGFGB.Checked Or chkStorm.Checked Or chkAcSourceLimit.Checked Then
        Else
            AddText(rtbSummary, "None")
        End If

        AddHeading(rtbSummary, "Generator:")
        ' An off-grid site without a generator gets a red warning that a generator is recommended.
        ' The same warning is shown again below for a manual generator off-grid.
        If rbGenNone.Checked Then
            AddText(rtbSummary, "Not present")
            If rbOffGrid.Checked Then
                AddTextWarning(rtbSummary, lblGenRecommendedOffGrid.Text)
            End If
        Else
            Text = ""
            If rbGenAuto.Checked Then
                Text = rbGenAuto.Text
            End If
            If rbGenManual.Checked Then
                Text = rbGenManual.Text
            End If
            Text = Text & ", " & nudGenSize.Value & " " & lblGenSizekVA.Text
            AddText(rtbSummary, Text)

            If rbGenManual.Checked And rbOffGrid.Checked Then
                AddTextWarning(rtbSummary, lblGenRecommendedOffGrid.Text)
            End If

            AddText(rtbSummary, lblGenRecommendedSize.Text)
            ' nudGenSize is converted to Single to compare it with MinGenSize. The undersize
            ' warning is given only for off-grid sites.
            If rbOffGrid.Checked And Convert.ToSingle(nudGenSize.Value) < MinGenSize Then
                AddTextWarning(rtbSummary, lblGeneratorUndersize.Text)
            End If
            If chkGeneratorIsSinglePhase.Checked Then
                AddText(rtbSummary, chkGeneratorIsSinglePhase.Text)
                AddTextWarning(rtbSummary, lblGeneratorIsSinglePhase.Text)
            End If

            If rbACManaged.Checked Then
                AddText(rtbSummary, lblAcCoupledPowerReductionFromAcSource.Text + " " + CStr(nudAcCoupledPowerReductionFromAcSource.Value) + " kW")
            End If

            ' Start/stop SoC, periodic charge and lockout details exist only for automatic start,
            ' matching the fact that Panel8 is shown only for rbGenAuto.
            If rbGenAuto.Checked Then
                AddText(rtbSummary, "Start at " & nudGenStartSoC.Value.ToString() & " % SoC, stop at " & nudGenStopSoC.Value.ToString() & "%.")
                If chkPeriodicCharge.Checked Then
                    Text = "Schedule the generator to assist a Periodic "
                    If rbPeriodicChargeEqualise.Checked Then
                        Text += rbPeriodicChargeEqualise.Text
                    End If
                    If rbPeriodicChargeFloat.Checked Then
                        Text += rbPeriodicChargeFloat.Text
                    End If
                    Text += " every " & nudPeriodicChargeDays.Value.ToString & " " & lblPeriodicChargeDays.Text & " " & lblPeriodicCharge2.Text
                    AddText(rtbSummary, Text)
                End If
                If chkGenLockout.Checked Then
                    ' Lockout times are formatted as 24-hour "HH:mm", for example 22:00 and 06:00,
                    ' whatever the system time format is.
                    AddText(rtbSummary, "Lockout: " + Label73.Text & " " & dtpGenLockoutStartHour.Value.ToString("HH:mm") & " and " & dtpGenLockoutStopHour.Value.ToString("HH:mm"))
                    AddText(rtbSummary, "Override lockout if SoC drops to " & nudGenLockoutOverrideStartSoC.Value.ToString() + "% SoC. Run until SoC reaches " & nudGenLockoutOverrideStopSoC.Value.ToString() + "%.")
                    AddText(rtbSummary, "Override lockout if battery voltage drops to " & nudGen_LowBatteryToStartGenNoLoad.Value.ToString() + " V at no load, or " & nudGen_LowBatteryToStartGenFullLoad.Value.ToString() + "V at full load.")
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilt from scratch each time. It lists save, connect, optional multi-inverter assignment,
    ''' send-configuration, and then the shunt and single-phase steps that apply to this site.
    ''' </summary>
    Public Sub PopulateNextActionsText()
        Dim Text As String = ""
        rtbNextAction.ResetText()
        AddHeading(rtbNextAction, "Save Site and Configuration:")
        AddText(rtbNextAction, "Use the File > Site Information > Save menu (or CTRL-S).")
        AddHeading(rtbNextAction, "Connect to the inverter:")
        ' A USB connection is assumed already chosen, so only Connect is mentioned. Other
        ' connection types first need a choice in the Connection Settings tab.
        If rbUSBConfig.Checked Then
            AddText(rtbNextAction, "Click the ""Connect"" button in the Connection Settings tab.")
        Else
            AddText(rtbNextAction, "Use the Connection Settings tab to choose the connection type" & vbNewLine & "then click the ""Connect"" button.")
        End If
        ' The assignment step is listed only when there is more than one inverter. Its tab and
        ' button names are taken from the main form's current captions, so the text follows any
        ' caption change.
        If NumberOfInvertersInSystem > 1 Then
            AddHeading(rtbNextAction, "Assign inverters to their system positions:")
            AddText(rtbNextAction, "If the inverters are not yet assigned, you will be taken to the" &
            vbNewLine & TidyLabelName(fclsMain.tabMultiPhaseAssignment.Text) & " tab." & vbNewLine & vbNewLine &
            "Drag each inverter to their intended position then click " & TidyButtonName(fclsMain.btnMultiPhaseSave) & ".")
        End If
        AddHeading(rtbNextAction, "Send the configuration:")
        AddText(rtbNextAction, "Click the " + TidyButtonName(fclsMain.btnConfigureInverter) & " button in the Configuration Settings tab.")
        AddText(rtbNextAction, "You will be prompted to enter the Settings Passcode.")
        AddText(rtbNextAction, "")
        AddText(rtbNextAction, "The inverter is not configured until you receive a message that")
        AddText(rtbNextAction, "programming has succeeded.")

        ' A DC-coupled system needs its shunt zeroed with no current flowing, so the steps say to
        ' open the breaker before pressing the zero button.
        If rbDC.Checked Then
            AddHeading(rtbNextAction, "Zero the DC Solar Shunt:")
            AddText(rtbNextAction, "Turn off the DC solar circuit breaker so that there is no current flowing" + vbNewLine + " in the current shunt." + vbNewLine)
            AddText(rtbNextAction, "In Service Settings > Shunts, click the " & TidyButtonName(fclsMain.btnZeroShunt1_InServiceTab) & " button.")
        End If

        ' One extra step covers either case, a single-phase grid or a single-phase generator, and
        ' shows the generator single-phase label text.
        If chkGridIsSinglePhase.Checked Or chkGeneratorIsSinglePhase.Checked Then
            AddHeading(rtbNextAction, "Set the Service Settings for " + fclsMain.gbIndependentGridDisconnect.Text)
            AddText(rtbNextAction, lblGeneratorIsSinglePhase.Text)
        End If

        ' Save for checking
        EasyStartGlobals.rtbSavedSummary = rtbSummary
        ' Stores references to the two RichTextBox controls, not copies of their text, together
        ' with a date stamp from fnNowDateStamp, in EasyStartGlobals for later checking.
        EasyStartGlobals.rtbSavedNextAction = rtbNextAction
        EasyStartGlobals.strSavedDateStamp = fnNowDateStamp()
    End Sub

End Class
