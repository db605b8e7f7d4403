Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module mConfig

    ' ****************************************************************
    '              ADVANCED MULTIPHASE SETTINGS
    ' ****************************************************************
    Public Sub AdjustSettingsForAdvancedMultiPhase()
        ' Rebuilds the per-phase screen from the chosen multi-phase layout. Each phase is either
        ' enabled or disabled and cleared. The version and connection checks then limit the shunt,
        ' voltage balance and worker controls. Worked layouts: "Split Phase (180°)" disables and
        ' clears L2 and L3 and enables L4. "Three Phase + Split" enables L2, L3 and L4 together.
        Dim FacilitateDropToConfigFeature As Boolean

        ' Every dotted member below belongs to fclsMain. Each of the three phase blocks reads the
        ' structure combo's Text on its own and either enables its phase or disables and clears
        ' it. So one call puts L2, L3 and L4 in line with the current layout, whatever state they
        ' were in before, and calling it again with the same layout changes nothing further.
        With fclsMain

            ' Worked values: version 40 and connected gives True, which clears and locks the shunt
            ' groups of every active phase. Version 40 while disconnected gives False, so the
            ' shunts stay editable offline. Version 39 gives False whatever the connection.
            FacilitateDropToConfigFeature = (InverterConfigurationSettingsVersionNumber >= 40) And (Not ConnectionStatus = enConnectionStatus.Disconnected)

            ' Setup L1 (Lead; not genuine control, because L1 phase always exists)
            If .cbAdvancedMultiPhaseStructure.Text = "Disabled" Then
                ' L1 shows "Disabled" only for the exact text "Disabled". Any other structure
                ' text, even an empty combo or a layout this method does not list, shows "L1
                ' (0°)". For example, "Split Phase (180°)" gives "L1 (0°)" here while L2 and L3
                ' are cleared below.
                .cbAdvancedMultiPhasePhase_L1.Text = "Disabled"
            Else
                .cbAdvancedMultiPhasePhase_L1.Text = "L1 (0°)"
            End If

            ' Setup L2
            Select Case .cbAdvancedMultiPhaseStructure.Text
                ' These strings must match the structure combo's items exactly, including the
                ' degree sign. Any other text, such as "Disabled", "Split Phase (180°)" or an
                ' empty combo, falls to Case Else and wipes L2.
                Case "Two Phase (120°)", _
                     "Three Phase", _
                     "Three Phase + Split"
                    ' This branch only enables controls and sets the phase caption. It writes no
                    ' values, so settings loaded earlier for L2 stay as they were and become
                    ' editable again.
                    .cbAdvancedMultiPhasePhase_L2.Text = "L2 (120°)"
                    ' Each of the eight schedule rows has a label and a combo. Both are switched
                    ' together so the row does not look half greyed. The Case Else branch below
                    ' mirrors every one of these switches.
                    .lblSystemSchedule1DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule2DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule3DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule4DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule5DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule6DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule7DigitalOutput_L2.Enabled = True
                    .lblSystemSchedule8DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule1DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule2DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule3DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule4DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule5DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule6DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule7DigitalOutput_L2.Enabled = True
                    .cbSystemSchedule8DigitalOutput_L2.Enabled = True
                    ' In Windows Forms a control inside a disabled group box is drawn and behaves
                    ' as disabled even if its own Enabled is True. Case Else disables these groups
                    ' and clears their child combos without changing the children's own Enabled,
                    ' so turning the group back on here is enough to make those children usable
                    ' again.
                    .gbStringInverter_L2.Enabled = True
                    .gbAnalogControl_L2.Enabled = True
                    .gbACLoadOutputs_L2.Enabled = True
                    ' The alarm output, remote contactor, source-in-tolerance and backup-select
                    ' controls are switched one by one instead of through a group box, so each
                    ' needs its own line in both branches.
                    .cbAcCoupledAlarmOutput_L2.Enabled = True
                    .lblRemoteAcInputContactor_L2.Enabled = True
                    .cbRemoteAcInputContactor_L2.Enabled = True
                    .lblAcSourceInToleranceOutput_L2.Enabled = True
                    .cbAcSourceInToleranceOutput_L2.Enabled = True
                    .gbBatteryChargerOutputs_L2.Enabled = True
                    .gbBatteryOutput_L2.Enabled = True
                    .gbTimedAssertOutput_L2.Enabled = True
                    .lblBackupSelectOutput_L2.Enabled = True
                    .cbBackupSelectOutput_L2.Enabled = True
                    If FacilitateDropToConfigFeature Then
                        ' Raise the flag before the Text writes. Setting a ComboBox's Text raises
                        ' its change events synchronously, so any handler already sees the flag.
                        ' Lowering it afterwards keeps later user edits unmarked.
                        ConfigFeatureIsDropped = True
                        ' Only the two shunt names are cleared in this branch. Every other L2
                        ' setting keeps its value when the phase is enabled.
                        .cbShunt1Name_L2.Text = "None"
                        .cbShunt2Name_L2.Text = "None"
                        ConfigFeatureIsDropped = False
                    End If
                    ' When the feature applies, the names were just cleared and the groups are
                    ' locked. Without it the groups are enabled and the user's shunt names are
                    ' kept.
                    .gbShunt1_L2.Enabled = Not FacilitateDropToConfigFeature
                    .gbShunt2_L2.Enabled = Not FacilitateDropToConfigFeature
                ' This branch disables the L2 controls and also resets their values. That way a
                ' phase that is no longer part of the layout keeps no stale output assignments.
                ' The enable branch restores nothing, so switching back shows "None" and
                ' "Disabled".
                Case Else
                    ' Worked cases that land here: "Disabled", "Split Phase (180°)" and any
                    ' unlisted text. The phase caption is set first, and then every L2 control is
                    ' disabled, its value is reset, or both.
                    .cbAdvancedMultiPhasePhase_L2.Text = "Disabled"
                    .lblSystemSchedule1DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule2DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule3DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule4DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule5DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule6DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule7DigitalOutput_L2.Enabled = False
                    .lblSystemSchedule8DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule1DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule2DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule3DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule4DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule5DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule6DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule7DigitalOutput_L2.Enabled = False
                    .cbSystemSchedule8DigitalOutput_L2.Enabled = False
                    ' Each of these Text writes can raise the combo's change events at once. Here
                    ' ConfigFeatureIsDropped is not set, so any handler sees whatever value the
                    ' flag already holds. The flag is raised only around the shunt writes in the
                    ' enable branch.
                    .cbSystemSchedule1DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule2DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule3DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule4DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule5DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule6DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule7DigitalOutput_L2.Text = "None"
                    .cbSystemSchedule8DigitalOutput_L2.Text = "None"
                    ' The string-inverter group is disabled first, and then its port, count and
                    ' fallback are reset. The Kaco port and fallback use "Disabled" as their off
                    ' value, not "None".
                    .gbStringInverter_L2.Enabled = False
                    .cbKacoPort_L2.Text = "Disabled"
                    ' Lower Minimum before setting Value. NumericUpDown throws when Value is set
                    ' below Minimum, so reversing these two lines can fail whenever the minimum is
                    ' above zero.
                    .nudNumberOfKacosConnected_L2.Minimum = 0
                    ' Setting Value to 0 raises ValueChanged only if the old value was not already
                    ' 0. A count left above zero would otherwise remain stored for a phase that is
                    ' off.
                    .nudNumberOfKacosConnected_L2.Value = 0
                    .cbKacoFallback_L2.Text = "Disabled"
                    ' The analog input and output are both cleared, so no analog link points at a
                    ' phase that no longer exists.
                    .gbAnalogControl_L2.Enabled = False
                    .cbAnalogControlInput_L2.Text = "None"
                    .cbAnalogControlOutput_L2.Text = "None"
                    ' These three AC-load outputs are reset while the group is disabled. They stay
                    ' at "None" until the user picks again after the phase is re-enabled.
                    .gbACLoadOutputs_L2.Enabled = False
                    .cbAcLoadKwhCtrlOutput_L2.Text = "None"
                    .cbAcLoadKwCtrlOutput_L2.Text = "None"
                    .cbZeroPercentAcCoupledOutput_L2.Text = "None"
                    ' The alarm combo is both disabled and cleared here, because it is not covered
                    ' by a group box switch.
                    .cbAcCoupledAlarmOutput_L2.Enabled = False
                    .cbAcCoupledAlarmOutput_L2.Text = "None"
                    .lblRemoteAcInputContactor_L2.Enabled = False
                    .cbRemoteAcInputContactor_L2.Enabled = False
                    .cbRemoteAcInputContactor_L2.Text = "None"
                    .lblAcSourceInToleranceOutput_L2.Enabled = False
                    .cbAcSourceInToleranceOutput_L2.Enabled = False
                    .cbAcSourceInToleranceOutput_L2.Text = "None"
                    ' All five charger stage outputs (initial, bulk, absorb, float and equalise)
                    ' are reset, so no stage keeps driving an output on a disabled phase.
                    .gbBatteryChargerOutputs_L2.Enabled = False
                    .cbInitialOutput_L2.Text = "None"
                    .cbBulkOutput_L2.Text = "None"
                    .cbAbsorbOutput_L2.Text = "None"
                    .cbFloatOutput_L2.Text = "None"
                    .cbEqualiseOutput_L2.Text = "None"
                    ' The high-battery alert, battery voltage and SoC outputs are reset together
                    ' with their group.
                    .gbBatteryOutput_L2.Enabled = False
                    .cbHighBatteryAlert_L2.Text = "None"
                    .cbBatteryVoltageOutput_L2.Text = "None"
                    .cbSoCOutput_L2.Text = "None"
                    ' The four time schedules use "Disabled" as their off text, unlike the "None"
                    ' used for output combos. Any new reset line has to use the text that matches
                    ' the combo's own items.
                    .gbTimedAssertOutput_L2.Enabled = False
                    .cbTimeSchedule1_L2.Text = "Disabled"
                    .cbTimeSchedule2_L2.Text = "Disabled"
                    .cbTimeSchedule3_L2.Text = "Disabled"
                    .cbTimeSchedule4_L2.Text = "Disabled"
                    .lblBackupSelectOutput_L2.Enabled = False
                    .cbBackupSelectOutput_L2.Enabled = False
                    .cbBackupSelectOutput_L2.Text = "None"
                    ' In this branch the shunt groups are disabled whatever
                    ' FacilitateDropToConfigFeature holds, because the whole phase is off.
                    .gbShunt1_L2.Enabled = False
                    .gbShunt2_L2.Enabled = False
                    .cbShunt1Name_L2.Text = "None"
                    .cbShunt2Name_L2.Text = "None"
            End Select

            ' Setup L3
            Select Case .cbAdvancedMultiPhaseStructure.Text
                ' L3 exists only in the three-phase layouts. Only this phase also drives the
                ' three-phase AC-source-balanced setting, which is enabled here and reset to
                ' "Disabled" in Case Else.
                Case "Three Phase", _
                     "Three Phase + Split"
                    ' The enable side matches L2's line for line, except for the balanced-source
                    ' controls at the end.
                    .cbAdvancedMultiPhasePhase_L3.Text = "L3 (240°)"
                    .lblSystemSchedule1DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule2DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule3DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule4DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule5DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule6DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule7DigitalOutput_L3.Enabled = True
                    .lblSystemSchedule8DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule1DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule2DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule3DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule4DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule5DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule6DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule7DigitalOutput_L3.Enabled = True
                    .cbSystemSchedule8DigitalOutput_L3.Enabled = True
                    .gbStringInverter_L3.Enabled = True
                    .gbAnalogControl_L3.Enabled = True
                    .gbACLoadOutputs_L3.Enabled = True
                    .cbAcCoupledAlarmOutput_L3.Enabled = True
                    .lblRemoteAcInputContactor_L3.Enabled = True
                    .cbRemoteAcInputContactor_L3.Enabled = True
                    .lblAcSourceInToleranceOutput_L3.Enabled = True
                    .cbAcSourceInToleranceOutput_L3.Enabled = True
                    .gbBatteryChargerOutputs_L3.Enabled = True
                    .gbBatteryOutput_L3.Enabled = True
                    .gbTimedAssertOutput_L3.Enabled = True
                    .lblBackupSelectOutput_L3.Enabled = True
                    .cbBackupSelectOutput_L3.Enabled = True
                    ' This is the same flag-guarded clearing as for L2. It uses the
                    ' FacilitateDropToConfigFeature value computed once at the top, so L2, L3 and
                    ' L4 always get the same shunt treatment in one call.
                    If FacilitateDropToConfigFeature Then
                        ConfigFeatureIsDropped = True
                        .cbShunt1Name_L3.Text = "None"
                        .cbShunt2Name_L3.Text = "None"
                        ConfigFeatureIsDropped = False
                    End If
                    .gbShunt1_L3.Enabled = Not FacilitateDropToConfigFeature
                    .gbShunt2_L3.Enabled = Not FacilitateDropToConfigFeature
                    ' These two lines only enable the balanced-source option. Its value is left as
                    ' loaded, matching how the rest of the enable branch keeps the existing
                    ' values.
                    .lblAdvancedMultiPhaseThreePhaseACSourceBalanced.Enabled = True
                    .cbAdvancedMultiPhaseThreePhaseACSourceBalanced.Enabled = True
                ' Same reset as for L2, plus the balanced-source option, which has no meaning
                ' without a third phase.
                Case Else
                    ' Worked cases that land here: "Two Phase (120°)", "Split Phase (180°)",
                    ' "Disabled" and any unlisted text. So a two-phase layout enables L2 above but
                    ' clears L3 here.
                    .cbAdvancedMultiPhasePhase_L3.Text = "Disabled"
                    .lblSystemSchedule1DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule2DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule3DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule4DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule5DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule6DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule7DigitalOutput_L3.Enabled = False
                    .lblSystemSchedule8DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule1DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule2DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule3DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule4DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule5DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule6DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule7DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule8DigitalOutput_L3.Enabled = False
                    .cbSystemSchedule1DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule2DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule3DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule4DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule5DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule6DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule7DigitalOutput_L3.Text = "None"
                    .cbSystemSchedule8DigitalOutput_L3.Text = "None"
                    .gbStringInverter_L3.Enabled = False
                    ' As with L2, the Kaco port and fallback reset to "Disabled" and the count
                    ' resets to zero.
                    .cbKacoPort_L3.Text = "Disabled"
                    ' Same Minimum-before-Value order as for L2, for the same reason.
                    .nudNumberOfKacosConnected_L3.Minimum = 0
                    .nudNumberOfKacosConnected_L3.Value = 0
                    .cbKacoFallback_L3.Text = "Disabled"
                    .gbAnalogControl_L3.Enabled = False
                    .cbAnalogControlInput_L3.Text = "None"
                    .cbAnalogControlOutput_L3.Text = "None"
                    .gbACLoadOutputs_L3.Enabled = False
                    .cbAcLoadKwhCtrlOutput_L3.Text = "None"
                    .cbAcLoadKwCtrlOutput_L3.Text = "None"
                    .cbZeroPercentAcCoupledOutput_L3.Text = "None"
                    .cbAcCoupledAlarmOutput_L3.Enabled = False
                    .cbAcCoupledAlarmOutput_L3.Text = "None"
                    .lblRemoteAcInputContactor_L3.Enabled = False
                    .cbRemoteAcInputContactor_L3.Enabled = False
                    .cbRemoteAcInputContactor_L3.Text = "None"
                    .lblAcSourceInToleranceOutput_L3.Enabled = False
                    .cbAcSourceInToleranceOutput_L3.Enabled = False
                    .cbAcSourceInToleranceOutput_L3.Text = "None"
                    .gbBatteryChargerOutputs_L3.Enabled = False
                    .cbInitialOutput_L3.Text = "None"
                    .cbBulkOutput_L3.Text = "None"
                    .cbAbsorbOutput_L3.Text = "None"
                    .cbFloatOutput_L3.Text = "None"
                    .cbEqualiseOutput_L3.Text = "None"
                    .gbBatteryOutput_L3.Enabled = False
                    .cbHighBatteryAlert_L3.Text = "None"
                    .cbBatteryVoltageOutput_L3.Text = "None"
                    .cbSoCOutput_L3.Text = "None"
                    .gbTimedAssertOutput_L3.Enabled = False
                    .cbTimeSchedule1_L3.Text = "Disabled"
                    .cbTimeSchedule2_L3.Text = "Disabled"
                    .cbTimeSchedule3_L3.Text = "Disabled"
                    .cbTimeSchedule4_L3.Text = "Disabled"
                    .lblBackupSelectOutput_L3.Enabled = False
                    .cbBackupSelectOutput_L3.Enabled = False
                    .cbBackupSelectOutput_L3.Text = "None"
                    .gbShunt1_L3.Enabled = False
                    .gbShunt2_L3.Enabled = False
                    .cbShunt1Name_L3.Text = "None"
                    .cbShunt2Name_L3.Text = "None"
                    ' The balanced-source reset comes last in this branch. It is both disabled and
                    ' set to "Disabled", so a later three-phase selection starts with it off.
                    .lblAdvancedMultiPhaseThreePhaseACSourceBalanced.Enabled = False
                    .cbAdvancedMultiPhaseThreePhaseACSourceBalanced.Enabled = False
                    .cbAdvancedMultiPhaseThreePhaseACSourceBalanced.Text = "Disabled"
            End Select

            ' Setup L4
            Select Case .cbAdvancedMultiPhaseStructure.Text
                ' L4 is the split leg. It is active for "Split Phase (180°)" and for "Three Phase
                ' + Split", even when L2 and L3 are off.
                Case "Split Phase (180°)", _
                     "Three Phase + Split"
                    ' The caption "Split (180°)" differs from the structure item "Split Phase
                    ' (180°)". Code that compares this phase combo's text must use the caption,
                    ' not the layout name.
                    .cbAdvancedMultiPhasePhase_L4.Text = "Split (180°)"
                    .lblSystemSchedule1DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule2DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule3DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule4DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule5DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule6DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule7DigitalOutput_L4.Enabled = True
                    .lblSystemSchedule8DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule1DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule2DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule3DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule4DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule5DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule6DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule7DigitalOutput_L4.Enabled = True
                    .cbSystemSchedule8DigitalOutput_L4.Enabled = True
                    .gbStringInverter_L4.Enabled = True
                    .gbAnalogControl_L4.Enabled = True
                    .gbACLoadOutputs_L4.Enabled = True
                    .cbAcCoupledAlarmOutput_L4.Enabled = True
                    .lblRemoteAcInputContactor_L4.Enabled = True
                    .cbRemoteAcInputContactor_L4.Enabled = True
                    .lblAcSourceInToleranceOutput_L4.Enabled = True
                    .cbAcSourceInToleranceOutput_L4.Enabled = True
                    .gbBatteryChargerOutputs_L4.Enabled = True
                    .gbBatteryOutput_L4.Enabled = True
                    .gbTimedAssertOutput_L4.Enabled = True
                    .lblBackupSelectOutput_L4.Enabled = True
                    .cbBackupSelectOutput_L4.Enabled = True
                    ' The shunt handling is the same as for L2 and L3. When the feature applies,
                    ' all three active phases lose their shunt names in the same call.
                    If FacilitateDropToConfigFeature Then
                        ConfigFeatureIsDropped = True
                        .cbShunt1Name_L4.Text = "None"
                        .cbShunt2Name_L4.Text = "None"
                        ConfigFeatureIsDropped = False
                    End If
                    .gbShunt1_L4.Enabled = Not FacilitateDropToConfigFeature
                    .gbShunt2_L4.Enabled = Not FacilitateDropToConfigFeature
                ' Worked cases that land here: "Disabled", "Two Phase (120°)", "Three Phase" and
                ' any unlisted text. So a plain three-phase layout clears the split leg even
                ' though L2 and L3 are on.
                Case Else
                    .cbAdvancedMultiPhasePhase_L4.Text = "Disabled"
                    .lblSystemSchedule1DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule2DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule3DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule4DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule5DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule6DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule7DigitalOutput_L4.Enabled = False
                    .lblSystemSchedule8DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule1DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule2DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule3DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule4DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule5DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule6DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule7DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule8DigitalOutput_L4.Enabled = False
                    .cbSystemSchedule1DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule2DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule3DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule4DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule5DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule6DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule7DigitalOutput_L4.Text = "None"
                    .cbSystemSchedule8DigitalOutput_L4.Text = "None"
                    .gbStringInverter_L4.Enabled = False
                    ' The L4 reset list is the same as L2's, with no extra options. Keep the three
                    ' Case Else lists in step when a per-phase control is added.
                    .cbKacoPort_L4.Text = "Disabled"
                    ' Same Minimum-before-Value order as for L2 and L3.
                    .nudNumberOfKacosConnected_L4.Minimum = 0
                    .nudNumberOfKacosConnected_L4.Value = 0
                    .cbKacoFallback_L4.Text = "Disabled"
                    .gbAnalogControl_L4.Enabled = False
                    .cbAnalogControlInput_L4.Text = "None"
                    .cbAnalogControlOutput_L4.Text = "None"
                    .gbACLoadOutputs_L4.Enabled = False
                    .cbAcLoadKwhCtrlOutput_L4.Text = "None"
                    .cbAcLoadKwCtrlOutput_L4.Text = "None"
                    .cbZeroPercentAcCoupledOutput_L4.Text = "None"
                    .cbAcCoupledAlarmOutput_L4.Enabled = False
                    .cbAcCoupledAlarmOutput_L4.Text = "None"
                    .lblRemoteAcInputContactor_L4.Enabled = False
                    .cbRemoteAcInputContactor_L4.Enabled = False
                    .cbRemoteAcInputContactor_L4.Text = "None"
                    .lblAcSourceInToleranceOutput_L4.Enabled = False
                    .cbAcSourceInToleranceOutput_L4.Enabled = False
                    .cbAcSourceInToleranceOutput_L4.Text = "None"
                    .gbBatteryChargerOutputs_L4.Enabled = False
                    .cbInitialOutput_L4.Text = "None"
                    .cbBulkOutput_L4.Text = "None"
                    .cbAbsorbOutput_L4.Text = "None"
                    .cbFloatOutput_L4.Text = "None"
                    .cbEqualiseOutput_L4.Text = "None"
                    .gbBatteryOutput_L4.Enabled = False
                    .cbHighBatteryAlert_L4.Text = "None"
                    .cbBatteryVoltageOutput_L4.Text = "None"
                    .cbSoCOutput_L4.Text = "None"
                    .gbTimedAssertOutput_L4.Enabled = False
                    .cbTimeSchedule1_L4.Text = "Disabled"
                    .cbTimeSchedule2_L4.Text = "Disabled"
                    .cbTimeSchedule3_L4.Text = "Disabled"
                    .cbTimeSchedule4_L4.Text = "Disabled"
                    .lblBackupSelectOutput_L4.Enabled = False
                    .cbBackupSelectOutput_L4.Enabled = False
                    .cbBackupSelectOutput_L4.Text = "None"
                    .gbShunt1_L4.Enabled = False
                    .gbShunt2_L4.Enabled = False
                    .cbShunt1Name_L4.Text = "None"
                    .cbShunt2Name_L4.Text = "None"
            End Select

            ' These run after all three phase blocks, so they act on the final enabled states and
            ' the values just cleared.
            .UpdateUnitSuffixForAllControls()
            subAdjustKacoModeComboBox()

            'Adjust Advanced Multiphase: Voltage Balance
            If (InverterConfigurationSettingsVersionNumber >= 39) And (.cbApplicationType.Text = "Solar Hybrid (On Grid)") And (InverterCommsCardSoftwareVersion >= 200) And ((.cbAdvancedMultiPhaseStructure.Text = "Three Phase") Or (.cbAdvancedMultiPhaseStructure.Text = "Three Phase + Split")) Then
                ' Worked values: settings version 39, application "Solar Hybrid (On Grid)", comms
                ' version 200 and layout "Three Phase" enable the group. The same inputs with
                ' comms version 199, or with layout "Split Phase (180°)", fall to the Else branch.
                ' All four conditions are evaluated because VB's And does not short-circuit.
                .gbPowerQualityVoltageBalance.Enabled = True
            Else
                ' The group is disabled, and the mode is also forced to "Disabled", so the voltage
                ' balance mode cannot stay set for a layout or firmware that does not allow it.
                .gbPowerQualityVoltageBalance.Enabled = False
                .cbVoltageBalanceMode.Text = "Disabled"
            End If

            ' Any one condition locks the worker count. For example, version 40 with comms 399
            ' gives one worker. The value is forced to 1 only here. The Else branch keeps whatever
            ' value was already set.
            If InverterConfigurationSettingsVersionNumber < 40 Or .cbAdvancedMultiPhaseStructure.Text = "Disabled" Or InverterCommsCardSoftwareVersion < 400 Then
                .lblAdvancedMultiphaseNumberOfWorkers.Enabled = False
                .lblAdvancedMultiphaseNumberOfWorkersRange.Enabled = False
                .nudAdvancedMultiphaseNumberOfWorkers.Enabled = False
                ' NumericUpDown throws if Value is set outside Minimum to Maximum. This line
                ' relies on the control's range including 1, just as the Kaco counts above rely on
                ' Minimum being lowered to 0 first.
                .nudAdvancedMultiphaseNumberOfWorkers.Value = 1
            Else
                ' Worked case: settings version 40, layout "Three Phase" and comms version 400
                ' reach this branch. The worker controls become editable with their existing
                ' value, which may still be the 1 forced by an earlier call.
                .lblAdvancedMultiphaseNumberOfWorkers.Enabled = True
                .lblAdvancedMultiphaseNumberOfWorkersRange.Enabled = True
                .nudAdvancedMultiphaseNumberOfWorkers.Enabled = True
            End If

        End With
    End Sub
    ' ****************************************************************
    '                       GENERIC AC COUPLING
    ' ****************************************************************
    Public Sub AdjustSettingsForGenericAcCoupling()

        ' Enables the AC-coupling frequency ramp controls from the coupling mode and the settings
        ' version. Neither branch changes the numeric values, so a disabled control keeps its last
        ' number.
        With fclsMain

            If (.cbGenericAcCoupling.Text = "Enabled") Or (.cbGenericAcCoupling.Text = "Microgrid") Then
            End If
            ' The ramp rate needs "Enabled" or "Microgrid" and settings version 38 or higher. Any
            ' other mode text leaves it disabled.
            If ((.cbGenericAcCoupling.Text = "Enabled") Or (.cbGenericAcCoupling.Text = "Microgrid")) And (InverterConfigurationSettingsVersionNumber >= 38) Then
                ' Worked values: "Microgrid" with version 38 enables the rate controls. "Enabled"
                ' with version 37 disables them. The label, range label and numeric box always
                ' switch together.
                .lblAcCoupledFrequencyRampRate.Enabled = True
                .lblAcCoupledFrequencyRampRateRange.Enabled = True
                .nudAcCoupledFrequencyRampRate.Enabled = True
            Else
                ' Only Enabled changes here. The ramp rate number stays in the numeric box and is
                ' not reset.
                .lblAcCoupledFrequencyRampRate.Enabled = False
                .lblAcCoupledFrequencyRampRateRange.Enabled = False
                .nudAcCoupledFrequencyRampRate.Enabled = False
            End If

            ' The ramp limit test is wider: any text other than "Disabled", with version 28 or
            ' higher. So at version 30 the limit can be enabled while the rate is not.
            If (.cbGenericAcCoupling.Text <> "Disabled") And (InverterConfigurationSettingsVersionNumber >= 28) Then
                ' Because this test uses "<> Disabled", any other text enables the limit. For
                ' example, "Microgrid" at version 28 enables it, while the rate above needs
                ' version 38 for the same mode.
                .nudAcCoupledFrequencyRampLimit.Enabled = True
                .lblAcCoupledFrequencyRampLimit.Enabled = True
                .lblAcCoupledFrequencyRampLimitRange.Enabled = True
            Else
                ' Worked case: "Disabled" at any version, or any mode at version 27, lands here.
                ' The limit's numeric value is kept.
                .nudAcCoupledFrequencyRampLimit.Enabled = False
                .lblAcCoupledFrequencyRampLimit.Enabled = False
                .lblAcCoupledFrequencyRampLimitRange.Enabled = False
            End If
        End With

    End Sub

End Module
