Imports System.IO
Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' Help, the Communications System Performance window, R&amp;D mode and the licence text, as the
''' main window joins them.
''' </summary>
Public Class HelpAndFactoryTests
    Implements IDisposable

    ''' <summary>
    ''' The one shared main window. Each test here changes its selected tab, connection type or help
    ''' window, so each must put that state back for the tests that follow.
    ''' </summary>
    Private ReadOnly Main As fclsMain = MainWindow.Started()
    Private ReadOnly Key As String = "Software\" & mGLOBALS.RegistryTitle

    ''' <summary>
    ''' Runs after each test. It deletes both R&amp;D values and sets help-at-start back to 0, in
    ''' the registry and in the globals, so that no later start finds one-time mode armed or R&amp;D
    ''' mode on. DeleteValue with False does nothing if the value is missing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Using Settings As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key)
            Settings.DeleteValue("JonesAndPatelCuttingCod", False)
            Settings.DeleteValue("OneTimeRAndDMode", False)
            Settings.SetValue("DisplayHelpOnStartUp", 0)
        End Using
        ' These globals outlive the registry values. CheckRAndDModeRegKey and the one-time
        ' password path set them, so clearing only the registry would leave R&D mode on in memory.
        mGLOBALS.RAndDModeEnabled = False
        mGLOBALS.OneTimeRAndDMode = False
        mGLOBALS.DoNotDeleteOneTimeRAndDMode = False
    End Sub

    <Fact>
    Public Sub RightClickOnATabOpensHelpAtItsSection()
        ' Saved so that the main tab can be restored once the help window is closed.
        Dim PageBefore As TabPage = Main.MainTabControl.SelectedTab
        Main.MainTabControl.SelectedTab = Main.tabSettings
        ' The click point is 2 px inside the Charger tab's header rectangle, so the handler's hit
        ' test on tabcontSettings lands on that tab. Calling the handler directly with a
        ' right-button MouseEventArgs avoids sending a real mouse message.
        Dim Tab As Integer = Main.tabcontSettings.TabPages.IndexOf(Main.tabCharger)
        Dim Where As Drawing.Rectangle = Main.tabcontSettings.GetTabRect(Tab)
        Main.RightClickHelp_MouseDown(Main.tabcontSettings, New MouseEventArgs(MouseButtons.Right, 1, Where.X + 2, Where.Y + 2, 0))

        Dim Viewer As AxAcroPDFLib.AxAcroPDF = mGLOBALS.objHelpView.AxAcroPDFViewer
        Assert.True(mGLOBALS.objHelpView.Visible)
        Assert.True(File.Exists(Viewer.src), "the help file ships with the program")
        Assert.Equal(mGLOBALS.HelpFile_NameAndPath, Viewer.src)
        ' The viewer's first child shows the section it opened. It must end with the clicked tab's
        ' name, so the help section follows the tab the user right-clicked.
        Assert.EndsWith("Section: .indd:tabCharger", Viewer.Controls(0).Text)
        mGLOBALS.objHelpView.Close()
        Main.MainTabControl.SelectedTab = PageBefore
    End Sub

    <Fact>
    Public Sub PerformanceWindowShowsTheEnginesCountsAndConnectingStartsThemAgain()
        Main.mnuCommsPerformance.PerformClick()
        ' The My.Forms default instance is the same window the menu click just showed, so its text
        ' boxes are the ones the engine updates.
        Dim Window As fclsCommunicationsSystemPerformance = Global.BELRAREX.My.MyProject.Forms.fclsCommunicationsSystemPerformance
        ' Two stray bytes, then a frame start whose header fails its CRC.
        Main.LinkInBuffer.AddRange(New Byte() {0, 1, &H51, 0, 0, &HA0, 0, 0, 0, 0})
        ' The engine parses LinkInBuffer here. The window's text boxes only catch up while
        ' messages are pumped, hence PumpUntil rather than a direct read.
        Main.subParseReceivedFrames()
        Assert.True(MainWindow.PumpUntil(Function() Window.tbHeaderCRCFailures.Text = "1"))
        Assert.Equal(Main.DataMisAlignmentsCorrected.ToString, Window.tbDataMisAlignmentsCorrected.Text)
        ' The stray bytes before the frame start are counted as misalignment, so the count shown
        ' must be nonzero and equal to the engine's own counter.
        Assert.NotEqual("0", Window.tbDataMisAlignmentsCorrected.Text)
        ' Emptying the buffer and returning the receiver to LookingForStart lets the connection
        ' below parse its first frame from a clean start.
        Main.LinkInBuffer.Clear()
        mGLOBALS.CurrentCommsRxState = mGLOBALS.enCommsRxState.LookingForStart

        ' Port 0 lets the system choose a free port, which is read back as Unit.Port.
        Dim Unit As New DeviceServer(0)
        Dim ConnectionTypeBefore As String = Main.cbConnectionType.Text
        Unit.Start()
        Try
            MainWindow.UseStandIn(Unit.Port)
            Main.subConnectToInverterFromFileMenu(mGLOBALS.enConnectionPurpose.Normal)
            ' Connecting restarts the counters: the header-CRC count goes back to "0" while the
            ' connection time starts running. The timeout is 5 s instead of the default 10 s.
            Assert.True(MainWindow.PumpUntil(Function() Window.tbHeaderCRCFailures.Text = "0" And Window.tbConnectionTime.Text <> "00:00:00", 5000))
            Assert.Equal("0", Window.tbDataMisAlignmentsCorrected.Text)
        Finally
            Main.subDisConnect(True, False)
            Unit.Stop()
            Main.cbConnectionType.Text = ConnectionTypeBefore
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RAndDModeFollowsItsRegistryValueAndZeroOverridesOneTimeMode()
        Using Settings As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key)
            Settings.SetValue("JonesAndPatelCuttingCod", 1)
            ' CheckRAndDModeRegKey reads the registry values into mGLOBALS.RAndDModeEnabled; a
            ' value of 1 turns R&D mode on.
            mFactory.CheckRAndDModeRegKey()
            Assert.True(mGLOBALS.RAndDModeEnabled)

            Settings.SetValue("JonesAndPatelCuttingCod", 0)
            ' A zero R&D value wins even while one-time mode is armed, so the second check turns
            ' R&D mode off.
            Settings.SetValue("OneTimeRAndDMode", 1)
            mFactory.CheckRAndDModeRegKey()
            Assert.False(mGLOBALS.RAndDModeEnabled)
        End Using
    End Sub

    ''' <summary>
    ''' Armed as the About box's Shift+Ctrl+Alt double-click does, the next start asks for the
    ''' password on How to Access Help.
    ''' </summary>
    Private Function StartInOneTimeModeAnswering(ByVal Password As String) As Boolean
        ' Arms one-time mode, then the check loads it into the globals before the start path runs.
        mFactory.EnableOneTimeRandDMode()
        mFactory.CheckRAndDModeRegKey()
        ' The answer is queued before the start because the prompt is modal and blocks
        ' subStartUpHelpAndLicence until the dialog timer answers it.
        MainWindow.AnswerDialogs("text=" & Password)
        Main.subStartUpHelpAndLicence()
        ' Single fails unless exactly one dialog appeared, and that one must be How to Access
        ' Help.
        Assert.StartsWith("How to Access Help", MainWindow.DialogsSeen.Single)
        Return mGLOBALS.RAndDModeEnabled
    End Function

    <Fact>
    Public Sub OneTimePasswordSwitchesRAndDModeOn()
        Assert.True(StartInOneTimeModeAnswering("Factory64"))
    End Sub

    <Fact>
    Public Sub WrongOneTimePasswordLeavesRAndDModeOff()
        ' An answer that differs from the accepted one leaves both R&D mode and the password flag
        ' off.
        Assert.False(StartInOneTimeModeAnswering("factory65"))
        Assert.False(mGLOBALS.OneTimeRAndDModePasswordOk)
    End Sub

    <Fact>
    Public Sub StartWritesTheLicenceTextBesideTheProgram()
        Dim FolderBefore As String = mGLOBALS.apFolderProgramFiles
        ' A new GUID-named folder means no licence file left from an earlier run can satisfy the
        ' check.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "i14-licence-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Try
            mGLOBALS.apFolderProgramFiles = Folder
            Main.subStartUpHelpAndLicence()
            Dim Licence As String = Path.Combine(Folder, "License-GNU General Public License.txt")
            ' The licence's title line begins with spaces, so StartsWith checks that leading
            ' whitespace exactly.
            Assert.StartsWith("                    GNU GENERAL PUBLIC LICENSE", File.ReadAllText(Licence))
        Finally
            ' The program folder global is restored before the temporary folder is deleted, even
            ' on failure.
            mGLOBALS.apFolderProgramFiles = FolderBefore
            Directory.Delete(Folder, True)
        End Try
    End Sub

End Class
