Imports System.IO
Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>The service tab's jobs against the device stand-in, with the tab on screen.</summary>
Public Class ServiceTabTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain = MainWindow.Started()

    Public Sub New()
        Unit.Start()
        MainWindow.UseStandIn(Unit.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray takes a snapshot first, because closing a splash removes it from
        ' Application.OpenForms while the loop would still be walking that collection.
        For Each Splash As splashShowProgress In Application.OpenForms.OfType(Of splashShowProgress).ToArray
            Splash.Close()
        Next
        ' Only a live link is closed, so a test that never connected, or failed before connecting,
        ' does not trigger a disconnect.
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        ' The connection type and selected tab go back to Serial and the Site tab, so the next
        ' test class sees the window as it starts.
        Main.cbConnectionType.Text = "Serial"
        Main.MainTabControl.SelectedTab = Main.tabSite
    End Sub

    Private Sub ConnectOnServiceTab()
        MainWindow.Connect()
        Main.MainTabControl.SelectedTab = Main.tabService
        ' DoEvents lets the tab-change handlers run before the test touches the service controls.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ServiceSettingsAreSavedToCsv()
        Unit.SetWord(DefaultSettingsTemplate.AddActivePowerDisconnect, 80)
        ConnectOnServiceTab()
        ' A new GUID in the name keeps parallel or repeated runs from sharing a file.
        Dim File As String = Path.Combine(Path.GetTempPath(), "belrarex-" & Guid.NewGuid.ToString("N") & ".CSV")
        ' The status is set to busy downloading before the download, and the Finally block sets it
        ' back to Connected even when an assertion fails.
        Main.ChangeConnectionStatus(mGLOBALS.enConnectionStatus.Connected_BusyDownloading)
        Try
            Assert.True(mServiceTab.DownloadAndSaveAllServiceSettings(File))
            Dim Saved(,) As String = mCSVFileInteraction.fnReadCSVFile(File)
            ' Row 38, written as 3 + 35, holds the setting name in column 0 and its value in
            ' column 1. The value comes back from the CSV with a leading space, so 80 reads as "
            ' 80".
            Assert.Equal({"ActivePowerDisconnect", " 80"}, {Saved(3 + 35, 0), Saved(3 + 35, 1)})
            Assert.Equal("", Saved(3 + 35, 2))
        Finally
            Main.ChangeConnectionStatus(mGLOBALS.enConnectionStatus.Connected)
            IO.File.Delete(File)
        End Try
    End Sub

    <Fact>
    Public Sub ClockIsSetToTheDateAndTimeEntered()
        ConnectOnServiceTab()
        Main.rbManualTime.Checked = True
        Main.dtpInverterDate.Value = New Date(2030, 6, 15)
        Main.dtpInverterTime.Value = New Date(2030, 6, 15, 10, 20, 30)
        Main.btnSetInverterTime.PerformClick()
        ' The date box is polled until it reads day/month/year, and its current text is the
        ' failure message. The time box is only checked for a prefix, so the later minute digit
        ' and the seconds shown may differ from what was entered.
        Assert.True(MainWindow.PumpUntil(Function() Main.tbInverterDate.Text = "15/06/2030"), Main.tbInverterDate.Text)
        Assert.StartsWith("10:2", Main.tbInverterTime.Text)
        Assert.Equal(New Date(2030, 6, 15), mGLOBALS.InverterTime.Date)
    End Sub

    ''' <summary>An installer-only setting of a new unit, written and then shown as the unit reads it back.</summary>
    <Fact>
    Public Sub SettingIsWrittenAndReadBack()
        ConnectOnServiceTab()
        ' The write button is polled until it can be selected, because the installer-only controls
        ' open only after the connection has read the unit.
        Assert.True(MainWindow.PumpUntil(Function() Main.btnAcSolarFilterRisingSync.CanSelect))
        Main.nudAcSolarFilterRisingSync.Value = 37
        Main.btnAcSolarFilterRisingSync.PerformClick()
        Assert.Equal(37US, Unit.GetWord(DefaultSettingsTemplate.AddAcSolarFilterRisingSync))
        Assert.True(MainWindow.PumpUntil(Function() Main.tbAcSolarFilterRisingSync.Text = "37"), Main.tbAcSolarFilterRisingSync.Text)
        ' The status must be back to Connected, so the write does not leave the link busy.
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
    End Sub

    ''' <summary>The installer-only groups open for a unit that has run under four hours and close for an older one.</summary>
    <Fact>
    Public Sub InstallerOnlySettingsCloseOnceTheUnitHasRun()
        ConnectOnServiceTab()
        Assert.True(MainWindow.PumpUntil(Function() Main.gbExportLimit.Enabled))
        Unit.SetWord(m_MoreAddressingInfo.AddStartOfServiceReadings1, 5 * 60)
        Assert.True(MainWindow.PumpUntil(Function() Not Main.gbExportLimit.Enabled))
        Assert.False(Main.gbAcSolarFilter.Enabled)
        Assert.True(Main.btnFanType.Enabled)
    End Sub

    ''' <summary>A shunt is zeroed only while no current flows through it.</summary>
    <Fact>
    Public Sub ShuntIsZeroedOnlyWithNoCurrent()
        Unit.SetWord(DefaultSettingsTemplate.AddShunt1Amps, 2000)
        ConnectOnServiceTab()
        Main.btnZeroShunt1_InServiceTab.PerformClick()
        ' Single also asserts that exactly one progress splash is open; it throws if there are
        ' none or several.
        Dim Splash As splashShowProgress = Application.OpenForms.OfType(Of splashShowProgress).Single
        Assert.Equal("Zeroing shunt aborted", Splash.lblHeadingText.Text)
        Splash.btnCancel.PerformClick()
        ' After the abort is cancelled, the reset flag is still 0, so nothing was written.
        Assert.Equal(0US, Unit.GetWord(DefaultSettingsTemplate.AddResetShunt1))

        Unit.SetWord(DefaultSettingsTemplate.AddShunt1Amps, 10)
        Main.btnZeroShunt1_InServiceTab.PerformClick()
        Assert.Equal(1US, Unit.GetWord(DefaultSettingsTemplate.AddResetShunt1))
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
    End Sub

End Class
