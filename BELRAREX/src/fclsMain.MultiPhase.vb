''' <summary>
''' The multi-phase system on the main window: at connect, the gateway's list of the units and a
''' scan of each onto the Multi-Phase Assignment page; on that page Scan, dragging a serial from
''' list to list to place the unit, Save (each unit's phase written), a double-click that flashes a
''' unit's LEDs and the grid of the units' AC input safety monitors; and the buttons that choose the
''' phase the data tabs show, as View > L1 to L4 do.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>The list a serial is being dragged from, and the serial; the drop takes them
    ''' (under Mono it may come after DoDragDrop has returned).</summary>
    Private MultiPhaseDragSource As ListBox
    Private MultiPhaseDragSerial As String

    Private Sub fclsMain_PlaceACInputSafetyMonitorGrid(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        acismMultiPhaseACISM.Parent = tabMultiPhaseAssignment
        acismMultiPhaseACISM.location = New Point(lblMultiPhaseACISM.Left, lblMultiPhaseACISM.Top + 16)
    End Sub

#Region "Finding the units"
    ''' <summary>
    ''' Part of learning the unit at connect. What the last link found is forgotten; then, when
    ''' the unit's comms card can run a multi-phase system (configuration settings 38, card software
    ''' ACCFirmwareVersionThatAllowsAdvancedMultiPhase), the card's list of units is read (a card
    ''' with none is asked to build one), each unit is scanned and the structure the unit is in is
    ''' read, which offers the phases in use for viewing.
    ''' </summary>
    Private Sub subLearnTheMultiPhaseSystem()
        MultiPhaseListOfSerials = Nothing
        MultiPhaseListOfACISMonitorStates = Nothing
        MultiPhaseListOfACISMonitorSwitchStates = Nothing
        CurrentMultiPhaseBelrarexGatewayID = 0
        CurrentMultiPhaseSiteStructure = 0
        ActualSP_PROMultiPhaseStructure = 0
        UpdateWhichPhasesAreInUse(0)
        If InverterCommsCardAttached < 1 Or InverterCommsCardSoftwareVersion < ACCFirmwareVersionThatAllowsAdvancedMultiPhase Or InverterConfigurationSettingsVersionNumber < 38 Then Exit Sub
        ' The first call reads the card's list; the second has a card with an empty one ("0")
        ' build it, and otherwise marks the list as good.
        CheckAccForExistingMultiPhaseList()
        CheckAccForExistingMultiPhaseList()
        If MultiPhaseListOfSerials Is Nothing OrElse MustRebuildMultiPhaseSerialList Then Exit Sub
        subScanMultiPhaseUnits()
        fnConnectRead(AddAdvancedMultiPhaseStructure, 1, enFrom.Read_InverterMultiPhaseStructure)
    End Sub

    ''' <summary>Inspects every unit in the list onto the assignment page, then their monitors.</summary>
    Private Sub subScanMultiPhaseUnits()
        UpdateSerialScanResults()
        subScanACInputSafetyMonitors()
    End Sub

    ''' <summary>
    ''' Scan: the card's list is read again and every unit inspected as at connect; with more than
    ''' one unit their firmware versions are scanned too (the firmware update reads them).
    ''' </summary>
    Private Sub btnMultiPhaseScan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMultiPhaseScan.Click
        btnMultiPhaseScan.Enabled = False
        Temp_ManualScanForMultiPhaseACCs()
        subScanMultiPhaseUnits()
        If MultiPhaseListOfSerials IsNot Nothing AndAlso MultiPhaseListOfSerials.Length > 1 Then ScanAllInverterFirmwareVersions()
        EnableMultiPhaseControls(ConnectionStatus = enConnectionStatus.Connected)
    End Sub

    ''' <summary>
    ''' Reads each unit's AC input safety monitor (AddACInputSafetyMonitorStatus) into the grid:
    ''' box n is the unit with ID n - 1, its serial the box's tip, green for a closed switch, red for
    ''' an open one, grey when it was not read. The monitor gives its switch state in that one
    ''' word, so both lists take it; a unit that is not read keeps Nothing, and a double-click on
    ''' its box does nothing.
    ''' </summary>
    Private Sub subScanACInputSafetyMonitors()
        If MultiPhaseListOfSerials Is Nothing OrElse Multiphase_BlockAcismScanOrSerialScan Then Exit Sub
        Multiphase_BlockAcismScanOrSerialScan = True
        Dim Previous As UInt16 = CurrentMultiPhaseBelrarexGatewayID
        ReDim MultiPhaseListOfACISMonitorStates(MultiPhaseListOfSerials.Length - 1)
        ReDim MultiPhaseListOfACISMonitorSwitchStates(MultiPhaseListOfSerials.Length - 1)
        acismMultiPhaseACISM.SetLengthOfUnknown(MultiPhaseListOfSerials.Length)
        For ID As UInt16 = 0 To CUShort(MultiPhaseListOfSerials.Length - 1)
            acismMultiPhaseACISM(ID) = MultiPhaseListOfSerials(ID)
            Dim State As UInt16
            If ListBoxMultiPhaseNoResponse.Items.Contains(MultiPhaseListOfSerials(ID)) Then Continue For
            If ChangeDestinationSPProByID(ID) AndAlso MultiPhaseRemoteInverterGetOneValue(AddACInputSafetyMonitorStatus, State) Then
                MultiPhaseListOfACISMonitorStates(ID) = State.ToString
                MultiPhaseListOfACISMonitorSwitchStates(ID) = State.ToString
                acismMultiPhaseACISM.ACISMValue(ID) = State
            End If
        Next
        ChangeDestinationSPProByID(Previous)
        TXBuffer.Open = True
        MultiPhase_ACISMScanHasResults = True
        Multiphase_BlockAcismScanOrSerialScan = False
    End Sub
#End Region

#Region "Assignment"
    ''' <summary>
    ''' A press on a serial in the detected list or a phase's list starts dragging it to another;
    ''' a double-click flashes that unit's LEDs instead.
    ''' </summary>
    Private Sub ListBoxMultiPhase_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListBoxMultiPhaseDetected.MouseDown, ListBoxMasterL1.MouseDown, ListBoxMasterL2.MouseDown, ListBoxMasterL3.MouseDown, ListBoxMasterL4.MouseDown, ListBoxSlaveL1.MouseDown, ListBoxSlaveL2.MouseDown, ListBoxSlaveL3.MouseDown, ListBoxSlaveL4.MouseDown
        Dim Source As ListBox = CType(sender, ListBox)
        Dim Row As Integer = Source.IndexFromPoint(e.Location)
        If Row < 0 OrElse Source.Items(Row).ToString = "" Then Exit Sub
        If e.Clicks = 2 Then
            IdentifyFrontPanelLeds(Source.Items(Row).ToString)
        ElseIf e.Button = MouseButtons.Left Then
            MultiPhaseDragSource = Source
            MultiPhaseDragSerial = Source.Items(Row).ToString
            Source.DoDragDrop(MultiPhaseDragSerial, DragDropEffects.Move)
        End If
    End Sub

    Private Sub ListBoxMultiPhase_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListBoxMultiPhaseDetected.DragOver, ListBoxMasterL1.DragOver, ListBoxMasterL2.DragOver, ListBoxMasterL3.DragOver, ListBoxMasterL4.DragOver, ListBoxSlaveL1.DragOver, ListBoxSlaveL2.DragOver, ListBoxSlaveL3.DragOver, ListBoxSlaveL4.DragOver
        e.Effect = If(MultiPhaseDragSource IsNot Nothing, DragDropEffects.Move, DragDropEffects.None)
    End Sub

    Private Sub ListBoxMultiPhase_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListBoxMultiPhaseDetected.DragDrop, ListBoxMasterL1.DragDrop, ListBoxMasterL2.DragDrop, ListBoxMasterL3.DragDrop, ListBoxMasterL4.DragDrop, ListBoxSlaveL1.DragDrop, ListBoxSlaveL2.DragDrop, ListBoxSlaveL3.DragDrop, ListBoxSlaveL4.DragDrop
        If MultiPhaseDragSource Is Nothing Then Exit Sub
        Dim Target As ListBox = CType(sender, ListBox)
        subMoveMultiPhaseSerial(MultiPhaseDragSource, Target, MultiPhaseDragSerial, Target.IndexFromPoint(Target.PointToClient(New Point(e.X, e.Y))))
        MultiPhaseDragSource = Nothing
    End Sub

    ''' <summary>
    ''' Moves a serial from one list to another, to the row it was dropped on (a worker's row is
    ''' its place on the phase; -1, below the last row, is the end), then checks the layout, which
    ''' allows Save only for a layout that may be assigned.
    ''' </summary>
    Friend Sub subMoveMultiPhaseSerial(ByVal Source As ListBox, ByVal Target As ListBox, ByVal Serial As String, ByVal Row As Integer)
        Source.Items.Remove(Serial)
        If Row < 0 Or Row > Target.Items.Count Then Row = Target.Items.Count
        AddSerialtoListbox(Target, Serial, Row)
        MultiPhaseCheckOk()
    End Sub

    ''' <summary>Units that are set up already may be placed only while this is ticked.</summary>
    Private Sub chkUnlockDragNDrop_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUnlockDragNDrop.CheckedChanged
        If MultiPhaseListOfInverterIsCommisioned IsNot Nothing Then MultiPhaseCheckOk()
    End Sub

    ''' <summary>Save: writes each placed unit its structure and phase (AssignAllPhasesFromSite).</summary>
    Private Sub btnMultiPhaseSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMultiPhaseSave.Click
        AssignAllPhasesFromSite()
    End Sub
#End Region

#Region "Phase shown"
    ''' <summary>The page's phase buttons choose the phase the data tabs show, as View > L1 to L4.</summary>
    Private Sub btnSelectL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectL1.Click, btnSelectL2.Click, btnSelectL3.Click, btnSelectL4.Click
        If sender Is btnSelectL1 Then
            LToolStripMenuItem_Click(L1ToolStripMenuItem, e)
        ElseIf sender Is btnSelectL2 Then
            LToolStripMenuItem_Click(L2ToolStripMenuItem, e)
        ElseIf sender Is btnSelectL3 Then
            LToolStripMenuItem_Click(L3ToolStripMenuItem, e)
        Else
            LToolStripMenuItem_Click(L4ToolStripMenuItem, e)
        End If
    End Sub
#End Region

End Class
