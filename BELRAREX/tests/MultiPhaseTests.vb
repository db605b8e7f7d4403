Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' A multi-phase system of three units behind the device stand-in's gateway (serials 123456,
''' 123457 and 123458, IDs 0 to 2): the scan at connect and on the assignment page, the phases
''' written by Save, the phase the data tabs show, and a unit that does not answer.
''' </summary>
Public Class MultiPhaseTests
    Implements IDisposable

    Private ReadOnly Units As New DeviceServer(0)
    Private ReadOnly Main As fclsMain
    ''' <summary>
    ''' Captured at construction so that Dispose can restore the module-wide timeout, which one test
    ''' shortens.
    ''' </summary>
    Private ReadOnly TimeoutBefore As Integer = mMultiPhase.MultiPhaseBelrarexTimeout

    Public Sub New()
        Main = MainWindow.Started()
        Units.Start()
        MainWindow.UseStandIn(Units.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disconnects only if still connected. Then it clears the passcode flag so the next Save
        ' asks again, zeroes the structure and phase globals, and returns to the Serial link on
        ' the Site tab's Connection page.
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Units.Stop()
        mGLOBALS.PasscodeWasCorrect = False
        mMultiPhase.MultiPhaseBelrarexTimeout = TimeoutBefore
        mMultiPhase.CurrentMultiPhaseSiteStructure = 0
        mGLOBALS.ActualSP_PROMultiPhaseStructure = 0
        mMultiPhase.UpdateWhichPhasesAreInUse(0)
        Main.cbConnectionType.Text = "Serial"
        Main.MainTabControl.SelectedTab = Main.tabSite
        Main.SiteTabControl.SelectedTab = Main.tabConnection
    End Sub

    ''' <summary>
    ''' Joins the items with commas and no spaces, e.g. "123457,123458"; an empty list gives "".
    ''' </summary>
    Private Function Listed(ByVal List As ListBox) As String
        Return String.Join(",", List.Items.Cast(Of Object).Select(Function(Item) Item.ToString))
    End Function

    <Fact>
    Public Sub ScanListsTheUnitsAndTheirFirmware()
        Units.SetUnits(3)
        Units.SetUnitWord(2, DefaultSettingsTemplate.AddVersionNumber, 1459)
        ' Connecting runs the scan. ID 0 (123456) becomes the L1 master, the others are listed as
        ' detected, and the Site tab switches to the assignment page.
        MainWindow.Connect()
        Assert.Equal("123456", Listed(Main.ListBoxMasterL1))
        Assert.Equal("123457,123458", Listed(Main.ListBoxMultiPhaseDetected))
        Assert.Same(Main.tabMultiPhaseAssignment, Main.SiteTabControl.SelectedTab)

        ' A second scan must list the same two serials again, not append duplicates.
        Main.btnMultiPhaseScan.PerformClick()
        Assert.Equal("123457,123458", Listed(Main.ListBoxMultiPhaseDetected))
        Assert.Equal(New UShort() {1458, 1458, 1459}, mMultiPhase.MultiPhaseListOfSoftwareVersion)
        ' The one differing firmware version sets the not-all-the-same flag.
        Assert.True(mMultiPhase.MultiPhaseAllFirmwareNotSame_SPPRO)
        Assert.Equal(New String() {"1", "1", "1"}, mMultiPhase.MultiPhaseListOfACISMonitorSwitchStates)
    End Sub

    <Fact>
    Public Sub SaveWritesEachUnitItsPhase()
        Units.SetUnits(3)
        MainWindow.Connect()
        ' Moving 123457 to L2 and 123458 to L3 completes three phases, which labels the site Three
        ' Phase and enables Save.
        Main.subMoveMultiPhaseSerial(Main.ListBoxMultiPhaseDetected, Main.ListBoxMasterL2, "123457", -1)
        Main.subMoveMultiPhaseSerial(Main.ListBoxMultiPhaseDetected, Main.ListBoxMasterL3, "123458", -1)
        Assert.Equal("Three Phase", Main.tbSiteMultiPhase.Text)
        Assert.True(Main.btnMultiPhaseSave.Enabled)

        ' Clearing the flag makes Save ask for the passcode in the progress box. The answer is
        ' queued before the click because that box is modal.
        mGLOBALS.PasscodeWasCorrect = False
        MainWindow.AnswerSplash("1234")
        Main.btnMultiPhaseSave.PerformClick()
        ' Every unit gets structure 3, and its phase word is ID + 1: ID 0 → 1 (L1), ID 1 → 2 (L2),
        ' ID 2 → 3 (L3).
        For ID As Integer = 0 To 2
            Assert.Equal(3US, Units.UnitWord(ID, DefaultSettingsTemplate.AddAdvancedMultiPhaseStructure))
            Assert.Equal(CUShort(ID + 1), Units.UnitWord(ID, DefaultSettingsTemplate.AddAdvancedMultiPhasePhase))
        Next
        Assert.True(Main.L3ToolStripMenuItem.Available)
    End Sub

    <Fact>
    Public Sub L2ViewShowsL2sValues()
        Units.SetUnits(3)
        ' Presets the words as an earlier Save would leave them, so connecting alone must read
        ' back the assignment.
        Units.SetUnitWord(0, DefaultSettingsTemplate.AddAdvancedMultiPhaseStructure, 3)
        Units.SetUnitWord(1, DefaultSettingsTemplate.AddAdvancedMultiPhasePhase, mMultiPhase.enMultiPhase.SystemManagerL2)
        Units.SetUnitWord(2, DefaultSettingsTemplate.AddAdvancedMultiPhasePhase, mMultiPhase.enMultiPhase.SystemManagerL3)
        MainWindow.Connect()
        Assert.Equal("123457", Listed(Main.ListBoxMasterL2))
        Main.MainTabControl.SelectedTab = Main.tabSite
        Main.SiteTabControl.SelectedTab = Main.tabMultiPhaseAssignment
        ' Selecting L2 on the assignment page also checks the L2 item in the phase menu.
        Main.btnSelectL2.PerformClick()
        Assert.True(Main.L2ToolStripMenuItem.Checked)
        Main.MainTabControl.SelectedTab = Main.tabDataView
        Main.DataViewTabControl.SelectedTab = Main.tabNow
        Assert.True(MainWindow.PumpUntil(Function() Main.tbLoadAcPower.Text = "3.00 kW"), Main.tbLoadAcPower.Text)
        Assert.Equal("-", Main.tbBattSocPercent.Text)
        Main.L3ToolStripMenuItem.PerformClick()
        Assert.True(MainWindow.PumpUntil(Function() Main.tbLoadAcPower.Text = "4.50 kW"), Main.tbLoadAcPower.Text)
        Main.L1ToolStripMenuItem.PerformClick()
        Assert.True(MainWindow.PumpUntil(Function() Main.tbLoadAcPower.Text = "1.50 kW"), Main.tbLoadAcPower.Text)
        Assert.Equal("75.0 %", Main.tbBattSocPercent.Text)
    End Sub

    <Fact>
    Public Sub DoubleClickFlashesThatUnitsLeds()
        Units.SetUnits(3)
        MainWindow.Connect()
        ' Row 1 of the detected list is 123458, which is ID 2. OnMouseDown is protected, so it is
        ' called through reflection with Clicks = 2 to make a double click.
        Dim Row As Drawing.Rectangle = Main.ListBoxMultiPhaseDetected.GetItemRectangle(1)
        Dim DoubleClick As New MouseEventArgs(MouseButtons.Left, 2, Row.X + 2, Row.Y + 2, 0)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.ListBoxMultiPhaseDetected, New Object() {DoubleClick})
        ' Only the double-clicked unit gets the flash value 150. Unit 0 stays at 0, and the
        ' gateway ID is back at 0 afterwards.
        Assert.Equal(150US, Units.UnitWord(2, DefaultSettingsTemplate.AddMultiPhaseFlashBattLeds))
        Assert.Equal(0US, Units.UnitWord(0, DefaultSettingsTemplate.AddMultiPhaseFlashBattLeds))
        Assert.Equal(0US, mMultiPhase.CurrentMultiPhaseBelrarexGatewayID)
    End Sub

    ''' <summary>
    ''' A phase manager's code is its phase, 1 to 4 (L1, L2, L3, Split); a worker's code is 4 +
    ''' phase + 4 × its place on that phase (First..Fourth is the phase, L2..L4 the place), which
    ''' the program's phase label reads back as "phase-place".
    ''' </summary>
    <Fact>
    Public Sub PhaseAndWorkerCodes()
        Dim Phases() As String = {"L1", "L2", "L3", "Split"}
        Dim Prefixes() As String = {"First", "Second", "Third", "Fourth"}
        Assert.Equal(0, CInt(mMultiPhase.enMultiPhase.NotInAStructure))
        For Phase As Integer = 1 To 4
            ' Parse builds each manager's name. Phase 4 is named L4 but labelled "Split".
            Dim Manager As mMultiPhase.enMultiPhase = CType([Enum].Parse(GetType(mMultiPhase.enMultiPhase), "SystemManager" & If(Phase = 4, "L4", Phases(Phase - 1))), mMultiPhase.enMultiPhase)
            Assert.Equal(Phase, CInt(Manager))
            Assert.Equal(Phases(Phase - 1), mDataConvert.fnConvertMultiphasePhaseToAssignmentString(Manager))
            For Place As Integer = 1 To 3
                Dim Worker As mMultiPhase.enMultiPhase = CType([Enum].Parse(GetType(mMultiPhase.enMultiPhase), Prefixes(Phase - 1) & "SlaveL" & (Place + 1)), mMultiPhase.enMultiPhase)
                ' Worked example: phase 2, place 3 is SecondSlaveL4 = 4 × 3 + 2 = 14, labelled
                ' "L2-3".
                Assert.Equal(4 * Place + Phase, CInt(Worker))
                Assert.Equal(Phases(Phase - 1) & "-" & Place, mDataConvert.fnConvertMultiphasePhaseToAssignmentString(Worker))
            Next
        Next
    End Sub

    <Fact>
    Public Sub UnitThatDoesNotAnswerIsListedAsNotResponding()
        ' silent:=1 makes ID 1 (123457) never answer. The shortened timeout ends the scan's wait
        ' for it sooner.
        Units.SetUnits(3, silent:=1)
        mMultiPhase.MultiPhaseBelrarexTimeout = 1000
        MainWindow.Connect()
        Assert.Equal("123457", Listed(Main.ListBoxMultiPhaseNoResponse))
        Assert.Equal("123458", Listed(Main.ListBoxMultiPhaseDetected))
        ' The silent unit keeps Nothing in its switch-state slot, while the answering units get
        ' values.
        Assert.Null(mMultiPhase.MultiPhaseListOfACISMonitorSwitchStates(1))
        Assert.Equal(0US, mMultiPhase.CurrentMultiPhaseBelrarexGatewayID)
    End Sub

End Class
