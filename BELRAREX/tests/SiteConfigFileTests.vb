Imports System.IO
Imports BELRAREX

''' <summary>Site and configuration files through mSite and mConfig as the main window joins them.</summary>
Public Class SiteConfigFileTests
    Implements IDisposable

    Private ReadOnly Main As fclsMain = MainWindow.Started()
    ''' <summary>
    ''' Each test instance gets its own GUID-named temp folder, so site files, config files and the
    ''' recent-list check never collide between tests.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "belrarex-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' The Farm subfolder exists before any test, because the site tests save into Folder\Farm
        ' and RecentListDropsSitesThatAreGone writes a file there.
        Directory.CreateDirectory(Path.Combine(Folder, "Farm"))
    End Sub

    ''' <summary>The files go, so the next start of the program does not find them as the last site.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub SiteSavedAndOpenedAgainKeepsItsFieldsAndIsRecent()
        ' Starting from the default site means only the fields set below differ from the defaults.
        mSite.LoadDefaultSite()
        Main.tbSiteName.Text = "Farm"
        Main.tbSiteContact.Text = "A. Grower"
        Main.tbAddress.Text = "1 Creek Road"
        Main.cbConnectionType.Text = "Network"
        Main.tbSelectLivePassword.Text = "s3cret"
        ' The value holds double quotes, so the round trip also checks that quoted text survives
        ' the site file's layout.
        Main.tbSystemIntegrator.Text = """Best"" Solar"
        Dim SiteFile As String = Path.Combine(Folder, "Farm", "Farm.SPLS")
        mSite.SaveSiteToFile(SiteFile)
        Assert.True(File.Exists(SiteFile), "site file")
        ' A successful save clears the changed flag. It also writes the associated config file,
        ' whose path the box then shows and which must exist.
        Assert.False(mSite.SiteSettingHasChanged, "changed")
        Assert.True(File.Exists(Main.tbConfigFileWhichIsAssociatedToCurrentSite.Text), "config: " & Main.tbConfigFileWhichIsAssociatedToCurrentSite.Text)

        mSite.LoadDefaultSite()
        Assert.True(mSite.LoadUserDefinedSite(SiteFile), "load")
        Assert.Equal("A. Grower", Main.tbSiteContact.Text)
        Assert.Equal("1 Creek Road", Main.tbAddress.Text)
        Assert.Equal("Network", Main.cbConnectionType.Text)
        Assert.Equal("s3cret", Main.tbSelectLivePassword.Text)
        Assert.Equal("""Best"" Solar", Main.tbSystemIntegrator.Text)
        ' The recent list must map the first menu caption, "&0: Farm", back to the saved path.
        Assert.Equal(SiteFile, Main.mruManager.fnGetFileNameAndPathFromRegistry("&0: Farm"))

        ' The same file with its lines ending in LF alone, as another editor may leave it.
        File.WriteAllText(SiteFile, File.ReadAllText(SiteFile).Replace(vbCrLf, vbLf))
        mSite.LoadDefaultSite()
        ' "OK" is queued for any dialog. The assertion at 283 then requires that no dialog
        ' appeared while the LF-only file loaded, and AnswerDialogs() with no answers clears the
        ' queue again.
        MainWindow.AnswerDialogs("OK")
        Assert.True(mSite.LoadUserDefinedSite(SiteFile), "load with LF")
        Assert.Empty(MainWindow.DialogsSeen)
        MainWindow.AnswerDialogs()
        Assert.Equal("1 Creek Road", Main.tbAddress.Text)
    End Sub

    ''' <summary>A site file that cannot be written (here a folder stands in its place) is not taken as saved.</summary>
    <Fact>
    Public Sub SiteThatCannotBeWrittenIsNotTakenAsSaved()
        mSite.LoadDefaultSite()
        Main.tbSiteName.Text = "Farm"
        ' A directory is made at the site path, so writing the file there fails. The queued "OK"
        ' answers the error dialog, and the save must return False.
        mSite.CurrentSiteFileNameAndLoc = Path.Combine(Folder, "Farm", "Farm.SPLS")
        Directory.CreateDirectory(mSite.CurrentSiteFileNameAndLoc)
        MainWindow.AnswerDialogs("OK")
        Assert.False(mSite.fnSaveSiteOrSaveSiteAs(False))
        MainWindow.AnswerDialogs()
        ' The default site is loaded again so that the failed save's site name and path do not
        ' remain for later tests.
        mSite.LoadDefaultSite()
    End Sub

    <Fact>
    Public Sub ConfigSavedAndOpenedAgainKeepsItsValues()
        mConfig.LoadDefaultConfigSettings()
        Dim Saved As Decimal = Main.nudBatterySize.Minimum + 100
        Main.nudBatterySize.Value = Saved
        Dim ConfigFile As String = Path.Combine(Folder, "Farm.SPLC")
        Assert.True(mConfig.subSaveConfigSettingsToFile(ConfigFile))
        Main.nudBatterySize.Value = Saved + 50
        Assert.True(mConfig.LoadUserDefinedConfigSettings(ConfigFile, False))
        Assert.Equal(Saved, Main.nudBatterySize.Value)
    End Sub

    <Fact>
    Public Sub OlderSiteRevisionTakesTheCurrentLayout()
        Dim Template(,) As String = DefaultSettingsTemplate.DefaultSiteFileTemplate
        ' The older file has 30 rows (0 to 29), each named as in the template with an empty value,
        ' and the template is longer, since it has row 33.
        Dim Old(29, 1) As String
        For Row As Integer = 0 To 29
            Old(Row, 0) = Template(Row, 0)
            Old(Row, 1) = ""
        Next
        ' Row 1 is given "6" but must come out as the template's own value, while the site name in
        ' row 2 is kept from the file.
        Old(1, 1) = "6"
        Old(2, 1) = "Old Farm"
        Dim Merged(,) As String = mSite.subMergeDefaultSiteSettingsFromFileToArray(Template, Old)
        Assert.Equal(Template.GetLength(0), Merged.GetLength(0))
        Assert.Equal(Template(1, 1), Merged(1, 1))
        Assert.Equal("Old Farm", Merged(2, 1))
        ' Row 33 lies past the end of the older file, so it takes the template default.
        Assert.Equal(Template(33, 1), Merged(33, 1))
    End Sub

    <Fact>
    Public Sub OlderConfigVersionIsMergedSectionBySection()
        Dim Template(,) As String = DefaultSettingsTemplate.DefaultConfigurationFile
        Dim Rows As Integer = Template.GetLength(0)
        ' The older file lacks the last application setting, so its battery section starts a row earlier.
        Dim Old(Rows - 2, 1) As String
        For Row As Integer = 0 To Rows - 2
            ' Old rows 0 to 355 copy template rows 0 to 355, and from row 356 on each old row
            ' takes the next template row, so template row 356 never appears. For example, old row
            ' 357 carries template row 358's name.
            Dim From As Integer = If(Row < 356, Row, Row + 1)
            Old(Row, 0) = Template(From, 0)
            ' Only rows 0 to 2 keep the template's values; every other old value starts empty
            ' unless set below.
            Old(Row, 1) = If(From < 3, Template(From, 1), "")
        Next
        Old(5, 1) = "2"
        Old(357, 1) = "77"
        Dim Merged(,) As String = mConfig.MergeDefaultConfigSettingsFromFileToArray(CType(Template.Clone(), String(,)), Old)
        Assert.Equal("2", Merged(5, 1))
        ' "77" was written at old row 357, which carries template row 358's name, so the
        ' section-by-section merge must place it at row 358. Row 356, absent from the old file,
        ' keeps its default.
        Assert.Equal("77", Merged(358, 1))
        Assert.Equal(Template(356, 1), Merged(356, 1))
    End Sub

    <Fact>
    Public Sub RecentListDropsSitesThatAreGone()
        ' A GUID-named key under HKEY_CURRENT_USER keeps the test's recent list apart from the
        ' program's own, and the Finally block removes the whole tree.
        Dim Key As String = "Software\BELRAREX.Tests\" & Guid.NewGuid.ToString("N")
        Dim Kept As String = Path.Combine(Folder, "Farm", "Farm.SPLS")
        File.WriteAllText(Kept, "")
        Using Mru As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key & "\MRU")
            ' Entries are stored as path;name. Entry 0 points at a file that does not exist, while
            ' entry 1 points at the file written just above.
            Mru.SetValue("0", Path.Combine(Folder, "Gone.SPLS") & ";Gone")
            Mru.SetValue("1", Kept & ";Farm")
        End Using
        Try
            Dim Menu As New System.Windows.Forms.ToolStripMenuItem("Site")
            Dim Recent As New MRUManager(Menu, Key, Nothing)
            Assert.Equal(Kept, Recent.fnGetFileNameAndPathFromRegistry("&0: Farm"))
            Assert.Equal(1, Menu.DropDownItems.Cast(Of System.Windows.Forms.ToolStripItem).Count(Function(Item) Item.Text = "&0: Farm"))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        End Try
    End Sub

    <Fact>
    Public Sub UsableConfigNameSkipsNamesThatAreTaken()
        File.WriteAllText(Path.Combine(Folder, "New Config1.SPLC"), "")
        ' With "New Config1.SPLC" taken in the folder, the next free number, 2, is used.
        Assert.Equal("New Config2.SPLC", Main.GenerateUsableConfigName(Folder, "New Config1.SPLC"))
    End Sub

End Class
