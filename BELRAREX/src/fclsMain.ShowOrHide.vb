''' <summary>
''' What the data and service tabs show or hide for the unit that is connected, the phase the
''' data tabs show, the captions of the input and output assignments, and the energy-total
''' resets.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>The phase (1 to 4) whose system manager the data tabs show.</summary>
    Private DisplayedPhase As Integer = 1

#Region "AC-coupled inverters"
    ''' <summary>
    ''' One group per AC-coupled inverter the unit reports (NumberOfKacosConnected, from the AC
    ''' coupled tab's read), by the rule of subDisplayData_TechnicalDataSubTab2_Kaco: a count of 1
    ''' to 9 shows that many of the five groups, any other count none. In debug every group shows
    ''' so that its controls can show their names.
    ''' </summary>
    Friend Sub ShowOrHideKacoDataviewGroupBoxes(ByVal DisplayControlNameForDebug As Boolean)
        Dim GroupsShown As Integer = 0
        If DisplayControlNameForDebug Then
            GroupsShown = 5
        ElseIf NumberOfKacosConnected >= 1 And NumberOfKacosConnected < 10 Then
            GroupsShown = CInt(NumberOfKacosConnected)
        End If
        gbKaco_1.Visible = GroupsShown >= 1
        gbKaco_2.Visible = GroupsShown >= 2
        gbKaco_3.Visible = GroupsShown >= 3
        gbKaco_4.Visible = GroupsShown >= 4
        gbKaco_5.Visible = GroupsShown >= 5
    End Sub
#End Region

#Region "Multi-phase"
    ''' <summary>
    ''' The View menu's L1 to L4 choose the phase the data tabs show. They are offered while a
    ''' multi-phase unit is connected, each only for a phase in use (UpdateWhichPhasesAreInUse);
    ''' otherwise the tabs show L1. The phase shown is ticked.
    ''' </summary>
    Friend Sub ShowOrHideMultiPhaseSelector()
        Dim ShowSelector As Boolean = (ConnectionStatus = enConnectionStatus.Connected Or ConnectionStatus = enConnectionStatus.Connected_BusyDownloading) And ActualSP_PROMultiPhaseStructure > 0
        If Not ShowSelector Then DisplayedPhase = 1 : mDataDisplay.HideReadingForNonL1 = False

        L1ToolStripMenuItem.Visible = ShowSelector
        L2ToolStripMenuItem.Visible = ShowSelector And MultiPhase_L2InUse
        L3ToolStripMenuItem.Visible = ShowSelector And MultiPhase_L3InUse
        L4ToolStripMenuItem.Visible = ShowSelector And MultiPhase_L4InUse

        L1ToolStripMenuItem.Checked = (DisplayedPhase = 1)
        L2ToolStripMenuItem.Checked = (DisplayedPhase = 2)
        L3ToolStripMenuItem.Checked = (DisplayedPhase = 3)
        L4ToolStripMenuItem.Checked = (DisplayedPhase = 4)
    End Sub

    ''' <summary>
    ''' Sends the reads to the chosen phase's system manager (the first in its list on the
    ''' multi-phase page, as the download does; L1 with an empty list is the master, gateway 0).
    ''' Another phase's manager hides the readings only L1 may show (HideReadingForNonL1); it is a
    ''' manager, not a worker, so HideReadingForSlaves stays off.
    ''' </summary>
    Private Sub LToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles L1ToolStripMenuItem.Click, L2ToolStripMenuItem.Click, L3ToolStripMenuItem.Click, L4ToolStripMenuItem.Click
        Dim Phase As Integer
        Dim Managers As ListBox
        If sender Is L1ToolStripMenuItem Then
            Phase = 1 : Managers = ListBoxMasterL1
        ElseIf sender Is L2ToolStripMenuItem Then
            Phase = 2 : Managers = ListBoxMasterL2
        ElseIf sender Is L3ToolStripMenuItem Then
            Phase = 3 : Managers = ListBoxMasterL3
        Else
            Phase = 4 : Managers = ListBoxMasterL4
        End If

        Dim Switched As Boolean = False
        If Managers.Items.Count > 0 Then
            Switched = ChangeDestinationSPProBySerial(Managers.Items(0).ToString)
        ElseIf Phase = 1 Then
            Switched = ChangeDestinationSPProByID(0)
        End If
        'The switch flushes the queue, which closes it
        TXBuffer.Open = True

        If Switched Then
            DisplayedPhase = Phase
            mDataDisplay.HideReadingForNonL1 = (Phase <> 1)
            mDataDisplay.HideReadingForSlaves = False
        End If
        ShowOrHideMultiPhaseSelector()
    End Sub

    ''' <summary>
    ''' The phase-follower (worker) features show only once followers are allowed: the worker
    ''' lists on the multi-phase page and the number of workers per phase.
    ''' </summary>
    Friend Sub ShowOrHideUnreleasedAMPFeatures()
        ListBoxSlaveL1.Visible = AllowPhaseFollowers
        ListBoxSlaveL2.Visible = AllowPhaseFollowers
        ListBoxSlaveL3.Visible = AllowPhaseFollowers
        ListBoxSlaveL4.Visible = AllowPhaseFollowers
        lblMultiPhaseWorkers.Visible = AllowPhaseFollowers
        lblAdvancedMultiphaseNumberOfWorkers.Visible = AllowPhaseFollowers
        lblAdvancedMultiphaseNumberOfWorkersRange.Visible = AllowPhaseFollowers
        nudAdvancedMultiphaseNumberOfWorkers.Visible = AllowPhaseFollowers
    End Sub
#End Region

#Region "Service tab"
    ''' <summary>
    ''' Installer-only service settings are open while the unit is new (it has run for less than
    ''' InverterRunHoursForInstallerOnlyServiceSettings hours) or until the entered installer code
    ''' expires (InstallerOnlySsExpiryDate). The settings tab reads InstallerOnlySS_Enabled; here
    ''' the installer-only groups of the service tab (those mServiceTab.SetState closes when the
    ''' unit goes) follow it, and the advanced group, which needs service settings version 9.
    ''' </summary>
    Friend Sub EnableOrDisableInstallerOnlyServiceSettings()
        InstallerOnlySS_Enabled = (InverterRunHours < InverterRunHoursForInstallerOnlyServiceSettings) Or (Now < InstallerOnlySsExpiryDate)
        For Each Group As GroupBox In {gbActiveAntiIslandingSensitivityPercent, gbExportLimit, gbBatteryPlusKacoSupportLimit, gbAllowPowerOverride, gbIndependentGridDisconnect, gbAemoRideThrough, gbActivePowerDisconnect, gbAcSolarFilter, gbSS_CSIPLimits}
            Group.Enabled = InstallerOnlySS_Enabled
        Next
        gbInstallerOnlySSAdvanced.Enabled = InstallerOnlySS_Enabled And InverterServiceSettingsVersionNumber >= 9
    End Sub
#End Region

#Region "Inputs and outputs"
    ''' <summary>
    ''' The name of the input function that cb assigns: the caption beside cb on the Inputs and
    ''' Outputs tab (Page). It goes into the port lists as that function's name.
    ''' </summary>
    Friend Function getTextOfInputHeadingLabel(ByVal Page As TabPage, ByVal cb As ComboBox) As String
        Return fnCaptionOfComboBox(cb)
    End Function

    ''' <summary>As getTextOfInputHeadingLabel, for an output function.</summary>
    Friend Function GetTextOfOutputHeadingLabel(ByVal Page As TabPage, ByVal cb As ComboBox) As String
        Return fnCaptionOfComboBox(cb)
    End Function

    ''' <summary>
    ''' The label nearest to the left of cb on its row, in cb's own container ("" when there is
    ''' none). The container is searched rather than the page passed in, because some of the
    ''' combos sit on other tabs (cbRemoteAcInputContactor on the AC source tab).
    ''' </summary>
    Private Function fnCaptionOfComboBox(ByVal cb As ComboBox) As String
        Dim Caption As Label = Nothing
        If cb.Parent Is Nothing Then Return ""
        For Each Candidate As Control In cb.Parent.Controls
            Dim CandidateLabel As Label = TryCast(Candidate, Label)
            If CandidateLabel Is Nothing Then Continue For
            If CandidateLabel.Left >= cb.Left Or CandidateLabel.Top >= cb.Bottom Or CandidateLabel.Bottom <= cb.Top Then Continue For
            If Caption Is Nothing OrElse CandidateLabel.Left > Caption.Left Then Caption = CandidateLabel
        Next
        If Caption Is Nothing Then Return ""
        Return Caption.Text
    End Function
#End Region

#Region "Energy total resets"
    ''' <summary>
    ''' Each reset button on the DC and AC History tabs sets the reset flag of its total; the unit
    ''' then clears the total and dates the reset. The buttons are enabled only while connected
    ''' (mDataDisplay.subSetState).
    ''' </summary>
    Private Sub btnResetEnergyTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResetDCEnergyTotals.Click, btnResetDCInverterEnergy.Click, btnResetDCShunt1Energy.Click, btnResetDCShunt2Energy.Click, btnResetBattInEnergy.Click, btnResetBattOutEnergy.Click, btnResetACLoadEnergy.Click, btnResetACInputEnergy.Click, btnResetACExportEnergy.Click, btnResetACInputHrs.Click
        Dim ResetFlag As UInt32
        If sender Is btnResetDCEnergyTotals Then
            ResetFlag = AddDCkWh_In_Out_NETResetFlag
        ElseIf sender Is btnResetDCInverterEnergy Then
            ResetFlag = AddInverterDCkWhResetFlag
        ElseIf sender Is btnResetDCShunt1Energy Then
            ResetFlag = AddShunt1kWhResetFlag
        ElseIf sender Is btnResetDCShunt2Energy Then
            ResetFlag = AddShunt2kWhResetFlag
        ElseIf sender Is btnResetBattInEnergy Then
            ResetFlag = AddBattInkWhResetFlag
        ElseIf sender Is btnResetBattOutEnergy Then
            ResetFlag = AddBattOutkWhResetFlag
        ElseIf sender Is btnResetACLoadEnergy Then
            ResetFlag = AddACLoadkWhResetFlag
        ElseIf sender Is btnResetACInputEnergy Then
            ResetFlag = AddACInputkWhResetFlag
        ElseIf sender Is btnResetACExportEnergy Then
            ResetFlag = AddACExportkWhResetFlag
        Else
            ResetFlag = AddACInputHrsResetFlag
        End If
        TXBuffer.AddWriteRequestToEnd(ResetFlag, New UInt16() {1}, enFrom.Write_DisplayDataTab_ResetingAQuantity)
    End Sub
#End Region

End Class
