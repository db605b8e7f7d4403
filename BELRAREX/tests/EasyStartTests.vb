Imports System.Windows.Forms
Imports BELRAREX

''' <summary>The Easy Start guide as the main window opens it, and the page rules it rests on.</summary>
Public Class EasyStartTests
    Implements IDisposable

    Private ReadOnly Main As fclsMain = MainWindow.Started()

    ''' <summary>The guide's Finish fills the site and the configuration: the defaults come back.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mSite.LoadDefaultSite()
        mConfig.LoadDefaultConfigSettings()
    End Sub

    ''' <summary>A click on one of the guide's link labels.</summary>
    Private Shared Sub ClickOn(ByVal Target As Control)
        ' OnClick is protected, so it is reached by reflection. Calling it raises Click as a
        ' user's click would, which serves labels that have no PerformClick.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    Private Shared Function PageShown(ByVal Guide As EasyStart) As String
        ' Single throws unless exactly one panel is visible, so this also checks that the guide
        ' shows one page at a time. The panel's name identifies the page.
        Return Guide.Controls.OfType(Of Panel).Single(Function(p) p.Visible).Name
    End Function

    ''' <summary>
    ''' Runs Open; a guide that opens meanwhile (a modal dialog) is handed to Drive and closed
    ''' after it. True when a guide opened.
    ''' </summary>
    Private Shared Function GuideOpened(ByVal Open As Action, ByVal Drive As Action(Of EasyStart)) As Boolean
        Dim Opened As Boolean = False
        ' The timer ticks on the UI thread, including inside a modal dialog's message loop, so it
        ' can find and drive a guide while Open is blocked showing it.
        Using Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick, Sub()
                                       Dim Guide As EasyStart = Application.OpenForms.OfType(Of EasyStart).FirstOrDefault(Function(f) f.Visible)
                                       If Guide Is Nothing Then Exit Sub
                                       ' The timer is stopped before Drive runs, so the next tick
                                       ' cannot re-enter while Drive is working.
                                       Watch.Stop()
                                       Opened = True
                                       Try
                                           Drive(Guide)
                                       Finally
                                           ' Closing in Finally ends the modal loop even when an
                                           ' assert in Drive throws, so Open returns and the
                                           ' exception surfaces.
                                           If Not Guide.IsDisposed Then Guide.Close()
                                       End Try
                                   End Sub
            Watch.Start()
            Open()
            ' Pumps messages until the guide has been seen or the limit given as 300 runs out.
            ' When no guide opens, Open returns and only this wait remains.
            MainWindow.PumpUntil(Function() Opened, 300)
        End Using
        ' Using has disposed the timer by now, so a late tick cannot pick up a guide from another
        ' test.
        Return Opened
    End Function

    ''' <summary>A guide at page 1 (site and model), the model chosen by hand.</summary>
    Private Shared Function GuideAtPage1(ByVal Model As String) As EasyStart
        Dim Guide As New EasyStart
        Guide.Show()
        ' The site wizard link opens page 1, and manual configuration is chosen before the model
        ' is set.
        ClickOn(Guide.lblSiteWiz)
        Guide.rbManualConfig.Checked = True
        Guide.cbInverterModels.SelectedItem = Model
        Return Guide
    End Function

    <Fact>
    Public Sub GuideFromTheMenuWalkedToFinishFillsTheMainWindow()
        Dim Pages As New List(Of String)
        ' The menu item's PerformClick is the Open action, and the guide is walked while it runs.
        Assert.True(GuideOpened(AddressOf Main.mnuEasyStartGuide.PerformClick,
            Sub(Guide)
                ClickOn(Guide.lblSiteWiz)
                ' Each step clicks Next and records the page that becomes visible, so Pages lists
                ' the page reached after each of the eight Nexts.
                Dim NextPage = Sub()
                                   Guide.btnNext.PerformClick()
                                   Pages.Add(PageShown(Guide))
                               End Sub
                Guide.tbSiteName.Text = "Creek Farm"
                Guide.rbManualConfig.Checked = True
                Guide.cbInverterModels.SelectedItem = "SPMC482"
                NextPage()
                Guide.cbMyGridModel.SelectedItem = "Pylontech US3000"
                Guide.nudBatteryCount.Value = 4
                NextPage()
                Guide.rbACManaged.Checked = True
                NextPage()
                Guide.rbACFronius.Checked = True
                Guide.nudNoKacos.Value = 2
                NextPage()
                Guide.rbSelfConsume.Checked = True
                Guide.cbRechargeDay.SelectedItem = "Sunday"
                NextPage()
                ' Two Nexts with nothing chosen pass Panel6 and reach Panel9 on their defaults.
                NextPage()
                NextPage()
                Assert.Contains("Pylontech US3000", Guide.rtbSummary.Text)
                NextPage()
                ' Cancel on the last page closes the guide. The asserts below expect the choices
                ' to be in the main window already.
                Guide.btnCancel.PerformClick()
            End Sub))
        Assert.Equal({"Panel2", "Panel3", "Panel4", "Panel5", "Panel5A", "Panel6", "Panel9", "Panel10"}, Pages)
        Assert.True(Main.ConfigWizardHasCompleted)
        Assert.True(mSite.SiteSettingHasChanged, "site offered for saving")
        Assert.Equal("Creek Farm", Main.tbSiteName.Text)
        Assert.Equal("SPMC482", Main.cbInverterModel.Text)
        Assert.Equal("BMS - Pylontech", Main.cbBatteryType.Text)
        ' Four Pylontech US3000 batteries at 74 each give 296.
        Assert.Equal(4 * 74D, Main.nudBatterySize.Value)
        Assert.Equal("Fronius SnapIN Primo", Main.cbKacoPort.Text)
        Assert.Equal(2D, Main.nudNumberOfKacosConnected.Value)
        Assert.Equal("Solar Hybrid (AS4777.2:2020)", Main.cbApplicationType.Text)
        Assert.Equal("Renewable Only", Main.cbSystemSchedule8ChargerLockout.Text)

        ' The site saved next gets the guide's Settings Summary and Next Actions in its folder.
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "belrarex-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Try
            ' Saving the site after the guide writes two .rtf files beside it, which are checked
            ' by count only.
            mSite.SaveSiteToFile(IO.Path.Combine(Folder, "Creek Farm.SPLS"))
            Assert.Equal(2, IO.Directory.GetFiles(Folder, "*.rtf").Length)
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub StartShowsTheGuideUntilItsDoNotShowBoxIsTicked()
        ' OnShown is invoked by reflection, so it runs as it would when the window is shown.
        Dim MainWindowShown As Action = Sub() GetType(Form).GetMethod("OnShown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, {EventArgs.Empty})
        ' Value 0 turns the guide back on before the first open.
        SetRegistryValue(RegDisableEasyStartGuide, 0, "")
        Assert.True(GuideOpened(MainWindowShown, Sub(Guide)
                                                     Guide.cbDontDisplay.Checked = True
                                                     ' After the box is ticked, the advanced site link
                                                     ' leaves the guide, and the second open below must
                                                     ' then not show it.
                                                     ClickOn(Guide.lblAdvancedSite)
                                                 End Sub))
        Assert.False(GuideOpened(MainWindowShown, Sub(Guide) Return))
    End Sub

    <Fact>
    Public Sub StartPageListsTheRecentSitesThatAreStillThere()
        Dim Site As String = IO.Path.GetTempFileName()
        ' Each MRU value holds a path and a friendly name separated by a semicolon. All existing
        ' values are deleted first, so only the two set here are listed.
        Dim Recent = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegistryPathUser & "\\MRU")
        For Each Name As String In Recent.GetValueNames
            Recent.DeleteValue(Name)
        Next
        ' Value 0 points at a file that does not exist, and value 1 at a temp file that does. Only
        ' the existing one is shown, in the first slot, and the second slot stays empty.
        Recent.SetValue("0", "/gone/Gone.SPLS;Gone")
        Recent.SetValue("1", Site & ";Creek Farm")
        Try
            Using Guide As New EasyStart
                Guide.Show()
                Assert.Equal({"Creek Farm", ""}, {Guide.SiteFriendly0.Text, Guide.SiteFriendly1.Text})
            End Using
        Finally
            ' GetTempFileName created a real empty file, and it is deleted even when the assert
            ' fails.
            IO.File.Delete(Site)
        End Try
    End Sub

    ''' <summary>
    ''' A custom battery's capacity keeps to the model's lead-acid or lithium minimum and its
    ''' maximum, times the inverters of a three-phase system, which offers fewer standard kits.
    ''' </summary>
    <Fact>
    Public Sub BatteryLimitsFollowTheModelAndItsPhases()
        ' Each case pairs a model and a phase choice with a lead-acid minimum, a lithium minimum
        ' and a maximum. The three-phase SPMC482 case is the single-phase one times three: 180, 50
        ' and 10000 become 540, 150 and 30000.
        For Each Limits In {({"SPMC482", ""}, {180D, 50D, 10000D}), ({"SPMC1201", ""}, {100D, 30D, 5000D}), ({"SPMC482", "Three Phase"}, {540D, 150D, 30000D})}
            Using Guide = GuideAtPage1(Limits.Item1(0))
                Guide.tbSiteName.Text = "Creek Farm"
                If Limits.Item1(1) <> "" Then
                    Guide.rbMultiPhase.Checked = True
                    Guide.cbMultiPhase.SelectedItem = Limits.Item1(1)
                End If
                Guide.btnNext.PerformClick()
                ' The kit count is read before switching to a custom battery. For SPMC482 it is 43
                ' alone and 24 on three phases.
                Dim Kits As Integer = Guide.cbMyGridModel.Items.Count
                Guide.rbCustom.Checked = True
                Guide.rbFlooded.Checked = True
                ' The lead-acid minimum is read with flooded chosen; lithium is then chosen, and
                ' the lithium minimum and maximum are read.
                Dim LeadAcid As Decimal = Guide.nudBattCapacity.Minimum
                Guide.rbLithium.Checked = True
                Assert.Equal(Limits.Item2, {LeadAcid, Guide.nudBattCapacity.Minimum, Guide.nudBattCapacity.Maximum})
                If Limits.Item1(0) = "SPMC482" Then Assert.Equal(If(Limits.Item1(1) = "", 43, 24), Kits)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub SitePageRefusesAnEmptySiteName()
        Using Guide = GuideAtPage1("SPMC482")
            ' With the site name left empty, Next stays on Panel1 and Label8 turns red. Once a
            ' name is typed, the same click moves to Panel2.
            Guide.btnNext.PerformClick()
            Assert.Equal("Panel1", PageShown(Guide))
            Assert.Equal(Drawing.Color.Red, Guide.Label8.ForeColor)
            Guide.tbSiteName.Text = "Creek Farm"
            Guide.btnNext.PerformClick()
            Assert.Equal("Panel2", PageShown(Guide))
        End Using
    End Sub

End Class
