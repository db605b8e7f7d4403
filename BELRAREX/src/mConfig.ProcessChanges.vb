' Adjusts controls on fclsMain to match the loaded firmware configuration, and pushes stored
' numeric setting codes and values into combo boxes, numeric up-downs, tab pages and text boxes.
' The Process* helpers share one pattern: write the control only when its shown value differs, and
' clear change highlighting when HighLightChanges is False or the value already matches. Unmapped
' or out-of-range values are reported only when RAndDModeEnabled is set, either at once (Singles)
' or appended to SummaryOfAllConfigErrors (Collected), which DisplayAllConfigErrors later shows
' and clears. The subUpdate* routines turn a UShort code into display text and hand it to
' ProcessComboBoxChanges, using "Error" for unknown codes, while subAdjustKacoModeComboBox
' rebuilds the inverter port list from the version globals and then calls TweakKacoPortOptions.
Partial Module mConfig


#Region "General Config Settings"

    ''' <summary>
    ''' Chooses one of three list layouts for cbKacoPort: named inverter brands when hardware
    ''' revision is 20 or more, port-based Powador entries for settings version 16 or more, and a
    ''' single "Disabled" entry otherwise; settings version 0 leaves the list alone. Every path
    ''' still clears DoNotUpdateComHighlighting and calls TweakKacoPortOptions at the end.
    ''' </summary>
    Public Sub subAdjustKacoModeComboBox()
        Dim KacoPortIndex As UShort

        ' Captured before any item is inserted or removed, so the Select Case blocks below map the
        ' value the box held on entry to a text in the new list.
        KacoPortIndex = GetComboBoxValueOnly(fclsMain.cbKacoPort)


        If InverterConfigurationSettingsVersionNumber = 0 Then
            ' Don't do anything
        ElseIf InverterHardwareRevision >= 20 Then

            ' Next free position in the list, starting at 1 because "Disabled" takes 0 and
            ' "Powador" 1; each offered brand bumps it, so entries pack with no gaps. Example:
            ' revision 21, version 31, comms 400 gives Disabled 0, Powador 1, ABB / FIMER 2,
            ' Fronius SnapIN Primo 3, with GEN24 Primo removed.
            Dim IndexCounter As Integer

            With fclsMain.cbKacoPort
                IndexCounter = 1

                ' Removes the "." placeholder entry before the real items are inserted.
                .RemoveItem(".")

                ' "Disabled" is always placed at position 0 in this layout.
                .InsertItem("Disabled", 0)

                .InsertItem("Powador", IndexCounter) : IndexCounter += 1

                ' ABB / FIMER needs both hardware revision 21 and settings version 28; it is
                ' mirrored into the L2, L3 and L4 boxes at the same position index and removed
                ' from all four otherwise.
                If InverterHardwareRevision >= 21 And InverterConfigurationSettingsVersionNumber >= 28 Then
                    .InsertItem("ABB / FIMER", IndexCounter)
                    fclsMain.cbKacoPort_L2.InsertItem("ABB / FIMER", IndexCounter)
                    fclsMain.cbKacoPort_L3.InsertItem("ABB / FIMER", IndexCounter)
                    fclsMain.cbKacoPort_L4.InsertItem("ABB / FIMER", IndexCounter)
                    IndexCounter += 1
                Else
                    'FIMER, the mode will be left as previously set (and IO in FW will restrict to powador, virtual or disabled) but remove the options from the sel changed functions
                    .RemoveItem("ABB / FIMER")
                    fclsMain.cbKacoPort_L2.RemoveItem("ABB / FIMER")
                    fclsMain.cbKacoPort_L3.RemoveItem("ABB / FIMER")
                    fclsMain.cbKacoPort_L4.RemoveItem("ABB / FIMER")
                End If

                ' SnapIN Primo is only offered on the main box, never on the L2 to L4 boxes.
                If InverterConfigurationSettingsVersionNumber >= 31 Then
                    .InsertItem("Fronius SnapIN Primo", IndexCounter) : IndexCounter += 1
                Else
                    .RemoveItem("Fronius SnapIN Primo")
                End If

                ' GEN24 Primo needs settings version 45 and comms card software 500, and is
                ' mirrored to the L2 to L4 boxes like ABB / FIMER.
                If InverterConfigurationSettingsVersionNumber >= 45 And InverterCommsCardSoftwareVersion >= 500 Then
                    .InsertItem("Fronius GEN24 Primo", IndexCounter)
                    fclsMain.cbKacoPort_L2.InsertItem("Fronius GEN24 Primo", IndexCounter)
                    fclsMain.cbKacoPort_L3.InsertItem("Fronius GEN24 Primo", IndexCounter)
                    fclsMain.cbKacoPort_L4.InsertItem("Fronius GEN24 Primo", IndexCounter)
                    IndexCounter += 1
                Else
                    .RemoveItem("Fronius GEN24 Primo")
                    fclsMain.cbKacoPort_L2.RemoveItem("Fronius GEN24 Primo")
                    fclsMain.cbKacoPort_L3.RemoveItem("Fronius GEN24 Primo")
                    fclsMain.cbKacoPort_L4.RemoveItem("Fronius GEN24 Primo")
                End If

                ' we need to allow Fronius symo in three phase without AMP if the registry is setup to allow it
                ' so if it's allowed then pretend like its actually amp ready for testing, otherwise just revert to original functionality
                Dim Allow3PhNonAmp As Boolean = (GetRegistryValueDWord("Allow3PhaseACSolarOnNonAMP", 0, "") = 1)

                ' SnapIN Symo and SelectSun need version 38 plus a phase structure text of exactly
                ' "Three Phase" or "Three Phase + Split"; the registry value
                ' Allow3PhaseACSolarOnNonAMP equal to 1 (default 0 when absent) bypasses the phase
                ' check only.
                If InverterConfigurationSettingsVersionNumber >= 38 And (fclsMain.cbAdvancedMultiPhaseStructure.Text = "Three Phase" Or fclsMain.cbAdvancedMultiPhaseStructure.Text = "Three Phase + Split" Or Allow3PhNonAmp) Then
                    .InsertItem("Fronius SnapIN Symo", IndexCounter) : IndexCounter += 1
                    .InsertItem("SelectSun", IndexCounter) : IndexCounter += 1
                Else
                    .RemoveItem("Fronius SnapIN Symo")
                    .RemoveItem("SelectSun")
                End If

                ' GEN24 Symo and Tauro also need comms software 510 and RAndDModeEnabled; they are
                ' inserted into L2 and L3 but not L4, while the removal branch clears them from L4
                ' as well.
                If InverterConfigurationSettingsVersionNumber >= 47 And InverterCommsCardSoftwareVersion >= 510 And (fclsMain.cbAdvancedMultiPhaseStructure.Text = "Three Phase" Or fclsMain.cbAdvancedMultiPhaseStructure.Text = "Three Phase + Split" Or Allow3PhNonAmp) And RAndDModeEnabled Then
                    .InsertItem("Fronius GEN24 Symo", IndexCounter)
                    fclsMain.cbKacoPort_L2.InsertItem("Fronius GEN24 Symo", IndexCounter)
                    fclsMain.cbKacoPort_L3.InsertItem("Fronius GEN24 Symo", IndexCounter)
                    IndexCounter += 1
                    .InsertItem("Fronius Tauro", IndexCounter)
                    fclsMain.cbKacoPort_L2.InsertItem("Fronius Tauro", IndexCounter)
                    fclsMain.cbKacoPort_L3.InsertItem("Fronius Tauro", IndexCounter)
                    IndexCounter += 1
                Else
                    .RemoveItem("Fronius GEN24 Symo")
                    fclsMain.cbKacoPort_L2.RemoveItem("Fronius GEN24 Symo")
                    fclsMain.cbKacoPort_L3.RemoveItem("Fronius GEN24 Symo")
                    fclsMain.cbKacoPort_L4.RemoveItem("Fronius GEN24 Symo")
                    .RemoveItem("Fronius Tauro")
                    fclsMain.cbKacoPort_L2.RemoveItem("Fronius Tauro")
                    fclsMain.cbKacoPort_L3.RemoveItem("Fronius Tauro")
                    fclsMain.cbKacoPort_L4.RemoveItem("Fronius Tauro")
                End If


                'Set the selected text of the combox depanding what version the FW is
                Select Case KacoPortIndex
                    ' Maps the index held on entry to a display text, falling back to "Disabled"
                    ' when the version test fails or the index is unlisted (including 0). Example:
                    ' index 11 with version 45 and comms 500 shows "Fronius GEN24 Primo"; with
                    ' comms 499 it shows "Disabled".
                    Case 4
                        .Text = "Powador"
                    Case 7
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 28 And InverterHardwareRevision >= 21, "ABB / FIMER", "Disabled")
                    Case 8
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 31, "Fronius SnapIN Primo", "Disabled")
                    Case 9
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 38, "SelectSun", "Disabled")
                    Case 10
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 38, "Fronius SnapIN Symo", "Disabled")
                    Case 11
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 45 And InverterCommsCardSoftwareVersion >= 500, "Fronius GEN24 Primo", "Disabled")
                    Case 12
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 47 And InverterCommsCardSoftwareVersion >= 510, "Fronius GEN24 Symo", "Disabled")
                    Case 13
                        .Text = If(InverterConfigurationSettingsVersionNumber >= 47 And InverterCommsCardSoftwareVersion >= 510, "Fronius Tauro", "Disabled")
                    Case Else
                        .Text = "Disabled"
                End Select


                ' Strips the port-style entries the version 16+ layout inserts, so a box that was
                ' built with that layout does not keep stale items.
                .RemoveItem("RS232 Port 1 Powador")
                .RemoveItem("RS232 Port 2 Powador")
                .RemoveItem("RS485 Port 1 Powador")
                .RemoveItem("RS485 Port 2 Powador")
                .RemoveItem("External Comms")
                .RemoveItem("ABB Solar on Port 1")
                .RemoveItem("RS485 Port 2 Fronius")
            End With

        ElseIf InverterConfigurationSettingsVersionNumber >= 16 Then

            ' Hardware below revision 20 but settings version 16 or more; three sub-layouts follow
            ' by version (below 20, 20 to 30, 31 and up), each placing fixed port entries at fixed
            ' positions and removing every brand name.
            With fclsMain.cbKacoPort
                .RemoveItem(".")

                .InsertItem("Disabled", 0)
                ' Below version 20 only the two RS232 Powador ports exist, at positions 1 and 2.
                If InverterConfigurationSettingsVersionNumber < 20 Then
                    .InsertItem("RS232 Port 1 Powador", 1)
                    .InsertItem("RS232 Port 2 Powador", 2)

                    Select Case KacoPortIndex
                        Case 1
                            .Text = "RS232 Port 1 Powador"
                        Case 2
                            .Text = "RS232 Port 2 Powador"
                        Case Else
                            ' The flag is raised only when the box already shows "Disabled", so
                            ' the reassignment below is a re-selection of the same text; it is
                            ' lowered again after all branches.
                            If .Text = "Disabled" Then DoNotUpdateComHighlighting = True
                            .Text = "Disabled"
                    End Select

                    .RemoveItem("RS485 Port 1 Powador")
                    .RemoveItem("RS485 Port 2 Powador")

                    .RemoveItem("RS485")
                    .RemoveItem("Powador")
                    .RemoveItem("External Comms")
                    .RemoveItem("ABB Solar on Port 1")
                    .RemoveItem("ABB / FIMER")
                    .RemoveItem("Fronius SnapIN Primo")
                    .RemoveItem("RS485 Port 2 Fronius")
                    .RemoveItem("SelectSun")
                    .RemoveItem("Fronius SnapIN Symo")
                    .RemoveItem("Fronius GEN24 Primo")
                    .RemoveItem("Fronius GEN24 Symo")
                    .RemoveItem("Fronius Tauro")
                End If

                ' Versions 20 to 30 add the two RS485 Powador ports at positions 3 and 4, matching
                ' stored indexes 3 and 4.
                If InverterConfigurationSettingsVersionNumber >= 20 And InverterConfigurationSettingsVersionNumber < 31 Then
                    .InsertItem("RS232 Port 1 Powador", 1)
                    .InsertItem("RS232 Port 2 Powador", 2)
                    .InsertItem("RS485 Port 1 Powador", 3)
                    .InsertItem("RS485 Port 2 Powador", 4)

                    Select Case KacoPortIndex
                        Case 1
                            .Text = "RS232 Port 1 Powador"
                        Case 2
                            .Text = "RS232 Port 2 Powador"
                        Case 3
                            .Text = "RS485 Port 1 Powador"
                        Case 4
                            .Text = "RS485 Port 2 Powador"
                        Case Else
                            If .Text = "Disabled" Then DoNotUpdateComHighlighting = True
                            .Text = "Disabled"
                    End Select

                    .RemoveItem("RS485")
                    .RemoveItem("Powador")
                    .RemoveItem("External Comms")
                    .RemoveItem("ABB Solar on Port 1")
                    .RemoveItem("ABB / FIMER")
                    .RemoveItem("Fronius SnapIN Primo")
                    .RemoveItem("RS485 Port 2 Fronius")
                    .RemoveItem("SelectSun")
                    .RemoveItem("Fronius SnapIN Symo")
                    .RemoveItem("Fronius GEN24 Primo")
                    .RemoveItem("Fronius GEN24 Symo")
                    .RemoveItem("Fronius Tauro")
                End If

                ' From version 31 an RS485 Port 2 Fronius entry sits at position 5, yet it is
                ' selected from stored index 8. In the revision 20+ layout the same index 8 means
                ' SnapIN Primo, so the meaning of a stored index depends on the branch taken.
                If InverterConfigurationSettingsVersionNumber >= 31 Then
                    .InsertItem("RS232 Port 1 Powador", 1)
                    .InsertItem("RS232 Port 2 Powador", 2)
                    .InsertItem("RS485 Port 1 Powador", 3)
                    .InsertItem("RS485 Port 2 Powador", 4)
                    .InsertItem("RS485 Port 2 Fronius", 5)

                    Select Case KacoPortIndex
                        Case 1
                            .Text = "RS232 Port 1 Powador"
                        Case 2
                            .Text = "RS232 Port 2 Powador"
                        Case 3
                            .Text = "RS485 Port 1 Powador"
                        Case 4
                            .Text = "RS485 Port 2 Powador"
                        Case 8
                            .Text = "RS485 Port 2 Fronius"
                        Case Else
                            If .Text = "Disabled" Then DoNotUpdateComHighlighting = True
                            .Text = "Disabled"
                    End Select

                    .RemoveItem("RS485")
                    .RemoveItem("Powador")
                    .RemoveItem("External Comms")
                    .RemoveItem("ABB Solar on Port 1")
                    .RemoveItem("ABB / FIMER")
                    .RemoveItem("Fronius SnapIN Primo")
                    .RemoveItem("SelectSun")
                    .RemoveItem("Fronius SnapIN Symo")
                    .RemoveItem("Fronius GEN24 Primo")
                    .RemoveItem("Fronius GEN24 Symo")
                    .RemoveItem("Fronius Tauro")
                End If

            End With

        Else
            ' Settings version 1 to 15 on older hardware: the list is collapsed to a single
            ' "Disabled" entry, but only when it does not already hold exactly one item.
            With fclsMain.cbKacoPort
                If .Items.Count <> 1 Then
                    If .Text = "Disabled" Then DoNotUpdateComHighlighting = True
                    .Items.Clear()
                    .Items.AddRange(New Object() {"Disabled"})
                    .Text = "Disabled"
                End If

            End With

        End If
        ' Reset after every branch so the suppression raised inside the Select Case blocks lasts
        ' only for this sub.
        DoNotUpdateComHighlighting = False

        ' Runs last so it sees the final item list and selected text.
        fclsMain.TweakKacoPortOptions()

    End Sub

    ''' <summary>
    ''' In "Direct SoC Input" mode the max voltage label is reworded and the max current controls
    ''' are disabled with the value forced to 100; NumericUpDown throws if 100 is outside its
    ''' Minimum to Maximum. The other branch re-enables the controls but leaves the value as it was.
    ''' </summary>
    Friend Sub subAdjustSettingsForShunt1()
        If fclsMain.cbShunt1Name.Text = "Direct SoC Input" Then
            fclsMain.lblScalingShunt1MaxVoltage.Text = "Voltage for 100% SoC"
            fclsMain.lblScalingShunt1MaxCurrent.Enabled = False
            fclsMain.lblScalingShunt1MaxCurrentRange.Enabled = False
            fclsMain.nudScalingShunt1MaxCurrent.Enabled = False
            fclsMain.nudScalingShunt1MaxCurrent.Value = 100
        Else
            fclsMain.lblScalingShunt1MaxVoltage.Text = "Max Voltage"
            fclsMain.lblScalingShunt1MaxCurrent.Enabled = True
            fclsMain.lblScalingShunt1MaxCurrentRange.Enabled = True
            fclsMain.nudScalingShunt1MaxCurrent.Enabled = True
        End If
    End Sub

#End Region

#Region "Applications"

    ''' <summary>
    ''' The two application flags rely on exact text matches of CurrentApplicationType, so any
    ''' change to those display strings changes which branch runs.
    ''' </summary>
    Friend Sub EnableInstallerOnlyConfigurationSettings(EnableSettings As Boolean)
        Dim SolarHybrid As Boolean, IsHybridOnGrid As Boolean
        SolarHybrid = (CurrentApplicationType = "Solar Hybrid (AS4777.2:2020)")
        IsHybridOnGrid = CurrentApplicationType = "Solar Hybrid (On Grid)"

        With fclsMain


            ' The three IOCS labels are visible only for the AS4777.2:2020 hybrid type.
            .lblEnableIOCS_PowerReduction.Visible = SolarHybrid
            .lblEnableIOCS_PrimarySource.Visible = SolarHybrid
            .lblEnableIOCS_VoltVar.Visible = SolarHybrid


            ' The labels are enabled only when settings are locked, the type is SolarHybrid and
            ' InstallerOnlySS_Enabled is False; every other combination disables them, including
            ' EnableSettings True.
            If Not EnableSettings And SolarHybrid And Not InstallerOnlySS_Enabled Then
                ' force install mode as we're not password protected @ this point in time
                .lblEnableIOCS_PowerReduction.Enabled = True
                .lblEnableIOCS_PrimarySource.Enabled = True
                .lblEnableIOCS_VoltVar.Enabled = True

            Else
                .lblEnableIOCS_PowerReduction.Enabled = False
                .lblEnableIOCS_PrimarySource.Enabled = False
                .lblEnableIOCS_VoltVar.Enabled = False
            End If

            ' For SolarHybrid the installer-only controls follow EnableSettings, and each detail
            ' value additionally needs its mode combo to read exactly "Enabled".
            If SolarHybrid Then
                .cbVoltVarMode.Enabled = EnableSettings
                .nudACVMin.Enabled = EnableSettings
                .nudACVMax.Enabled = EnableSettings
                .nudACFreqMin.Enabled = EnableSettings
                .nudACFreqMax.Enabled = EnableSettings
                .nudACVMinConnect.Enabled = EnableSettings
                .nudACVMaxConnect.Enabled = EnableSettings
                .nudACFreqMinConnect.Enabled = EnableSettings
                .nudACFreqMaxConnect.Enabled = EnableSettings


                .cbVoltageReductionMode.Enabled = EnableSettings
                ' Example: EnableSettings True with cbVoltageReductionMode showing "Disabled"
                ' leaves the two voltage values and the charge power end bar disabled.
                .nudVacBatteryCharging100Percent.Enabled = EnableSettings And .cbVoltageReductionMode.Text = "Enabled"
                .nudVacBatteryCharging0Percent.Enabled = EnableSettings And .cbVoltageReductionMode.Text = "Enabled"
                .tbChargePowerEndPercent.Enabled = EnableSettings And .cbVoltageReductionMode.Text = "Enabled"

                .cbVoltWattMode.Enabled = EnableSettings
                .nudVoltWattVoltageStart.Enabled = EnableSettings And .cbVoltWattMode.Text = "Enabled"
                .nudVoltWattVoltageStop.Enabled = EnableSettings And .cbVoltWattMode.Text = "Enabled"

                .nudVoltVarLowVoltageStart.Enabled = EnableSettings And .cbVoltVarMode.Text = "Enabled"
                .nudVoltVarLowVoltageStop.Enabled = EnableSettings And .cbVoltVarMode.Text = "Enabled"
                .nudVoltVarHighVoltageStart.Enabled = EnableSettings And .cbVoltVarMode.Text = "Enabled"
                .nudVoltVarHighVoltageStop.Enabled = EnableSettings And .cbVoltVarMode.Text = "Enabled"
                .nudLeadingVarMax.Enabled = EnableSettings And .cbVoltVarMode.Text = "Enabled"
                .nudLaggingVarMax.Enabled = EnableSettings And .cbVoltVarMode.Text = "Enabled"
            Else
                ' Outside SolarHybrid the AC limits are enabled whatever EnableSettings is, and
                ' only the reconnect limits are disabled, for "Solar Hybrid (On Grid)"; the
                ' volt-var, volt-watt and voltage reduction details are not touched and keep their
                ' previous state.
                .cbVoltVarMode.Enabled = True
                .nudACVMin.Enabled = True
                .nudACVMax.Enabled = True
                .nudACFreqMin.Enabled = True
                .nudACFreqMax.Enabled = True
                .nudACVMinConnect.Enabled = Not IsHybridOnGrid
                .nudACVMaxConnect.Enabled = Not IsHybridOnGrid
                .nudACFreqMinConnect.Enabled = Not IsHybridOnGrid
                .nudACFreqMaxConnect.Enabled = Not IsHybridOnGrid

            End If
        End With


    End Sub

#End Region

#Region "Display Functions"
    ''' <summary>
    ''' Shows the collected summary once in R&amp;D mode, then always empties the buffer and returns
    ''' the mode to Singles, so later errors pop up one by one until a caller selects Collected
    ''' again.
    ''' </summary>
    Sub DisplayAllConfigErrors()
        ' If at the end of a script we need to see if there are any configuration errors that may have been saved.
        If RAndDModeEnabled And SummaryOfAllConfigErrors <> "" Then MessageBox.Show("Configuration Setting Error on the following:" & vbCrLf & "Setting:" & vbTab & "Min:" & vbTab & "Max:" & vbCrLf & vbCrLf & SummaryOfAllConfigErrors, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' So tidy away allthe buffers
        SummaryOfAllConfigErrors = ""
        DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Singles
    End Sub

    ''' <summary>
    ''' A DisplayString of "Error" marks a code the caller could not map; the box text is still set
    ''' to it. When the text already matches, highlighting is cleared; when it changes, highlighting
    ''' is cleared only if HighLightChanges is False.
    ''' </summary>
    Sub ProcessComboBoxChanges(ByRef ComboBoxToUpdate As AntiScrollComboBox, DisplayString As String, NewValue As UShort, HighLightChanges As Boolean)
        ' Update value in form if required (program is actually storing values as UShort but we can decipher what these values mean by utilising the form 
        ' that they came from.  For input, run this function with the NewValue as your input value and the DisplayString as "Error"
        If ComboBoxToUpdate.Text <> DisplayString Then ' Change from character to integer or from one setting of the character to nother
            If DisplayString = "Error" Then ' attempting to set an invalid value (combo boxes make one value and one value only)
                If RAndDModeEnabled Then ' only display the error during R&D mockup mode as this will frustrate standard users
                    If DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Collected Then
                        ' Combo entries in the summary hold only the control name and the raw code
                        ' on separate lines, with no Min and Max columns.
                        SummaryOfAllConfigErrors &= ComboBoxToUpdate.Name & vbCrLf & NewValue.ToString & vbCrLf
                    ElseIf DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Singles Then
                        MessageBox.Show("Configuration Setting Error on:" & vbCrLf & vbCrLf & ComboBoxToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: " & NewValue.ToString, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
            ComboBoxToUpdate.Text = DisplayString
            If Not HighLightChanges Then
                fclsMain.DoChangeHighLighting(ComboBoxToUpdate, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(ComboBoxToUpdate, False)
        End If

    End Sub

    ''' <summary>
    ''' With AdjustToFitNud the value is handed to FitNumericUpDown; otherwise it is written only
    ''' when inside Minimum to Maximum and an out-of-range value leaves the old one showing.
    ''' Example: limits 0 and 100 with NewValue 150 keeps the old value and, when collecting,
    ''' appends the name then "150", tab, "0", tab, "100".
    ''' </summary>
    Sub ProcessNumericUpDownChanges(ByRef NudToUpdate As NumericUpDown, NewValue As Decimal, HighLightChanges As Boolean, Optional AdjustToFitNud As Boolean = False)
        ' Update value in form if required
        If NudToUpdate.Value <> NewValue Then ' Change value
            If AdjustToFitNud Then
                FitNumericUpDown(NudToUpdate, NewValue)
            Else ' Normal Condition - only put values in if they are within limits
                If NewValue >= NudToUpdate.Minimum And NewValue <= NudToUpdate.Maximum Then
                    Try
                        ' Any exception raised while assigning, including one from a ValueChanged
                        ' handler, is discarded and the control keeps whatever value it reached.
                        NudToUpdate.Value = NewValue
                    Catch
                        ' don't want soemone changing the range and causing an error to the user.
                    End Try
                Else ' But if the value is not within limits then display it only in R&D mode
                    If RAndDModeEnabled Then
                        If DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Collected Then
                            SummaryOfAllConfigErrors &= NudToUpdate.Name & vbCrLf & NewValue & vbTab & NudToUpdate.Minimum & vbTab & NudToUpdate.Maximum & vbCrLf
                        ElseIf DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Singles Then
                            MessageBox.Show(String.Format("Configuration Setting Error on: " & NudToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: {0}" & vbCrLf & "The limits are: {1} and {2}", NewValue, NudToUpdate.Minimum, NudToUpdate.Maximum), "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End If
            ' Highlighting is cleared here even when the value was rejected, as long as
            ' HighLightChanges is False.
            If Not HighLightChanges Then
                fclsMain.DoChangeHighLighting(NudToUpdate, False)
            End If

        Else
            fclsMain.DoChangeHighLighting(NudToUpdate, False)
        End If

    End Sub

    ''' <summary>
    ''' Clamps instead of reporting: with a maximum of 100, a NewValue of 150 is written as 100.
    ''' Because the comparison uses NewValue, a control already at 100 is written again and
    ''' highlighting stays unless HighLightChanges is False.
    ''' </summary>
    Sub ProcessNumericUpDownChangesWithNoErrors(ByRef NudToUpdate As NumericUpDown, NewValue As Decimal, HighLightChanges As Boolean)
        ' Update value in form if required
        If NudToUpdate.Value <> NewValue Then ' Change value
            If NewValue > NudToUpdate.Maximum Then
                NudToUpdate.Value = NudToUpdate.Maximum
            ElseIf NewValue < NudToUpdate.Minimum Then
                NudToUpdate.Value = NudToUpdate.Minimum
            Else
                NudToUpdate.Value = NewValue
            End If
            If Not HighLightChanges Then
                fclsMain.DoChangeHighLighting(NudToUpdate, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(NudToUpdate, False)
        End If
    End Sub

    ''' <summary>
    ''' Same compare, write and highlight pattern as the combo helper, applied to a tab caption with
    ''' no error path.
    ''' </summary>
    Sub ProcessTabTextChanges(ByRef TabPageToUpdate As TabPage, DisplayString As String, HighlightChanges As Boolean)
        If TabPageToUpdate.Text <> DisplayString Then
            TabPageToUpdate.Text = DisplayString
            If Not HighlightChanges Then
                fclsMain.DoChangeHighLighting(TabPageToUpdate, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(TabPageToUpdate, False)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for a text box; any string, including empty, is written when it differs from
    ''' the current text.
    ''' </summary>
    Sub ProcessTextBoxChanges(ByRef TextBoxtoUpdate As TextBox, DisplayString As String, HighlightChanges As Boolean)
        If TextBoxtoUpdate.Text <> DisplayString Then
            TextBoxtoUpdate.Text = DisplayString
            If Not HighlightChanges Then
                fclsMain.DoChangeHighLighting(TextBoxtoUpdate, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(TextBoxtoUpdate, False)
        End If
    End Sub

#End Region

#Region "SubUpdateSettingsVariablesSettings with specific Combos"

    ''' <summary>
    ''' Codes 0, 1 and 2 map to Idle, Econo and On; code 1 falls back to "On" when FindString finds
    ''' no item starting with "Econo" (it returns -1). Example: code 1 on a box holding only Idle
    ''' and On shows "On", and code 3 shows "Error".
    ''' </summary>
    Sub subUpdateModeSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UShort, HighLightChanges As Boolean)
        Dim DisplayValue As String

        Select Case NewValue
            Case 0 : DisplayValue = "Idle"
            Case 2 : DisplayValue = "On"
            Case 1 : DisplayValue = "Econo"
                If ComboBoxToUpdate.FindString("Econo") < 0 Then DisplayValue = "On"
            Case Else : DisplayValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, DisplayValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Codes above 2 become "Error", and the raw code is passed on so the R&amp;D report shows it.
    ''' </summary>
    Sub subUpdateChargerLockoutSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UShort, HighLightChanges As Boolean)
        Dim DisplayValue As String
        ' 0 if the system is set to charge when AC power is pluged in
        ' 1 if the system is set to only charge when Renewable power is present
        ' 2 if the system is set to not charge when AC power is pluged in
        Select Case NewValue
            Case 0 : DisplayValue = "Charging On"
            Case 1 : DisplayValue = "Renewable Only"
            Case 2 : DisplayValue = "Charging Off"
            Case Else : DisplayValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, DisplayValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Only codes 0 and 1 are valid; any other code shows "Error" and is reported in R&amp;D mode.
    ''' </summary>
    Sub subUpdateChargerOverrideACSourceLimitSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UShort, HighLightChanges As Boolean)
        Dim DisplayValue As String

        Select Case NewValue
            Case 0 : DisplayValue = "Grid Input Limit"
            Case 1 : DisplayValue = "AC Source Power"
            Case Else : DisplayValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, DisplayValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Codes 0 to 2 choose the power factor basis; any other code is passed on as "Error".
    ''' </summary>
    Sub subUpdatePowerFactorModeSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UShort, HighLightChanges As Boolean)
        Dim DisplayValue As String

        Select Case NewValue
            Case 0 : DisplayValue = "Fixed AC Inverter p.f."
            Case 1 : DisplayValue = "Fixed AC Source p.f."
            Case 2 : DisplayValue = "Fixed Vars"
            Case Else : DisplayValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, DisplayValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Code 2 is the only one that selects "Microgrid"; codes above 2 give "Error".
    ''' </summary>
    Sub subUpdateGenericAcCouplingSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UShort, HighLightChanges As Boolean)
        Dim DisplayValue As String

        Select Case NewValue
            Case 0 : DisplayValue = "Disabled"
            Case 1 : DisplayValue = "Enabled"
            Case 2 : DisplayValue = "Microgrid"
            Case Else : DisplayValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, DisplayValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Codes 1 and 2 pick the balance tolerance, 0 disables it, and larger codes give "Error".
    ''' </summary>
    Sub subUpdateThreePhaseAcSourceBalancedSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UShort, HighLightChanges As Boolean)
        Dim DisplayValue As String

        Select Case NewValue
            Case 0 : DisplayValue = "Disabled"
            Case 1 : DisplayValue = "Balanced within 10%"
            Case 2 : DisplayValue = "Balanced within 5%"
            Case Else : DisplayValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, DisplayValue, NewValue, HighLightChanges)

    End Sub

#End Region


#Region "Settings that should be handled by the Configuration Settings Setup by ConfigSetupSystemConfig"


#End Region

#Region "Settings that should be handled by the Configuration Settings setup by ConfigSetupLoadShed"


#End Region

#Region "Settings that should be handled by the Configuration Settings setup by ConfigSetupCharging"


#End Region


#Region "Not Yet Implemented Settings"

#End Region

End Module
