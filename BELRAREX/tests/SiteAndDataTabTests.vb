Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' The Connection page's fields, the input and output captions, and an energy-total reset
''' written to the device stand-in through the Network link.
''' </summary>
Public Class SiteAndDataTabTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain

    Public Sub New()
        Main = MainWindow.Started()
        Unit.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only a live link is closed, so the two tests that never connect skip the disconnect.
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        Main.cbConnectionType.Text = "Serial"
    End Sub

    <Fact>
    Public Sub ConnectionTypeShowsOnlyItsFields()
        ' The Connection page is brought on screen first, because a WinForms control reports
        ' Visible as False while its parent page is hidden.
        Main.MainTabControl.SelectedTab = Main.tabSite
        Main.SiteTabControl.SelectedTab = Main.tabConnection
        Main.cbConnectionType.Text = "Network"
        ' DoEvents lets the connection-type handler show and hide fields before their Visible
        ' values are read.
        Application.DoEvents()
        Assert.True(Main.tbIPAddress.Visible)
        Assert.True(Main.tbIPPort.Visible)
        Assert.False(Main.cbComPort.Visible)

        Main.cbConnectionType.Text = "Serial"
        Application.DoEvents()
        Assert.False(Main.tbIPAddress.Visible)
        Assert.False(Main.tbIPPort.Visible)
        Assert.True(Main.cbComPort.Visible)
    End Sub

    <Fact>
    Public Sub InputAndOutputHeadingsAreTheCaptionsBesideTheCombos()
        ' Each lookup takes the tab page and a combo on it and must return the caption label
        ' placed beside that combo.
        Assert.Equal("Initial Input", Main.getTextOfInputHeadingLabel(Main.tabIO, Main.cbInitialInput))
        Assert.Equal("Bulk Output", Main.GetTextOfOutputHeadingLabel(Main.tabIO, Main.cbBulkOutput))
    End Sub

    <Fact>
    Public Sub ResetButtonWritesItsFlag()
        MainWindow.UseStandIn(Unit.Port)
        MainWindow.Connect()
        Main.MainTabControl.SelectedTab = Main.tabDataView
        Main.DataViewTabControl.SelectedTab = Main.tabDCHistory
        Application.DoEvents()

        Main.btnResetDCShunt1Energy.PerformClick()
        Assert.True(MainWindow.PumpUntil(Function() Unit.GetWord(DefaultSettingsTemplate.AddShunt1kWhResetFlag) = 1US))
    End Sub

End Class
