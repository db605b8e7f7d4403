Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' The Download menu against the device stand-in's small log (six operational and three alert
''' events a day apart, twelve detailed entries six hours apart and five daily summaries, the
''' newest yesterday at noon), into a download folder beside a site in a folder of its own.
''' </summary>
Public Class DownloadTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain = MainWindow.Started()
    ''' <summary>
    ''' Each test gets a fresh folder. The Guid in N format is 32 hex digits with no hyphens, so no
    ''' two runs share files, and Dispose can delete the folder whole.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "belrarex-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The site path is captured so Dispose can point it back. The tests move the site into Folder,
    ''' and downloads are written beside it.
    ''' </summary>
    Private ReadOnly SiteBefore As String = mSite.CurrentSiteFileNameAndLoc

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' Only the path is set, and no site file is written. The download files the tests look for
        ' begin with Farm_, taken from this name.
        mSite.CurrentSiteFileNameAndLoc = Path.Combine(Folder, "Farm.SPLS")
        Unit.Start()
        MainWindow.UseStandIn(Unit.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray copies the list first, because closing a form changes Application.OpenForms
        ' while it is being walked. The tests leave progress splashes open so they can read them.
        For Each Splash As splashShowProgress In Application.OpenForms.OfType(Of splashShowProgress).ToArray
            Splash.Close()
        Next
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        ' Resets the multi-phase state that the three-phase test can leave behind, then restores
        ' the connection type and the site path.
        mMultiPhase.CurrentMultiPhaseSiteStructure = 0
        mGLOBALS.ActualSP_PROMultiPhaseStructure = 0
        mMultiPhase.UpdateWhichPhasesAreInUse(0)
        Main.cbConnectionType.Text = "Serial"
        mSite.CurrentSiteFileNameAndLoc = SiteBefore
        ' Deletes the folder and everything beneath it.
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Rows below the header of the one file of this kind in the download folder.</summary>
    Private Function Rows(ByVal Kind As String) As String(,)
        ' Subfolders are searched as well, so the test does not depend on which folder under
        ' Folder holds the file.
        Dim Found() As String = Directory.GetFiles(Folder, "Farm_" & Kind & "_*.CSV", SearchOption.AllDirectories)
        ' On failure, the message lists every entry under Folder, which shows what was written
        ' instead.
        Assert.True(Found.Length = 1, String.Join(" | ", Directory.GetFileSystemEntries(Folder, "*", SearchOption.AllDirectories)))
        ' Row 0 of the returned array is the header, which is why the counts below are 1 plus the
        ' number of records.
        Return mCSVFileInteraction.fnReadCSVFile(Found(0))
    End Function

    <Fact>
    Public Sub CustomDownloadWritesEachDataTypeToCsvAndZipsThem()
        MainWindow.Connect()
        MainWindow.AnswerDialogs("Download")
        ' The one dialog is answered Download. This runs the whole custom download, which writes
        ' the CSVs, the config file and a zip.
        Main.mnuDownloadCustom.PerformClick()

        Dim Events(,) As String = Rows("EventData")
        ' One header row comes first, then six operational events, then three alerts, so the first
        ' alert is at row 7 = 1 + 6.
        Assert.Equal(1 + 6 + 3, Events.GetLength(0))
        Assert.Equal("Charger - Initial Stage Start", Events(1, 4))
        Assert.Equal("Inverter - Low Battery Voltage Alert", Events(7, 4))
        ' Row 1 is the newest event, yesterday at noon, written day first with the time after a
        ' dash.
        Assert.Equal(Now.Date.AddDays(-1).ToString("dd/MM/yyyy") & " - 12:00:00", Events(1, 1))
        Assert.Equal(1 + 12, Rows("DetailedData").GetLength(0))
        Assert.Equal("75.0", Rows("DetailedData")(1, 26))
        Assert.Equal(1 + 5, Rows("DailySummaryData").GetLength(0))
        ' Only characters 7 to 11 of the cell are compared.
        Assert.Equal("14.58", Rows("VersionInfo")(2, 1).Substring(7, 5))
        Assert.Equal(" 0", Rows("ServiceSettings")(3, 1))
        Assert.Single(Directory.GetFiles(Folder, "Farm_Config_*.SPLC", SearchOption.AllDirectories))

        ' Backslashes in the returned path are turned into forward slashes before the archive is
        ' opened.
        Dim Zip As String = mRawDataDownload.ZippedArchiveFileNameAndPath.Replace("\", "/")
        Dim Zipped As New List(Of String)
        ' The archive is opened again and again until it holds six entries. An exception while it
        ' is missing or still being written counts as not yet, and the entries last seen go into
        ' the failure message.
        Assert.True(MainWindow.PumpUntil(Function()
                                             Try
                                                 Using Archive As ZipArchive = ZipFile.OpenRead(Zip)
                                                     Zipped = Archive.Entries.Select(Function(Entry) Entry.Name).ToList
                                                 End Using
                                                 Return Zipped.Count = 6
                                             Catch ex As Exception
                                                 Return False
                                             End Try
                                         End Function), "zip: " & String.Join(", ", Zipped))
        Assert.Contains(Zipped, Function(Name) Name.StartsWith("Farm_DetailedData_"))
    End Sub

    ''' <summary>
    ''' The unit's date search picks out the entries of the range, newest first as they are read:
    ''' two of the six operational events and two of the three alerts, two daily summaries.
    ''' </summary>
    <Fact>
    Public Sub DateRangeSelectsPartOfTheLog()
        MainWindow.Connect()
        ' The range runs from three days ago at midnight to yesterday at 11:00, so yesterday's
        ' noon entries fall outside. Of events a day apart ending yesterday at noon, only those at
        ' noon two and three days ago fall inside, which gives 2 + 2 event rows.
        mRawDataDownload.subDownloadRawDataOfType(Main, mRawDataDownload.enDownloadType.EventsAndLongTerm, Now.Date.AddDays(-3), Now.Date.AddDays(-1).AddHours(11), mRawDataDownload.enDownloadPhase.L1, False)

        Dim Events(,) As String = Rows("EventData")
        Assert.Equal(1 + 2 + 2, Events.GetLength(0))
        Assert.Equal(Now.Date.AddDays(-2).ToString("dd/MM/yyyy") & " - 12:00:00", Events(1, 1))
        Assert.Equal(1 + 2, Rows("DailySummaryData").GetLength(0))
        ' Only events and daily summaries are asked for, so no detailed file is written at all.
        Assert.Empty(Directory.GetFiles(Folder, "Farm_DetailedData_*", SearchOption.AllDirectories))
    End Sub

    ''' <summary>
    ''' A three-phase system whose L2 unit was swapped since the scan: L1 is filed, then the
    ''' download stops at L2 and says so, and files nothing under L2.
    ''' </summary>
    <Fact>
    Public Sub DownloadStopsAtAPhaseWhoseUnitCannotBeReached()
        ' Three units are set up: unit 0 carries structure 3, and units 1 and 2 carry the L2 and
        ' L3 phases that connecting reads.
        Unit.SetUnits(3)
        Unit.SetUnitWord(0, DefaultSettingsTemplate.AddAdvancedMultiPhaseStructure, 3)
        Unit.SetUnitWord(1, DefaultSettingsTemplate.AddAdvancedMultiPhasePhase, mMultiPhase.enMultiPhase.SystemManagerL2)
        Unit.SetUnitWord(2, DefaultSettingsTemplate.AddAdvancedMultiPhasePhase, mMultiPhase.enMultiPhase.SystemManagerL3)
        MainWindow.Connect()
        ' This word of unit 1 is changed only after Connect, so the scan saw unit 1 as it was,
        ' while the download sees it altered.
        Unit.SetUnitWord(1, &HA05EUI, 0)
        ' Events only, over the last 30 days, for all phases.
        mRawDataDownload.subDownloadRawDataOfType(Main, mRawDataDownload.enDownloadType.Events, Now.Date.AddDays(-30), Now, mRawDataDownload.enDownloadPhase.All, False)

        Assert.Single(Directory.GetFiles(Folder, "Farm_L1_EventData_*", SearchOption.AllDirectories))
        Assert.Empty(Directory.GetFiles(Folder, "Farm_L2_*", SearchOption.AllDirectories))
        ' The splash stays open so the test can read its heading, and Dispose closes it.
        Assert.Equal("Download failed", Application.OpenForms.OfType(Of splashShowProgress).Single.lblHeadingText.Text)
    End Sub

    <Fact>
    Public Sub EmptyLogSaysThereIsNoDataAndWritesNoDataFiles()
        ' Writes 0 four words past each of four header addresses, which the test expects to leave
        ' every log type without records.
        For Each Header As UInteger In {&HA2A7UI, &HA266UI, &HA335UI, &HA2E8UI}
            Unit.SetWord(Header + 4UI, 0)
        Next
        MainWindow.Connect()
        MainWindow.AnswerDialogs("Download")
        Main.mnuDownloadCustom.PerformClick()

        Dim Splash As splashShowProgress = Application.OpenForms.OfType(Of splashShowProgress).Single
        Assert.Equal("No performance data available for download", Splash.lblSmallText.Text)
        ' No file whose name contains Data is written, but the service settings file still is.
        Assert.Empty(Directory.GetFiles(Folder, "Farm_*Data_*", SearchOption.AllDirectories))
        Assert.Single(Directory.GetFiles(Folder, "Farm_ServiceSettings_*", SearchOption.AllDirectories))
    End Sub

    ''' <summary>
    ''' Each log type's words decode to the columns of its CSV template; a second reply's records
    ''' follow the first's.
    ''' </summary>
    <Fact>
    Public Sub RecordsOfEachLogTypeDecodeToTheirTemplateColumns()
        ' Seconds since 2000 are split into a low and a high 16-bit word, low first, in the order
        ' the records carry them.
        Dim Noon As UInteger = mDataConvert.ConvertVBDateTimeToSecondsfromYear2000(New Date(2024, 3, 15, 12, 0, 0))
        Dim Lo As UShort = CUShort(Noon And &HFFFFUI)
        Dim Hi As UShort = CUShort(Noon >> 16)
        ' The same array is passed to both calls, and the asserts show the second call's record
        ' following the first call's two.
        Dim Records() As Object = {}
        ' Each record is four words: two time words, the code and a zero word. Eight words give
        ' two operational records, with codes 4 and 5.
        mRawDataDownload.subUnPackMainData({Lo, Hi, 4, 0, Lo, Hi, 5, 0}, 4, Records, mRawDataDownload.enLoggedDataType.OperationalEvents)
        mRawDataDownload.subUnPackMainData({Lo, Hi, 2, 0}, 4, Records, mRawDataDownload.enLoggedDataType.AlertEvents)
        Assert.Equal({"Charger - Initial Stage Start", "Charger - Initial Stage End", "Inverter - Low Battery Voltage Alert"}, Records.Select(Function(Record) CType(Record, clsEventRecord).LogDataAsStringArray(4)))
        ' The first four columns of an event are the raw seconds, the formatted date, the kind and
        ' the code.
        Assert.Equal({Noon.ToString, "15/03/2024 - 12:00:00", "Alert", "2"}, CType(Records(2), clsEventRecord).LogDataAsStringArray.Take(4))

        ' The same five scale words are appended after both the detailed record and the daily
        ' record.
        Dim Scales() As UShort = {4000, 2000, 1000, 8000, 200}
        ' Thirty-nine record words, indices 0 to 38, plus the five scales give 44 words in all.
        Dim Detailed(38) As UShort
        Detailed(0) = Lo : Detailed(1) = Hi : Detailed(31) = 19200 : Detailed(25) = 5000
        Dim ShortTerm As New clsShortTermRecord(Detailed.Concat(Scales).ToArray)
        ' The string array has one entry per column of the CSV template.
        Assert.Equal(DefaultSettingsTemplate.DetailedDataTemplate.GetLength(1), ShortTerm.LogDataAsStringArray.Length)
        Assert.Equal("75.0", ShortTerm.LogDataAsStringArray(clsShortTermRecord.enShortTermLogIndex.StateofCharge))
        Assert.Equal("50.00", ShortTerm.LogDataAsStringArray(clsShortTermRecord.enShortTermLogIndex.ACFrequency))

        ' Thirty-one daily words come before the five scales. Index 2 + 13 is written as an offset
        ' after the two time words.
        Dim Daily(30) As UShort
        Daily(0) = Lo : Daily(1) = Hi : Daily(2 + 13) = 90
        Dim LongTerm As New clsLongTermRecord(Daily.Concat(Scales).ToArray)
        Assert.Equal(DefaultSettingsTemplate.DailySummaryDataTemplate.GetLength(1), LongTerm.LogDataAsStringArray.Length)
        Assert.Equal("1.50", LongTerm.LogDataAsStringArray(clsLongTermRecord.enLongTermLogIndex.FloatHours))
        Assert.Equal(DefaultSettingsTemplate.EventDataTemplate.GetLength(1), CType(Records(0), clsEventRecord).LogDataAsStringArray.Length)
    End Sub

End Class
