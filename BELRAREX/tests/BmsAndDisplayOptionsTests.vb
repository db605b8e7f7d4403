Imports System.IO
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' The BMS module buttons, View > Display Amps and Convert Site To Old SP PRO, each used through
''' the main window; the first two against the device stand-in over the Network link.
''' </summary>
Public Class BmsAndDisplayOptionsTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain = MainWindow.Started()
    ''' <summary>
    ''' Captured before any test runs so that Dispose can put the connection type back for later
    ''' tests.
    ''' </summary>
    Private ReadOnly ConnectionTypeBefore As String = Main.cbConnectionType.Text

    Public Sub Dispose() Implements IDisposable.Dispose
        ' subDisConnect is called only when a link is still up, so tests that never connected skip
        ' it.
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        Main.cbConnectionType.Text = ConnectionTypeBefore
        ' The module test leaves the display on module 2. This is a global, so it goes back to 1
        ' for the next test.
        mDataDisplay.BMSModuleToRead = 1
    End Sub

    Private Sub Connect()
        Unit.Start()
        MainWindow.UseStandIn(Unit.Port)
        MainWindow.Connect()
    End Sub

    <Fact>
    Public Sub ModuleButtonShowsThatModulesBlock()
        Connect()
        Main.MainTabControl.SelectedTab = Main.tabDataView
        Main.DataViewTabControl.SelectedTab = Main.tabBms
        ' The test waits for module 1's serial and for button 2 to be visible, which shows a
        ' second module is there to pick.
        Assert.True(MainWindow.PumpUntil(Function() Main.tbBmsModuleSerial.Text = "1001" And Main.btnBmsDisplaySelect2.Visible), "module 1")
        Assert.Equal("Module 1 Status", Main.gbBmsStatus.Text)

        ' The click only selects module 2; its readings arrive on a later poll, hence the wait
        ' before checking them.
        Main.btnBmsDisplaySelect2.PerformClick()
        Assert.True(MainWindow.PumpUntil(Function() Main.tbBmsModuleSerial.Text = "1002"), "module 2")
        Assert.Equal("Module 2 Readings", Main.gbBmsReadings.Text)
        Assert.Equal("70.0 %", Main.tbBmsModuleSoC.Text)
        Assert.Equal("51.5 V", Main.tbBmsModuleVoltage.Text)
    End Sub

    <Fact>
    Public Sub DisplayAmpsSwitchesQuickViewToCurrentAndBack()
        Connect()
        Main.MainTabControl.SelectedTab = Main.tabQuickView
        ' The test first waits for a kW reading so the toggle is seen leaving the power view.
        Assert.True(MainWindow.PumpUntil(Function() Main.tb2_inQuickView.Text.EndsWith(" kW")), Main.tb2_inQuickView.Text)

        ' The label changes as soon as the menu is clicked, but the amps value needs a fresh poll,
        ' so only the value is waited for.
        Main.mnuDisplayAmps.PerformClick()
        Assert.Equal("Battery Current", Main.lbl2_inQuickView.Text)
        Assert.True(MainWindow.PumpUntil(Function() Main.tb2_inQuickView.Text = "-30.0 A"), Main.tb2_inQuickView.Text)

        Main.mnuDisplayAmps.PerformClick()
        Assert.False(Main.mnuDisplayAmps.Checked)
        Assert.True(MainWindow.PumpUntil(Function() Main.tb2_inQuickView.Text.EndsWith(" kW")), Main.tb2_inQuickView.Text)
        Assert.Equal("Battery Power", Main.lbl2_inQuickView.Text)
    End Sub

    <Fact>
    Public Sub ConvertedSiteKeepsTheOldFrontPanelWhenSavedAndOpened()
        ' A unique folder under the temp path keeps runs apart; Finally deletes it.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "belrarex-" & Guid.NewGuid.ToString("N"))
        Dim SiteFile As String = Path.Combine(Folder, "Old", "Old.SPLS")
        Directory.CreateDirectory(Path.GetDirectoryName(SiteFile))
        Try
            mSite.LoadDefaultSite()
            ' The default site uses the facelifted panel, whose labels are light blue.
            Assert.Equal(mGLOBALS.Colour_LightBlue, Main.lbl1_inQuickView.ForeColor)
            Main.MainTabControl.SelectedTab = Main.tabSite
            Main.SiteTabControl.SelectedTab = Main.tabSiteDetails
            Main.btnConvertSiteToOldSpPro.PerformClick()
            Assert.True(mGLOBALS.InverterHardwareRevision < mGLOBALS.SPPROHardwareRevisionForFacelift)
            Assert.False(Main.btnConvertSiteToOldSpPro.Enabled)
            Assert.True(mSite.SiteSettingHasChanged)

            ' Loading the default site between save and open means the revision checked next can
            ' only come from the file.
            mSite.SaveSiteToFile(SiteFile)
            mSite.LoadDefaultSite()
            Assert.True(mSite.LoadUserDefinedSite(SiteFile))
            ' After the round trip the revision is one below SPPROHardwareRevisionForFacelift.
            Assert.Equal(mGLOBALS.SPPROHardwareRevisionForFacelift - 1, CInt(mGLOBALS.InverterHardwareRevision))
            ' The original panel's labels are white (the facelifted one's light blue).
            Assert.Equal(System.Drawing.Color.White, Main.lbl1_inQuickView.ForeColor)
            Assert.False(Main.btnConvertSiteToOldSpPro.Enabled)
        Finally
            ' The default site is restored before the folder goes, so later tests do not start
            ' from the converted site.
            mSite.LoadDefaultSite()
            Directory.Delete(Folder, True)
        End Try
    End Sub

End Class
