' Decodes scheduler names from a two-dimensional UInt16 array into schedule tab captions or into
' the TempBufferSystemSchedulerName buffer, resets that buffer to default names, and enables,
' limits or resets form controls according to InverterConfigurationSettingsVersionNumber. Each
' name takes a 32-element block of row 0, starting at schedule index times 32. Characters outside
' 32..255 are dropped, the rest is trimmed, and an empty result becomes PRIORITY_ followed by the
' 1-based schedule number. Every name loop runs once per tab of tabcontrolSystemSchedule, so the
' tab count sets how many blocks are read and how many buffer slots are written.
' InhibitNewFunctionsInCommonArea reads the version number, ConnectionStatus,
' ActualSP_PROFactoryBatterylessEnabled and the application type text, and writes the form
' controls together with several module-level flags.
Partial Module mConfig

    ''' <summary>
    ''' Writes one decoded name into each schedule tab caption. There is no bounds check or Try
    ''' here, so the array's second dimension must hold at least TabCount * 32 elements or indexing
    ''' throws.
    ''' </summary>
    Public Sub subLoadArrayToSettings_SystemSchedulerNames(ByRef ArrayOfSystemSchedulerNames(,) As UInt16, ByVal HighLightChanges As Boolean, ByVal InvModel As String, ByVal ArraySource As enConfigSource)

        With fclsMain

            For SystemScheduleIndex As Integer = 0 To .tabcontrolSystemSchedule.TabCount - 1

                Dim TempString As String = ""
                For Index As Integer = 0 To 31
                    ' Block offset example: tab index 2 reads elements (0,64) through (0,95).
                    Dim TempAsciiValue As UInt16 = ArrayOfSystemSchedulerNames(0, SystemScheduleIndex * 32 + Index)
                    ' Zero padding, control codes and values above 255 are skipped rather than
                    ' converted, so a block of all zeros decodes to an empty string.
                    If (TempAsciiValue >= 32) And (TempAsciiValue <= 255) Then
                        TempString += Chr(TempAsciiValue)
                    End If
                Next Index
                ' A block holding only spaces also trims to empty and then takes the default name
                ' below.
                TempString = Trim(TempString)

                If TempString = "" Then
                    ' Example: schedule index 0 with an empty name becomes PRIORITY_ & "1".
                    TempString = PRIORITY_ & (SystemScheduleIndex + 1).ToString
                End If

                .tabcontrolSystemSchedule.TabPages(SystemScheduleIndex).Text = TempString

            Next SystemScheduleIndex

        End With

    End Sub

    ''' <summary>
    ''' Same decoding as the method above, but it fills TempBufferSystemSchedulerName instead of the
    ''' tab captions.
    ''' </summary>
    Public Sub LoadSdhedulerNamesFromArrayToPDVPriorityNames(ByRef ArrayOfSystemSchedulerNames(,) As UInt16)

        With fclsMain

            For SystemScheduleIndex As Integer = 0 To .tabcontrolSystemSchedule.TabCount - 1

                Try
                    ' An upper bound of 255 means 256 elements, which is eight 32-element blocks.
                    ' An array of any other size skips the write and leaves that buffer slot as it
                    ' was.
                    If ArrayOfSystemSchedulerNames.GetUpperBound(1) = 255 Then
                        Dim TempString As String = ""
                        For Index As Integer = 0 To 31
                            ' With 256 elements, any tab index above 7 reads past the array. The
                            ' Catch below then stores the default name for that slot.
                            Dim TempAsciiValue As UInt16 = ArrayOfSystemSchedulerNames(0, SystemScheduleIndex * 32 + Index)
                            If (TempAsciiValue >= 32) And (TempAsciiValue <= 255) Then
                                TempString += Chr(TempAsciiValue)
                            End If
                        Next Index
                        TempString = Trim(TempString)

                        If TempString = "" Then
                            TempString = PRIORITY_ & (SystemScheduleIndex + 1).ToString
                        End If

                        TempBufferSystemSchedulerName(SystemScheduleIndex) = TempString
                    End If
                Catch ex As Exception
                    ' Any exception while decoding a slot still leaves that slot with PRIORITY_
                    ' plus its 1-based number.
                    TempBufferSystemSchedulerName(SystemScheduleIndex) = PRIORITY_ & (SystemScheduleIndex + 1).ToString
                End Try

            Next SystemScheduleIndex

        End With

    End Sub

    ''' <summary>
    ''' Overwrites one buffer slot per schedule tab with PRIORITY_ plus its 1-based number, matching
    ''' the fallback used by the decoders.
    ''' </summary>
    Public Sub ResetPDVPriorityNamesToDefaults()

        With fclsMain

            For SystemScheduleIndex As Integer = 0 To .tabcontrolSystemSchedule.TabCount - 1
                TempBufferSystemSchedulerName(SystemScheduleIndex) = PRIORITY_ & (SystemScheduleIndex + 1).ToString
            Next SystemScheduleIndex

        End With

    End Sub

    ''' <summary>
    ''' Runs top to bottom as independent version gates. Each block switches controls one way below
    ''' a threshold and, in most cases, back the other way at or above it, so calling it again after
    ''' the version number changes restores the other state.
    ''' </summary>
    Public Sub InhibitNewFunctionsInCommonArea()

        With fclsMain

            ' These two form calls run before any of the version checks below.
            .EnableOrDisableModbus()

            fclsMain.SetMaximumAssertPowerAndEnergy(.cbInverterModel.Text)

            '' 5-minute average battery current to start generator
            '' 15-minute average battery current to start generator

            If InverterConfigurationSettingsVersionNumber < 41 Then
                ' Below version 41 the two generator-start limits are capped at 65, otherwise at
                ' 500. The range labels are written alongside so they always match the limit in
                ' force.
                SafelySetNudMaximum(.nud5MinuteAverageBatteryToStartGenerator, 65)
                SafelySetNudMaximum(.nud15MinuteAverageBatteryToStartGenerator, 65)
                .lbl5MinuteAverageBatteryToStartGeneratorRange.Text = "[0.2 - 65.0 kW]"
                .lbl15MinuteAverageBatteryToStartGeneratorRange.Text = "[0.2 - 65.0 kW]"
            Else
                SafelySetNudMaximum(.nud5MinuteAverageBatteryToStartGenerator, 500)
                SafelySetNudMaximum(.nud15MinuteAverageBatteryToStartGenerator, 500)
                .lbl5MinuteAverageBatteryToStartGeneratorRange.Text = "[0.2 - 500.0 kW]"
                .lbl15MinuteAverageBatteryToStartGeneratorRange.Text = "[0.2 - 500.0 kW]"
            End If

            '' Note: if the InverterConfigurationSettingsVersionNumber >= 40 and
            ''       the SP PRO is either offline or connecting to a live SP PRO
            ''       then the fall back schedule cannot be used at all by the user
            ''       for the following sub-settings (the minute after the hour cannot be used so allow an entire hour for the 
            ''       buttons to revert to their default selections

            If (InverterConfigurationSettingsVersionNumber >= 40) And (ConnectionStatus <> enConnectionStatus.Disconnected) Then

                ' This branch runs only for version 40 or later while not disconnected.
                ' ConfigFeatureIsDropped is True only while the four shutdown combos are forced to
                ' "Disabled", and it is cleared straight afterwards. Code that reads it during
                ' these Text assignments sees True.
                ConfigFeatureIsDropped = True

                .gbFallBackSchedule.Enabled = False
                .cbShutdownTimeSchedule1.Text = "Disabled"
                .cbShutdownTimeSchedule2.Text = "Disabled"
                .cbShutdownTimeSchedule3.Text = "Disabled"
                .cbShutdownTimeSchedule4.Text = "Disabled"

                ConfigFeatureIsDropped = False

            Else

                ' Reached for versions below 40 or when disconnected. The fallback group is
                ' re-enabled, but the combo texts are left as they are.
                .gbFallBackSchedule.Enabled = True

            End If

            .EnableOrDisableFrequencyMode()

            ' The external contactor pull-in and release controls are available only from version
            ' 40.
            If InverterConfigurationSettingsVersionNumber < 40 Then

                .lblExternalContactorPullInTime.Enabled = False
                .lblExternalContactorPullInTimeRange.Enabled = False
                .nudExternalContactorPullInTime.Enabled = False

                .lblExternalContactorReleaseTime.Enabled = False
                .lblExternalContactorReleaseTimeRange.Enabled = False
                .nudExternalContactorReleaseTime.Enabled = False

            Else

                .lblExternalContactorPullInTime.Enabled = True
                .lblExternalContactorPullInTimeRange.Enabled = True
                .nudExternalContactorPullInTime.Enabled = True

                .lblExternalContactorReleaseTime.Enabled = True
                .lblExternalContactorReleaseTimeRange.Enabled = True
                .nudExternalContactorReleaseTime.Enabled = True

            End If

            If InverterConfigurationSettingsVersionNumber < 38 Then

                .lblAdvancedMultiPhaseStructure.Enabled = False
                .cbAdvancedMultiPhaseStructure.Enabled = False
                .cbAdvancedMultiPhasePhase_L1.Enabled = False
                ' InteractWithUserRegardingConfigSettingChanges is False only while the
                ' multi-phase combos are reset to "Disabled", and it is set back to True before
                ' the port controls are handled.
                InteractWithUserRegardingConfigSettingChanges = False
                .cbAdvancedMultiPhaseStructure.Text = "Disabled"
                .cbAdvancedMultiPhasePhase_L1.Text = "Disabled"
                .cbAdvancedMultiPhasePhase_L2.Text = "Disabled"
                .cbAdvancedMultiPhasePhase_L3.Text = "Disabled"
                .cbAdvancedMultiPhasePhase_L4.Text = "Disabled"
                InteractWithUserRegardingConfigSettingChanges = True

                ' The port 1 input selector is disabled and forced to its default text on the same
                ' below-38 path.
                .lblPort1AccInput.Enabled = False
                .cbPort1AccInput.Enabled = False

                '' Make sure this has the default value
                .cbPort1AccInput.Text = "External (DB9)"    ' <- see Language_Text_Module.vb (note this will be converted to "DB9" when the conversion is done)

            Else

                .lblAdvancedMultiPhaseStructure.Enabled = True
                .cbAdvancedMultiPhaseStructure.Enabled = True
                .cbAdvancedMultiPhasePhase_L1.Enabled = True

                '' Enable/Disable all the buttons associated with Advanced "Multi-Phase Structure"
                '' See sub EnableOrDisableMultipleFunctionsAccessControl in Control_Methods module

                .lblPort1AccInput.Enabled = True
                .cbPort1AccInput.Enabled = True

            End If

            ' Below version 14, labels are greyed through ForeColor rather than Enabled, and the
            ' matching combos are disabled. The lockout schedules are also forced to "Disabled",
            ' with no flag set around these writes.
            If InverterConfigurationSettingsVersionNumber < 14 Then

                .lblInitialInput.ForeColor = SystemColors.GrayText
                .cbInitialInput.Enabled = False
                .lblBulkInput.ForeColor = SystemColors.GrayText
                .cbBulkInput.Enabled = False
                .lblAbsorbInput.ForeColor = SystemColors.GrayText
                .cbAbsorbInput.Enabled = False
                .lblEqualiseInput.ForeColor = SystemColors.GrayText
                .cbEqualiseInput.Enabled = False

                .lblInitialInputEdge.ForeColor = SystemColors.GrayText
                .cbInitialInputEdge.Enabled = False
                .lblBulkInputEdge.ForeColor = SystemColors.GrayText
                .cbBulkInputEdge.Enabled = False
                .lblAbsorbInputEdge.ForeColor = SystemColors.GrayText
                .cbAbsorbInputEdge.Enabled = False
                .lblEqualiseInputEdge.ForeColor = SystemColors.GrayText
                .cbEqualiseInputEdge.Enabled = False

                .lblInitialOutput.ForeColor = SystemColors.GrayText
                .cbInitialOutput.Enabled = False
                .lblBulkOutput.ForeColor = SystemColors.GrayText
                .cbBulkOutput.Enabled = False
                .lblEqualiseOutput.ForeColor = SystemColors.GrayText
                .cbEqualiseOutput.Enabled = False

                .gbInverterLockout.Enabled = False
                .cbInverterLockOutSchedule1.Text = "Disabled"
                .cbInverterLockOutSchedule2.Text = "Disabled"
                .cbInverterLockOutSchedule3.Text = "Disabled"
                .cbInverterLockOutSchedule4.Text = "Disabled"

            Else

                ' Version 14 or later restores the normal text colour and enables all these combos
                ' and the lockout group.
                .lblInitialInput.ForeColor = SystemColors.ControlText
                .cbInitialInput.Enabled = True
                .lblBulkInput.ForeColor = SystemColors.ControlText
                .cbBulkInput.Enabled = True
                .lblAbsorbInput.ForeColor = SystemColors.ControlText
                .cbAbsorbInput.Enabled = True
                .lblEqualiseInput.ForeColor = SystemColors.ControlText
                .cbEqualiseInput.Enabled = True

                .lblInitialInputEdge.ForeColor = SystemColors.ControlText
                .cbInitialInputEdge.Enabled = True
                .lblBulkInputEdge.ForeColor = SystemColors.ControlText
                .cbBulkInputEdge.Enabled = True
                .lblAbsorbInputEdge.ForeColor = SystemColors.ControlText
                .cbAbsorbInputEdge.Enabled = True
                .lblEqualiseInputEdge.ForeColor = SystemColors.ControlText
                .cbEqualiseInputEdge.Enabled = True

                .lblInitialOutput.ForeColor = SystemColors.ControlText
                .cbInitialOutput.Enabled = True
                .lblBulkOutput.ForeColor = SystemColors.ControlText
                .cbBulkOutput.Enabled = True
                .lblEqualiseOutput.ForeColor = SystemColors.ControlText
                .cbEqualiseOutput.Enabled = True

                .gbInverterLockout.Enabled = True

            End If

            If InverterConfigurationSettingsVersionNumber < 15 Then

                ' Below version 15, the pre-synch warm-up label, range label and input are both
                ' disabled and greyed.
                .lblPreSynchGeneratorWarmUp.Enabled = False
                .lblPreSynchGeneratorWarmUp.ForeColor = SystemColors.GrayText
                .lblPreSyncGeneratorWarmUpRange.Enabled = False
                .lblPreSyncGeneratorWarmUpRange.ForeColor = SystemColors.GrayText
                .nudPreSynchGeneratorWarmUp.Enabled = False
                .nudPreSynchGeneratorWarmUp.ForeColor = SystemColors.GrayText

            Else

                '' Pre-Synch Generator WarUp     (new for Version 15)

                .lblPreSynchGeneratorWarmUp.Enabled = True
                ' From version 15 the same three controls are enabled and set back to ControlText.
                .lblPreSynchGeneratorWarmUp.ForeColor = SystemColors.ControlText
                .lblPreSyncGeneratorWarmUpRange.Enabled = True
                .lblPreSyncGeneratorWarmUpRange.ForeColor = SystemColors.ControlText
                .nudPreSynchGeneratorWarmUp.Enabled = True
                .nudPreSynchGeneratorWarmUp.ForeColor = SystemColors.ControlText

            End If

            If InverterConfigurationSettingsVersionNumber < 21 Then

                ' Below version 21, the charger inhibit group is disabled and the fifth
                ' multi-phase choice is taken away.
                .gbBatterChargerInhibit.Enabled = False

                '' The SP PRO configuration settings turned on the split phase multiphase structure
                '' not supported
                '' If this has been done then give up
                If .cbMultiplePhase.SelectedIndex = 4 Then
                    ' The selection is moved off index 4 before that item is removed. Example:
                    ' with five items and index 4 selected, the index becomes 0, then item 4 is
                    ' removed, leaving four items.
                    .cbMultiplePhase.SelectedIndex = 0
                End If
                If .cbMultiplePhase.Items.Count > 4 Then
                    ' This removes only the item at position 4, so a list with more than five
                    ' items keeps the rest.
                    .cbMultiplePhase.Items.RemoveAt(4)
                End If

            Else
                .gbBatterChargerInhibit.Enabled = True

                '' allow a user to select "split Phase-Secondary"
                '' do this by checking to see that the choice does not exist before
                '' adding it.
                '' Note: the selection index may avery depending on the selections
                '' done to the "cbMultiphase" selections
                If .cbMultiplePhase.Items.Count < 5 Then
                    ' The item is added only when fewer than five exist, so repeated calls do not
                    ' add duplicates. It lands at index 4 only if exactly four items were present.
                    .cbMultiplePhase.Items.Add("Split Phase-Secondary")
                End If

            End If

            ' Text that matches none of these cases leaves OfflineUnitApplicationType unchanged.
            Select Case .cbApplicationType.Text
                Case "Off Grid"
                    OfflineUnitApplicationType = enUnitApp.OffGrid
                Case "Mobile"
                    OfflineUnitApplicationType = enUnitApp.Mobile
                Case "Solar Hybrid (On Grid)"
                    OfflineUnitApplicationType = enUnitApp.SolarHybrid
                Case "Solar Hybrid (AS4777.2:2020)"
                    OfflineUnitApplicationType = enUnitApp.Standalone
                Case Else
                    '' do nothing
            End Select

            If InverterConfigurationSettingsVersionNumber < 23 Then
                ' Below version 23 both shunt maximums are 500 A, otherwise 1000 A. Each label is
                ' written next to its own limit so the two stay in step.
                .lblScalingShunt1MaxCurrentRange.Text = "[25 - 500 A]"
                .nudScalingShunt1MaxCurrent.Maximum = 500
                .lblScalingShunt2MaxCurrentRange.Text = "[25 - 500 A]"
                .nudScalingShunt2MaxCurrent.Maximum = 500
            Else
                .lblScalingShunt1MaxCurrentRange.Text = "[25 - 1000 A]"
                .nudScalingShunt1MaxCurrent.Maximum = 1000
                .lblScalingShunt2MaxCurrentRange.Text = "[25 - 1000 A]"
                .nudScalingShunt2MaxCurrent.Maximum = 1000
            End If

            If InverterConfigurationSettingsVersionNumber < 25 Then

                '' The "Batteryless Mode" is controlled by the ActualSP_PROFactoryBatterylessEnabled
                '' process and NOT the InverterConfigurationSettingsVersionNumber

                .lblBatterylessMode.Enabled = False

            Else

                '' The "Batteryless Mode" is controlled by the ActualSP_PROFactoryBatterylessEnabled
                '' process and NOT the InverterConfigurationSettingsVersionNumber

                If ActualSP_PROFactoryBatterylessEnabled <> TriBool.StateTrue Then
                    ' From version 25, the batteryless label and battery type controls are enabled
                    ' only when the factory batteryless state is not StateTrue. Otherwise they are
                    ' left as they were, and below 25 only the label is touched.
                    .lblBatterylessMode.Enabled = True
                    .lblBatteryType.Enabled = True
                    .cbBatteryType.Enabled = True
                End If

            End If

            If InverterConfigurationSettingsVersionNumber < 29 Then
                ' The value is clamped before the maximum drops. Example: a value of 400 becomes
                ' 250 and then the maximum becomes 250.
                If .nudExternalCTRatio.Value > 250 Then
                    .nudExternalCTRatio.Value = 250
                End If
                .nudExternalCTRatio.Maximum = 250
                .lblExternalCTRatioRange.Text = "[50 - 250 A]"
            Else
                ' Raising the maximum to 1000 leaves the current value as it is.
                .nudExternalCTRatio.Maximum = 1000
                .lblExternalCTRatioRange.Text = "[50 - 1000 A]"
            End If

            ' Runs after the maximum and label are set, so it sees the limit for the current
            ' version.
            .EnableOrDisableExternalCTRatio()

            If InverterConfigurationSettingsVersionNumber < 28 Then
                ' Below version 28 this combo is disabled and reset to "None". No branch here
                ' re-enables it for later versions.
                .cbZeroPercentAcCoupledOutput.Enabled = False
                .cbZeroPercentAcCoupledOutput.Text = "None"
            End If

            If InverterConfigurationSettingsVersionNumber < 27 Then
                ' Unlike the block above, this one also re-enables the combo from version 27
                ' onward, without changing its text.
                .cbAcSourceInToleranceOutput.Enabled = False
                .cbAcSourceInToleranceOutput.Text = "None"
            Else
                .cbAcSourceInToleranceOutput.Enabled = True
            End If

        End With


    End Sub

End Module
