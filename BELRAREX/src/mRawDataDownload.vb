Imports System.IO
Imports BELRAREX.clsEventRecord


''' <summary>
''' Each dataset keeps its header values, sector table, search results and record array in module
''' fields. The arrays start as empty arrays rather than Nothing, so Length can be read at once.
''' </summary>
Friend Module mRawDataDownload

    Private Const AddTabsToHeaderOfLogFIles As Boolean = False


#Region "Public Variables for this module"

    Friend OperationalEvents_NumberOfSectorsUsed As Integer
    Friend OperationalEvents_SizeOfEachLogEntry As Integer
    Friend OperationalEvents_AddressOfCurrentLog As UInt32
    Friend OperationalEvents_NumberOfEntries As Integer
    Friend OperationalEvents_NumberOfLogsRejected As Integer
    Friend OperationalEvents_SectorStartAndFinishAddresses As UInt32() = {}
    Friend OperationalEvents_SearchStatus As UInt32
    Friend OperationalEvents_StartAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend OperationalEvents_EndAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend OperationalEvents_NumberOfFoundEntries As UInt32 'Value obtained from the inverter
    Friend OperationalEvent_ArrayOfLogedDataRecords() As clsEventRecord = {}


    Friend AlertEvents_NumberOfSectorsUsed As Integer
    Friend AlertEvents_SizeOfEachLogEntry As Integer
    Friend AlertEvents_AddressOfCurrentLog As UInt32
    Friend AlertEvents_NumberOfEntries As Integer
    Friend AlertEvents_NumberOfLogsRejected As Integer
    Friend AlertEvents_SectorStartAndFinishAddresses As UInt32() = {}
    Friend AlertEvents_SearchStatus As UInt32
    Friend AlertEvents_StartAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend AlertEvents_EndAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend AlertEvents_NumberOfFoundEntries As UInt32 'Value obtained from the inverter
    Friend AlertEvent_ArrayOfLogedDataRecords() As clsEventRecord = {}
    Friend AlertEvents_NumberOfResetEvents As Integer
    Friend AlertEvents_NumberOfNonResetEvents As Integer

    Friend DetailedLoggedData_NumberOfSectorsUsed As Integer
    Friend DetailedLoggedData_SizeOfEachLogEntry As Integer
    Friend DetailedLoggedData_AddressOfCurrentLog As UInt32
    Friend DetailedLoggedData_NumberOfEntries As Integer
    Friend DetailedLoggedData_SectorStartAndFinishAddresses As UInt32() = {}
    Friend DetailedLoggedData_SearchStatus As UInt32
    Friend DetailedLoggedData_StartAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend DetailedLoggedData_EndAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend DetailedLoggedData_NumberOfFoundEntries As UInt32 'Value obtained from the inverter
    Friend ShortTerm_ArrayOfLoggedDataRecords() As clsShortTermRecord = {}

    Friend DailySummaryLoggedData_NumberOfSectorsUsed As Integer
    Friend DailySummaryLoggedData_SizeOfEachLogEntry As Integer
    Friend DailySummaryLoggedData_AddressOfCurrentLog As UInt32
    Friend DailySummaryLoggedData_NumberOfEntries As Integer
    Friend DailySummaryLoggedData_SectorStartAndFinishAddresses As UInt32() = {}
    Friend DailySummaryLoggedData_SearchStatus As UInt32
    Friend DailySummaryLoggedData_StartAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend DailySummaryLoggedData_EndAddressOfFoundRange As UInt32 'Value obtained from the inverter
    Friend DailySummaryLoggedData_NumberOfFoundEntries As UInt32 'Value obtained from the inverter
    Friend LongTerm_ArrayOfLoggedDataRecords() As clsLongTermRecord = {}


    Friend ZippedArchiveFileNameAndPath As String = ""
    Friend DownloadFolder As String = ""
#End Region


#Region "Enumeration declarations"
    ''' <summary>
    ''' Bit flags, so values combine with Or.
    ''' </summary>
    <Flags()> _
    Friend Enum enDownloadDataset As Byte
        None = 0
        OperationalEvents = 1
        AlertEvents = 2
        DetailedData = 4
        SummaryData = 8
    End Enum

    ''' <summary>
    ''' Plain values, not flags. Each combination of datasets has its own value, so values must not
    ''' be combined with Or.
    ''' </summary>
    Friend Enum enDownloadType As Integer
        Events = 0
        ShortTerm = 1
        LongTerm = 2
        EventsAndShortTerm = 3
        EventsAndLongTerm = 4
        ShortTermAndLongTerm = 5
        All = 6
        AllPhases = 7
    End Enum

    ''' <summary>
    ''' One bit per phase. All = 15 is L1 Or L2 Or L3 Or L4. In the download loop L4 is the split
    ''' phase, with the file suffix "Split".
    ''' </summary>
    Friend Enum enDownloadPhase As Byte
        None = 0
        L1 = 1
        L2 = 2
        L3 = 4
        L4 = 8
        All = 15 'b1111 Enables all phases
    End Enum


    ''' <summary>
    ''' Selects which record class subUnPackMainData builds.
    ''' </summary>
    Public Enum enLoggedDataType As Integer
        OperationalEvents = 0
        AlertEvents = 1
        DetailedData = 2
        DailySummaryData = 3
    End Enum
#End Region

#Region "Subs & Functions in this module"

    ''' <summary>
    ''' Resets every dataset's state. Queued main-data reads are removed first; left in the buffer,
    ''' they could add records to the arrays after those arrays are emptied. The search status
    ''' values and the reset event counts are not reset here.
    ''' </summary>
    Friend Sub ReInitialiseRawDataDownloadSystem()
        'This sub initialises the data download process, ith the exception of cleaing the message buffer.

        mGLOBALS.TXBuffer.RemoveRequests(mGLOBALS.enFrom.Read_OperationalEvents_MainData)
        mGLOBALS.TXBuffer.RemoveRequests(mGLOBALS.enFrom.Read_AlertEvents_MainData)
        mGLOBALS.TXBuffer.RemoveRequests(mGLOBALS.enFrom.Read_DetailedLoggedData_MainData)
        mGLOBALS.TXBuffer.RemoveRequests(mGLOBALS.enFrom.Read_DailySummaryLoggedData_MainData)



        OperationalEvent_ArrayOfLogedDataRecords = New clsEventRecord(-1) {}
        OperationalEvents_NumberOfSectorsUsed = 0
        OperationalEvents_SizeOfEachLogEntry = 0I
        OperationalEvents_AddressOfCurrentLog = 0I
        OperationalEvents_NumberOfEntries = 0
        OperationalEvents_NumberOfLogsRejected = 0
        OperationalEvents_SectorStartAndFinishAddresses = New UInt32(-1) {}
        OperationalEvents_StartAddressOfFoundRange = 0I
        OperationalEvents_EndAddressOfFoundRange = 0I
        OperationalEvents_NumberOfFoundEntries = 0I

        AlertEvent_ArrayOfLogedDataRecords = New clsEventRecord(-1) {}
        AlertEvents_NumberOfSectorsUsed = 0
        AlertEvents_SizeOfEachLogEntry = 0I
        AlertEvents_AddressOfCurrentLog = 0I
        AlertEvents_NumberOfEntries = 0
        AlertEvents_NumberOfLogsRejected = 0
        AlertEvents_SectorStartAndFinishAddresses = New UInt32(-1) {}
        AlertEvents_StartAddressOfFoundRange = 0I
        AlertEvents_EndAddressOfFoundRange = 0I
        AlertEvents_NumberOfFoundEntries = 0I

        ShortTerm_ArrayOfLoggedDataRecords = New clsShortTermRecord(-1) {}
        DetailedLoggedData_NumberOfSectorsUsed = 0
        DetailedLoggedData_SizeOfEachLogEntry = 0I
        DetailedLoggedData_AddressOfCurrentLog = 0I
        DetailedLoggedData_NumberOfEntries = 0
        DetailedLoggedData_SectorStartAndFinishAddresses = New UInt32(-1) {}
        DetailedLoggedData_StartAddressOfFoundRange = 0I
        DetailedLoggedData_EndAddressOfFoundRange = 0I
        DetailedLoggedData_NumberOfFoundEntries = 0I

        LongTerm_ArrayOfLoggedDataRecords = New clsLongTermRecord(-1) {}
        DailySummaryLoggedData_NumberOfSectorsUsed = 0
        DailySummaryLoggedData_SizeOfEachLogEntry = 0I
        DailySummaryLoggedData_AddressOfCurrentLog = 0I
        DailySummaryLoggedData_NumberOfEntries = 0
        DailySummaryLoggedData_SectorStartAndFinishAddresses = New UInt32(-1) {}
        DailySummaryLoggedData_StartAddressOfFoundRange = 0I
        DailySummaryLoggedData_EndAddressOfFoundRange = 0I
        DailySummaryLoggedData_NumberOfFoundEntries = 0I

    End Sub


    ''' <summary>
    ''' Downloads the chosen datasets from each selected phase master and, when IncludeSlaves is
    ''' set, from its workers, writing CSV files for each unit. It then saves the config and service
    ''' settings, restores the originally selected unit, zips the folder and reports the result.
    ''' StartDate and EndDate limit the data only when both differ from Date.MinValue.
    ''' </summary>
    Friend Sub subDownloadRawDataOfType(ByRef OwnerForm As IWin32Window, ByVal Downloadtype As enDownloadType, ByVal StartDate As Date, ByVal EndDate As Date, ByVal PhasesToInclude As mRawDataDownload.enDownloadPhase, ByVal IncludeSlaves As Boolean)


        ' The form stays disabled because the waits below pump messages with DoEvents. Left
        ' enabled, it would accept new commands in the middle of a download.
        fclsMain.Enabled = False 'Disable user interface until method is complete
        'Take a token so the buffer will not be cleared if a serial communciations timeout occurs
        If Not fnTakeToken("Download Cancelled") Then
            fclsMain.Enabled = True
            Exit Sub
        End If
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        Dim AlertEventsToDownload As Boolean
        Dim OperationalEventsToDownload As Boolean
        Dim DetailedDataToDownload As Boolean
        Dim DailySummaryDataToDownload As Boolean
        Dim DisplayLabel As String
        Dim DisconectOnCompletion As Boolean
        Dim FileNamePrefix As String
        Dim OriginallySelectedGatewayID As UInt16

        'Open the splash screen 
        Dim Splash As New splashShowProgress


        'Assume that the download will be successful
        Dim DownloadSuccessFul As Boolean = True
        Dim SiteFileName As String

        ' These flags are set once for all units. A unit with no records for a dataset clears its
        ' flag, so later units skip that dataset and the final report names it as unavailable.
        OperationalEventsToDownload = True
        AlertEventsToDownload = True
        DetailedDataToDownload = True
        DailySummaryDataToDownload = True

        Splash.Show(OwnerForm)
        Splash.pbProgressBar.Value = 0
        Splash.ReportRawDataDownloadProgress("")
        ' The tick box starts from the stored registry choice, where 1 means ticked.
        Splash.chkbCheckbox.Checked = (GetRegistryValueDWord("DisconectOnDownloadCompletion", 0, "") = 1)

        'Get the file name of the opened site file
        SiteFileName = ""
        If mSite.CurrentSiteFileNameAndLoc <> "" Then
            SiteFileName = fnRemoveFileExtension(fnLastNameOfPath(mSite.CurrentSiteFileNameAndLoc))
        End If

        ' Refreshes the phase-in-use flags that the loop below checks for L2, L3 and L4.
        mMultiPhase.UpdateWhichPhasesAreInUse(mGLOBALS.ActualSP_PROMultiPhaseStructure)

        'Store the selected SP PRO to prepare to restore it to the same SP PRO at the end of the download
        OriginallySelectedGatewayID = mMultiPhase.CurrentMultiPhaseBelrarexGatewayID

        ' The same date stamp names the folder and every file of this download.
        FileNamePrefix = fnNowDateStamp()

        'Get the phase label (used to mark phase when downndloading from a master slave system)
        DisplayLabel = fclsMain.lblPhaseLabel.Text
        If mGLOBALS.ActualSP_PROMultiPhaseStructure > 0 Then DisplayLabel = "" ' don't use the phase label if using a multiphase system, as the phase to pphase connection cards do not have a lable to read

        'Find or create the download file
        DownloadFolder = fnRemoveLastNameFromPath(mSite.CurrentSiteFileNameAndLoc) & "\" & DisplayLabel & "PerformanceData_" & FileNamePrefix

        ' Soak-test downloads name the folder by the serial number instead of the phase label.
        If mGLOBALS.SoakTestDownload Then DownloadFolder = fnRemoveLastNameFromPath(mSite.CurrentSiteFileNameAndLoc) & "\" & fclsMain.tbSerialNumber.Text & "_" & FileNamePrefix

        CreateDownloadFolder(Splash, SiteFileName, DownloadFolder)

        Dim FileNameSuffix As String = ""
        Dim FoldersSuffix As String = ""
        Dim SplashNameSuffix As String = ""
        AlertEvents_NumberOfResetEvents = 0
        AlertEvents_NumberOfNonResetEvents = 0


        ' i selects the phase (L1, L2, L3, then the split phase) and j the unit: 0 is the master
        ' and 1 to 3 are workers. An Exit For inside the j loop skips only the rest of that phase.
        ' A failure leaves both loops.
        For i = 0 To 3
            For j = 0 To 3
                If i = 0 Then
                    'downloading of L1
                    If (PhasesToInclude And mRawDataDownload.enDownloadPhase.L1) = 0 Then Exit For
                    If mGLOBALS.ActualSP_PROMultiPhaseStructure > 0 Then FileNameSuffix = "L1"
                    SplashNameSuffix = FileNameSuffix
                    FoldersSuffix = ""
                    If j = 0 Then
                        ' When the L1 master list is empty the download still runs, from the unit
                        ' already selected.
                        If My.Forms.fclsMain.ListBoxMasterL1.Items.Count > 0 Then
                            'set byte to read from the master
                            If Not ChangeDestinationSPProBySerial(My.Forms.fclsMain.ListBoxMasterL1.Items(0).ToString) Then DownloadSuccessFul = False
                            ' A negative gateway ID after the switch counts as a failure, just
                            ' like a failed switch.
                            If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID < 0 Then DownloadSuccessFul = False
                        End If
                    Else
                        'set byte to read from the appropriate slave
                        If IncludeSlaves = False Then Exit For
                        With My.Forms.fclsMain.ListBoxSlaveL1
                            ' Workers are taken in list order, and the loop stops at the first
                            ' missing or empty entry.
                            If .Items.Count < j Then Exit For
                            If .Items(j - 1).ToString = "" Then Exit For
                            ' Each worker's files go into a Worker subfolder of the download
                            ' folder.
                            FoldersSuffix = "\Worker" & j.ToString
                            SplashNameSuffix = FileNameSuffix & " Worker " & j.ToString
                            FileNameSuffix = FileNameSuffix & "_Worker" & j.ToString
                            If Not ChangeDestinationSPProBySerial(.Items(j - 1).ToString) Then DownloadSuccessFul = False
                            If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID < 0 Then DownloadSuccessFul = False
                        End With
                    End If
                End If

                If i = 1 Then
                    'Downloading of L2
                    If mGLOBALS.MultiPhase_L2InUse = False Then Exit For
                    If (PhasesToInclude And mRawDataDownload.enDownloadPhase.L2) = 0 Then Exit For
                    FileNameSuffix = "L2"
                    SplashNameSuffix = FileNameSuffix
                    FoldersSuffix = ""
                    If j = 0 Then
                        If My.Forms.fclsMain.ListBoxMasterL2.Items.Count = 0 Then Exit For
                        If Not ChangeDestinationSPProBySerial(My.Forms.fclsMain.ListBoxMasterL2.Items(0).ToString) Then DownloadSuccessFul = False
                    Else
                        If IncludeSlaves = False Then Exit For
                        With My.Forms.fclsMain.ListBoxSlaveL2
                            If .Items.Count < j Then Exit For
                            If .Items(j - 1).ToString = "" Then Exit For
                            FoldersSuffix = "\Worker" & j.ToString
                            SplashNameSuffix = FileNameSuffix & " Worker " & j.ToString
                            FileNameSuffix = FileNameSuffix & "_Worker" & j.ToString
                            If Not ChangeDestinationSPProBySerial(.Items(j - 1).ToString) Then DownloadSuccessFul = False
                            If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID < 0 Then DownloadSuccessFul = False
                        End With
                    End If
                End If

                If i = 2 Then
                    'Downloading of L3
                    If mGLOBALS.MultiPhase_L3InUse = False Then Exit For
                    If (PhasesToInclude And mRawDataDownload.enDownloadPhase.L3) = 0 Then Exit For
                    FileNameSuffix = "L3"
                    SplashNameSuffix = FileNameSuffix
                    FoldersSuffix = ""
                    If j = 0 Then
                        If My.Forms.fclsMain.ListBoxMasterL3.Items.Count = 0 Then Exit For
                        If Not ChangeDestinationSPProBySerial(My.Forms.fclsMain.ListBoxMasterL3.Items(0).ToString) Then DownloadSuccessFul = False
                    Else
                        If IncludeSlaves = False Then Exit For
                        With My.Forms.fclsMain.ListBoxSlaveL3
                            If .Items.Count < j Then Exit For
                            If .Items(j - 1).ToString = "" Then Exit For
                            FoldersSuffix = "\Worker" & j.ToString
                            SplashNameSuffix = FileNameSuffix & " Worker " & j.ToString
                            FileNameSuffix = FileNameSuffix & "_Worker" & j.ToString
                            If Not ChangeDestinationSPProBySerial(.Items(j - 1).ToString) Then DownloadSuccessFul = False
                            If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID < 0 Then DownloadSuccessFul = False
                        End With
                    End If
                End If

                If i = 3 Then
                    'Downloading of L4
                    If mGLOBALS.MultiPhase_L4InUse = False Then Exit For
                    If (PhasesToInclude And mRawDataDownload.enDownloadPhase.L4) = 0 Then Exit For
                    FileNameSuffix = "Split"
                    SplashNameSuffix = FileNameSuffix
                    FoldersSuffix = ""
                    If j = 0 Then
                        If My.Forms.fclsMain.ListBoxMasterL4.Items.Count = 0 Then Exit For
                        If Not ChangeDestinationSPProBySerial(My.Forms.fclsMain.ListBoxMasterL4.Items(0).ToString) Then DownloadSuccessFul = False
                    Else
                        If IncludeSlaves = False Then Exit For
                        With My.Forms.fclsMain.ListBoxSlaveL4
                            If .Items.Count < j Then Exit For
                            If .Items(j - 1).ToString = "" Then Exit For
                            FoldersSuffix = "\Worker" & j.ToString
                            SplashNameSuffix = FileNameSuffix & " Worker " & j.ToString
                            FileNameSuffix = FileNameSuffix & "_Worker" & j.ToString
                            If Not ChangeDestinationSPProBySerial(.Items(j - 1).ToString) Then DownloadSuccessFul = False
                            If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID < 0 Then DownloadSuccessFul = False
                        End With
                    End If
                End If

                ' A unit that could not be switched to is not read, so no other unit's data is
                ' filed under its name.
                If DownloadSuccessFul = False Then
                    Splash.ReportRawDataDownloadFailure("Download failed", "Could not switch to SP PRO " & SplashNameSuffix)
                    Exit For
                End If

                ' Cleared before each unit so that records of one unit never reach the files of
                ' the next.
                ReInitialiseRawDataDownloadSystem()

                'Read the 3 different types of data as required and create CSV files.
                Select Case Downloadtype

                    Case enDownloadType.Events
                        If Not fnDownloadEventData(Splash, 0, 100, StartDate, EndDate, OperationalEventsToDownload, AlertEventsToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, OperationalEvent_ArrayOfLogedDataRecords, AlertEvent_ArrayOfLogedDataRecords, Nothing, Nothing, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    Case enDownloadType.ShortTerm
                        If Not fnDownloadDetailedData(Splash, 0, 100, StartDate, EndDate, DetailedDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, Nothing, Nothing, ShortTerm_ArrayOfLoggedDataRecords, Nothing, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    Case enDownloadType.LongTerm
                        If Not fnDownloadDailySummaryData(Splash, 0, 100, StartDate, EndDate, DailySummaryDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, Nothing, Nothing, Nothing, LongTerm_ArrayOfLoggedDataRecords, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    Case enDownloadType.EventsAndShortTerm
                        If Not fnDownloadEventData(Splash, 0, 18, StartDate, EndDate, OperationalEventsToDownload, AlertEventsToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        ElseIf Not fnDownloadDetailedData(Splash, 18, 82, StartDate, EndDate, DetailedDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, OperationalEvent_ArrayOfLogedDataRecords, AlertEvent_ArrayOfLogedDataRecords, ShortTerm_ArrayOfLoggedDataRecords, Nothing, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    Case enDownloadType.EventsAndLongTerm
                        If Not fnDownloadEventData(Splash, 0, 66, StartDate, EndDate, OperationalEventsToDownload, AlertEventsToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        ElseIf Not fnDownloadDailySummaryData(Splash, 66, 34, StartDate, EndDate, DailySummaryDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, OperationalEvent_ArrayOfLogedDataRecords, AlertEvent_ArrayOfLogedDataRecords, Nothing, LongTerm_ArrayOfLoggedDataRecords, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    Case enDownloadType.ShortTermAndLongTerm
                        If Not fnDownloadDetailedData(Splash, 0, 90, StartDate, EndDate, DetailedDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        ElseIf Not fnDownloadDailySummaryData(Splash, 90, 10, StartDate, EndDate, DailySummaryDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, Nothing, Nothing, ShortTerm_ArrayOfLoggedDataRecords, LongTerm_ArrayOfLoggedDataRecords, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    Case enDownloadType.All
                        If Not fnDownloadEventData(Splash, 0, 16, StartDate, EndDate, OperationalEventsToDownload, AlertEventsToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        ElseIf Not fnDownloadDetailedData(Splash, 16, 76, StartDate, EndDate, DetailedDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        ElseIf Not fnDownloadDailySummaryData(Splash, 92, 8, StartDate, EndDate, DailySummaryDataToDownload, SplashNameSuffix) Then
                            DownloadSuccessFul = False
                        Else
                            CreateDownloadFolder(Splash, SiteFileName, DownloadFolder & FoldersSuffix)
                            DownloadSuccessFul = fnCreateLoggedDataCSVFilesWithinAFolder(Splash, OperationalEvent_ArrayOfLogedDataRecords, AlertEvent_ArrayOfLogedDataRecords, ShortTerm_ArrayOfLoggedDataRecords, LongTerm_ArrayOfLoggedDataRecords, SiteFileName, DownloadFolder & FoldersSuffix, FileNameSuffix, FileNamePrefix)
                        End If

                    ' enDownloadType.AllPhases also lands here: nothing is read and
                    ' DownloadSuccessFul is left as it was.
                    Case Else
                        If RAndDModeEnabled Then MsgBox("Error: An invalid Value has been passed into the method with name: subDownloadAllRawDataOfType")

                End Select

                'If there was a faiilure to download the selected data, then stop further downloading
                If DownloadSuccessFul = False Then Exit For

            Next

            'If there was a faiilure to download the selected data, then stop further downloading
            If DownloadSuccessFul = False Then Exit For

        Next


        ' Config and service settings are saved once, into the top download folder. They are read
        ' before the originally selected unit is restored below.
        If DownloadSuccessFul Then
            'Being here means that the 3 data blocks have been downloaded and written to CSV files successfully

            'Download the inverter Config 
            If GetConfig(Splash, SiteFileName, DownloadFolder, FileNameSuffix, FileNamePrefix) = False Then DownloadSuccessFul = False

        End If

        If DownloadSuccessFul Then
            If GetServiceSettings(Splash, SiteFileName, DownloadFolder, FileNameSuffix, FileNamePrefix) = False Then DownloadSuccessFul = False

        End If


        ' Clears the downloaded arrays and any queued data reads before the token is returned.
        ReInitialiseRawDataDownloadSystem()

        'Return the Token
        mGLOBALS.fnReturnToken()

        'If the serial communications were lost during the downloading process, then display a status screen alerting the user to this fact
        If mGLOBALS.ConnectionStatus = mGLOBALS.enConnectionStatus.Connected Or mGLOBALS.ConnectionStatus = mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
            ' Switches back only if the loop moved to another unit.
            If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID <> OriginallySelectedGatewayID Then
                ChangeDestinationSPProByID(OriginallySelectedGatewayID, False)  'default value is false which means that the downlload is switching back to the original SP PRO, so the frames are re-written to the new opened com port
                'Restore this to True in case the user had clicked on the Cancel/Disconect button while the download process was active. 
                'With that button disabled, the TX Buffer is locked out until the download has completed.
                mGLOBALS.TXBuffer.Open = True
            End If
        Else
            'There was a problem with the communciations
            Splash.ReportRawDataDownloadFailure("Download failed", "Communications interrupted while downloading")
        End If


        ' When the download fails, the CSV files already written are left unzipped.
        If DownloadSuccessFul Then

            'Zip the files created in a folder
            ZippedArchiveFileNameAndPath = DownloadFolder & "\" & SiteFileName & "_PerformanceDataArchive_" & FileNamePrefix & ".zip"
            ' The archive is written inside the folder it compresses. Process.Start does not wait,
            ' so 7-Zip may still be running when this method returns.
            ZipDownloadedFiles(ZippedArchiveFileNameAndPath, DownloadFolder)

            If mGLOBALS.RAndDModeEnabled = True And mGLOBALS.SoakTestDownload = True Then
                'Show Pass or Fail status on the completion of the file download if this was called as a result of the soak test or the MRET test
                Dim Value As UInt16 = &HFFFE
                ' Green only when the read returns 1, red for any other value read, and default
                ' colours when the read fails.
                If ReadValuefromInverterAndWaitForReturn(41856, Value) Then
                    If Value = 1 Then
                        Splash.lblHeadingText.ForeColor = Color.Green
                        Splash.lblSmallText.ForeColor = Color.Green
                    Else
                        Splash.lblHeadingText.ForeColor = Color.Red
                        Splash.lblSmallText.ForeColor = Color.Red
                    End If
                Else
                    Splash.lblHeadingText.ForeColor = SystemColors.ControlText
                    Splash.lblSmallText.ForeColor = SystemColors.ControlText
                End If
            End If

            'Report on the final status of the download
            If OperationalEventsToDownload = False And AlertEventsToDownload = False And DetailedDataToDownload = False And DailySummaryDataToDownload = False Then
                Splash.ReportRawDataDownloadSuccess("No performance data available for download", False)
            ElseIf OperationalEventsToDownload = True And AlertEventsToDownload = True And DetailedDataToDownload = True And DailySummaryDataToDownload = True Then
                Splash.ReportRawDataDownloadSuccess("", True)

            Else
                'Report failure to download some data
                Dim Message1 As String

                Message1 = ""
                If OperationalEventsToDownload = False Then
                    Message1 = Message1 & "Operational Events"
                End If
                If AlertEventsToDownload = False Then
                    If Message1 <> "" Then Message1 = Message1 & ", "
                    Message1 = Message1 & "Alert Events"
                End If

                If DetailedDataToDownload = False Then
                    If Message1 <> "" Then Message1 = Message1 & ", "
                    Message1 = Message1 & "Detailed Data"
                End If

                If DailySummaryDataToDownload = False Then
                    If Message1 <> "" Then Message1 = Message1 & ", "
                    Message1 = Message1 & "Daily Summary Data"
                End If

                ' Turns the last comma into "or": "Operational Events, Alert Events, Detailed
                ' Data" becomes "Operational Events, Alert Events or Detailed Data".
                If Message1.Contains(",") = True Then
                    Dim Pos As Integer = Message1.LastIndexOf(",")
                    Message1 = Message1.Remove(Pos, 1)
                    Message1 = Message1.Insert(Pos, " or")
                End If

                Splash.ReportRawDataDownloadSuccess("No Performance Data available for:" & ControlChars.NewLine & Message1, True)

            End If

        End If

        ' Read before the splash may be disposed just below.
        DisconectOnCompletion = Splash.chkbCheckbox.Checked
        'Unload the splash screen when the download was started from the command line
        If FoundCLI_Download_SiteFile = True Then Splash.Dispose()

        'Re-enable the user interface
        fclsMain.Enabled = True
        ' A lost connection keeps its status. Only a download that ended while still connected
        ' goes back to Connected.
        If mGLOBALS.ConnectionStatus = mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
            fclsMain.ChangeConnectionStatus(mGLOBALS.enConnectionStatus.Connected)
        End If

        ' The tick box choice is remembered either way, but the unit is disconnected only after a
        ' successful download.
        If DisconectOnCompletion Then
            SetRegistryValue("DisconectOnDownloadCompletion", 1, "")
            If DownloadSuccessFul Then fclsMain.subDisConnect(False, True)
        Else
            SetRegistryValue("DisconectOnDownloadCompletion", 0, "")
        End If

    End Sub

    ''' <summary>
    ''' Runs 7za from the resource folder to zip DownloadFolder. The -r switch recurses, so Worker
    ''' subfolders are included. Any failure to start it is ignored.
    ''' </summary>
    Private Sub ZipDownloadedFiles(ByVal ZipFileNameANdPath As String, ByVal DownloadFolder As String)
        'Zip the files created in a folder


        Try

            Dim ZipFileArguments As String
            Dim ZipApplicationpathAndFileName As String = mGLOBALS.ResourceFolderPath & "7za.exe"
            '7-Zip File Parameters
            '7-Zip uses next format for the command line parameters: 7za <command> [<switches>...] <archive_name> [<file_names>...]
            '<command> can be ‘a' for adding files to archive
            '[<switches>...] include, e.g. -t7z to specify a type of archive
            '<archive_name> specifies the name of archive
            '[<file_names>...] specifies the files processed, wildcards could be used

            ZipFileArguments = " a -r -tzip " & Chr(34) & ZipFileNameANdPath & Chr(34) & " " & Chr(34) & DownloadFolder & "\*.*" & Chr(34)

            Dim ZipProcessInfo As New System.Diagnostics.ProcessStartInfo(ZipApplicationpathAndFileName, ZipFileArguments)
            ZipProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
            System.Diagnostics.Process.Start(ZipProcessInfo)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Downloads operational events and then alert events, each only when its flag is True. A flag
    ''' that comes back False means that dataset had no records. A False return means the connection
    ''' was lost or a header, search or request step failed.
    ''' </summary>
    Private Function fnDownloadEventData(ByVal splash As splashShowProgress, ByVal ProgreesBarStartValue As Integer, ByVal ProgreesBarValueIncrease As Integer, ByVal StartDate As Date, ByVal EndDate As Date, ByRef OperationalEventsToDownload As Boolean, ByRef AlertEventsToDownload As Boolean, ByVal PhaseDisplay As String) As Boolean
        'This function downaods the operational events and alert events (if the bool flag AlertEventsToDownload is true), and infotmes the calling sub if the download was successful.

        'Display the phase to operating on in the string value
        If PhaseDisplay <> "" Then PhaseDisplay = " for " & PhaseDisplay

        ' The progress share is split across the datasets to be read: with a share of 16 and both
        ' datasets, each one fills 8.
        Dim NumberOfProcessActions As Integer = 0
        If OperationalEventsToDownload Then NumberOfProcessActions = NumberOfProcessActions + 1
        If AlertEventsToDownload Then NumberOfProcessActions = NumberOfProcessActions + 1
        'Rest the value on the progress bar to the start value
        splash.pbProgressBar.Value = ProgreesBarStartValue

        If OperationalEventsToDownload Then
            splash.ReportRawDataDownloadProgress("Downloading Operational Events" & PhaseDisplay)
            'Read the details of the logged data from the inverter
            Dim NumberOfEntriesRequested As Integer
            If fnDoActualDownloadingOfLoggedData(NumberOfEntriesRequested, splash, 41639, enFrom.Read_OperationalEvents_InfoRegardingLogging, 41644, enFrom.Read_OperationalEvents_SectorAddresses, enFrom.Read_OperationalEvents_MainData, OperationalEvents_NumberOfSectorsUsed, OperationalEvents_SizeOfEachLogEntry, OperationalEvents_AddressOfCurrentLog, OperationalEvents_NumberOfEntries, OperationalEvents_SectorStartAndFinishAddresses, 41684, enFrom.Write_OperationalEvents_RequestedRange, 41688, enFrom.Read_OperationalEvents_SearchStatusAndFoundAddresses, OperationalEvents_SearchStatus, OperationalEvents_NumberOfFoundEntries, OperationalEvents_EndAddressOfFoundRange, StartDate, EndDate) Then

                ' The counts waited on here grow only outside this method. The loop ends only on
                ' exact equality, so every requested entry must end up either as a record or
                ' counted as rejected. It leaves early only when the connection is lost.
                While OperationalEvent_ArrayOfLogedDataRecords.Length + OperationalEvents_NumberOfLogsRejected <> NumberOfEntriesRequested

                    'Update the values of the progress bar
                    splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + ProgreesBarValueIncrease * ((OperationalEvent_ArrayOfLogedDataRecords.Length + OperationalEvents_NumberOfLogsRejected) / NumberOfEntriesRequested / NumberOfProcessActions))

                    fclsMain.KeepComputerAwake()

                    'Allow time for other processes to happen
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(5)

                    If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                        splash.ReportRawDataDownloadFailure("Download of Operational Events failed", "The Connection has been lost")
                        Return False
                    End If
                End While

                'Set progress bar value to show that the total count is complete
                If NumberOfEntriesRequested <> 0 Then
                    ' With nothing requested the loop above is skipped, and the bar moves straight
                    ' to the end of this dataset's part.
                    splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + ProgreesBarValueIncrease * ((OperationalEvent_ArrayOfLogedDataRecords.Length + OperationalEvents_NumberOfLogsRejected) / NumberOfEntriesRequested / NumberOfProcessActions))
                Else
                    splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + ProgreesBarValueIncrease / NumberOfProcessActions)
                End If

                ' The ByRef flag is cleared for the caller, which keeps it for every later phase
                ' and worker.
                If OperationalEvent_ArrayOfLogedDataRecords.Length = 0 Then
                    'No Logged Data was available to be downloaded
                    OperationalEventsToDownload = False
                End If

            Else
                'Return failure to download
                Return False
            End If
        End If

        'if -something-ToDownload is Flase, then no logged event were reported to be availabel to download

        If AlertEventsToDownload Then
            splash.ReportRawDataDownloadProgress("Downloading Alert Events" & PhaseDisplay)
            'Read the details of the logged data from the inverter

            Dim NumberOfEntriesRequested As Integer
            If fnDoActualDownloadingOfLoggedData(NumberOfEntriesRequested, splash, 41574, enFrom.Read_AlertEvents_InfoRegardingLogging, 41579, enFrom.Read_AlertEvents_SectorAddresses, enFrom.Read_AlertEvents_MainData, AlertEvents_NumberOfSectorsUsed, AlertEvents_SizeOfEachLogEntry, AlertEvents_AddressOfCurrentLog, AlertEvents_NumberOfEntries, AlertEvents_SectorStartAndFinishAddresses, 41619, enFrom.Write_AlertEvents_RequestedRange, 41623, enFrom.Read_AlertEvents_SearchStatusAndFoundAddresses, AlertEvents_SearchStatus, AlertEvents_NumberOfFoundEntries, AlertEvents_EndAddressOfFoundRange, StartDate, EndDate) Then
                ' Alert progress continues from wherever the operational part left the bar, for
                ' example 8 of a 0 to 16 share.
                Dim Counter As Integer = splash.pbProgressBar.Value
                ' Same rule as for operational events: records plus rejected entries must equal
                ' the requested count.
                While AlertEvent_ArrayOfLogedDataRecords.Length + AlertEvents_NumberOfLogsRejected <> NumberOfEntriesRequested

                    'Update the values of the progress bar
                    splash.pbProgressBar.Value = CInt(Counter + ProgreesBarValueIncrease * ((AlertEvent_ArrayOfLogedDataRecords.Length + AlertEvents_NumberOfLogsRejected) / NumberOfEntriesRequested / NumberOfProcessActions))

                    fclsMain.KeepComputerAwake()

                    'Allow time for other processes to happen
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(10)

                    If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                        splash.ReportRawDataDownloadFailure("Download of Alert Events failed", "The Connection has been lost")
                        Return False
                    End If
                End While

                'Set progress bar value to show that the total count is complete
                If NumberOfEntriesRequested <> 0 Then
                    splash.pbProgressBar.Value = CInt(Counter + ProgreesBarValueIncrease * ((AlertEvent_ArrayOfLogedDataRecords.Length + AlertEvents_NumberOfLogsRejected) / NumberOfEntriesRequested / NumberOfProcessActions))
                Else
                    splash.pbProgressBar.Value = CInt(Counter + ProgreesBarValueIncrease / NumberOfProcessActions)
                End If

                If AlertEvent_ArrayOfLogedDataRecords.Length = 0 Then
                    'No Logged Data was available to be downloaded
                    AlertEventsToDownload = False
                End If

            Else
                'Return failure to download
                Return False
            End If
        End If
        'Return OK
        Return True

    End Function

    ''' <summary>
    ''' Downloads the detailed data. A DetailedDataToDownload that comes back False means no records
    ''' were found. A False return means the connection was lost or a header, search or request step
    ''' failed.
    ''' </summary>
    Private Function fnDownloadDetailedData(ByVal splash As splashShowProgress, ByVal ProgreesBarStartValue As Integer, ByVal ProgreesBarValueIncrease As Integer, ByVal StartDate As Date, ByVal EndDate As Date, ByRef DetailedDataToDownload As Boolean, ByVal PhaseDisplay As String) As Boolean
        'This function downaods the detailed data informaation, and infotmes the calling sub if the download was successful.

        'Display the phase to operating on in the string value
        If PhaseDisplay <> "" Then PhaseDisplay = " for " & PhaseDisplay

        splash.ReportRawDataDownloadProgress("Downloading Detailed Data" & PhaseDisplay)
        'Read the details of the logged data from the inverter

        Dim NumberOfEntriesRequested As Integer
        If fnDoActualDownloadingOfLoggedData(NumberOfEntriesRequested, splash, 41781, enFrom.Read_DetailedLoggedData_InfoRegardingLogging, 41786, enFrom.Read_DetailedLoggedData_SectorAddresses, enFrom.Read_DetailedLoggedData_MainData, DetailedLoggedData_NumberOfSectorsUsed, DetailedLoggedData_SizeOfEachLogEntry, DetailedLoggedData_AddressOfCurrentLog, DetailedLoggedData_NumberOfEntries, DetailedLoggedData_SectorStartAndFinishAddresses, 41844, enFrom.write_DetailedLoggedData_RequestedRange, 41848, enFrom.Read_DetailedLoggedData_SearchStatusAndFoundAddresses, DetailedLoggedData_SearchStatus, DetailedLoggedData_NumberOfFoundEntries, DetailedLoggedData_EndAddressOfFoundRange, StartDate, EndDate) Then

            ' Detailed data has no rejected count, so every requested entry must arrive as a
            ' record before the loop ends. Progress example: start 16, share 76, 300 of 600
            ' received: 16 + 76 * 0.5 = 54.
            While ShortTerm_ArrayOfLoggedDataRecords.Length <> NumberOfEntriesRequested

                'Update the values of the progress bar
                splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + (ProgreesBarValueIncrease * (ShortTerm_ArrayOfLoggedDataRecords.Length / NumberOfEntriesRequested)))

                fclsMain.KeepComputerAwake()

                'Allow time for other processes to happen
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                    splash.ReportRawDataDownloadFailure("Download of Detailed Data failed", "The Connection has been lost")
                    Return False
                End If
            End While

            'Set progress bar value to show that the total count is complete
            If NumberOfEntriesRequested <> 0 Then
                splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + (ProgreesBarValueIncrease * (ShortTerm_ArrayOfLoggedDataRecords.Length / NumberOfEntriesRequested)))
            Else
                splash.pbProgressBar.Value = ProgreesBarStartValue + ProgreesBarValueIncrease
            End If

            If ShortTerm_ArrayOfLoggedDataRecords.Length = 0 Then
                'No Logged Data was available to be downloaded
                DetailedDataToDownload = False
            End If

        Else
            'Return failure to download
            Return False
        End If

        'Return OK
        Return True

    End Function


    ''' <summary>
    ''' Downloads the daily summary data under the same rules as the detailed data: a cleared flag
    ''' means no records, and a False return means failure.
    ''' </summary>
    Private Function fnDownloadDailySummaryData(ByVal splash As splashShowProgress, ByVal ProgreesBarStartValue As Integer, ByVal ProgreesBarValueIncrease As Integer, ByVal StartDate As Date, ByVal EndDate As Date, ByRef DailySummaryDataToDownload As Boolean, ByVal PhaseDisplay As String) As Boolean
        'This function downaods the Daily Summary Data informaation, and infotmes the calling sub if the download was successful.

        'Display the phase to operating on in the string value
        If PhaseDisplay <> "" Then PhaseDisplay = " for " & PhaseDisplay

        splash.ReportRawDataDownloadProgress("Downloading Daily Summary Data" & PhaseDisplay)
        'Read the details of the logged data from the inverter

        Dim NumberOfEntriesRequested As Integer
        If fnDoActualDownloadingOfLoggedData(NumberOfEntriesRequested, splash, 41704, enFrom.Read_DailySummaryLoggedData_InfoRegardingLogging, 41709, enFrom.Read_DailySummaryLoggedData_SectorAddresses, enFrom.Read_DailySummaryLoggedData_MainData, DailySummaryLoggedData_NumberOfSectorsUsed, DailySummaryLoggedData_SizeOfEachLogEntry, DailySummaryLoggedData_AddressOfCurrentLog, DailySummaryLoggedData_NumberOfEntries, DailySummaryLoggedData_SectorStartAndFinishAddresses, 41761, enFrom.write_DailySummaryLoggedData_RequestedRange, 41765, enFrom.Read_DailySummaryLoggedData_SearchStatusAndFoundAddresses, DailySummaryLoggedData_SearchStatus, DailySummaryLoggedData_NumberOfFoundEntries, DailySummaryLoggedData_EndAddressOfFoundRange, StartDate, EndDate) Then

            ' Every requested entry must arrive as a record. Example: start 92, share 8, 10 of 40
            ' received: 92 + 8 * 0.25 = 94.
            While LongTerm_ArrayOfLoggedDataRecords.Length <> NumberOfEntriesRequested

                'Update the values of the progress bar
                splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + (ProgreesBarValueIncrease * (LongTerm_ArrayOfLoggedDataRecords.Length / NumberOfEntriesRequested)))

                fclsMain.KeepComputerAwake()

                'Allow time for other processes to happen
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                    splash.ReportRawDataDownloadFailure("Download of Daily Summary Data failed", "The Connection has been lost")
                    Return False
                End If
            End While

            'Set progress bar value to show that the total count is complete
            If NumberOfEntriesRequested <> 0 Then
                splash.pbProgressBar.Value = CInt(ProgreesBarStartValue + (ProgreesBarValueIncrease * (LongTerm_ArrayOfLoggedDataRecords.Length / NumberOfEntriesRequested)))
            Else
                splash.pbProgressBar.Value = ProgreesBarStartValue + ProgreesBarValueIncrease
            End If

            If LongTerm_ArrayOfLoggedDataRecords.Length = 0 Then
                'No Logged Data was available to be downloaded
                DailySummaryDataToDownload = False
            End If

        Else
            'Return failure to download
            Return False
        End If

        'Return OK
        Return True

    End Function

    ''' <summary>
    ''' Exchange sort in ascending DateTimeStamp order, done in place; the same array is returned.
    ''' Any element that gets swapped must be a clsEventRecord, since it passes through
    ''' SwapVariable. DateTimeStamp is read late bound. n records take n(n-1)/2 comparisons, about
    ''' 500,000 for 1000 records, each followed by DoEvents. Records with equal stamps may change
    ''' order.
    ''' </summary>
    Public Function fnSortArrayOfLoggedDataRecordsByDateStampUsingBubbleSort(ByVal arrayOFRecords() As Object) As Object()
        'This function sorts the records by date/time stamp. 

        Dim SwapVariable(1) As clsEventRecord
        Dim ArrayLowerLimit As Integer = 0
        Dim ArrayUpperLimit As Integer = arrayOFRecords.Length - 1

        Dim FirstLoopVariable As Integer
        Dim SecondLoopVariable As Integer


        '_______preform bubble sort____________________________________________________________________
        For FirstLoopVariable = ArrayLowerLimit To ArrayUpperLimit

            For SecondLoopVariable = FirstLoopVariable + 1 To ArrayUpperLimit

                If arrayOFRecords(FirstLoopVariable).DateTimeStamp > arrayOFRecords(SecondLoopVariable).DateTimeStamp Then

                    'switch the positions of the data points
                    SwapVariable(0) = arrayOFRecords(FirstLoopVariable)
                    arrayOFRecords(FirstLoopVariable) = arrayOFRecords(SecondLoopVariable)
                    arrayOFRecords(SecondLoopVariable) = SwapVariable(0)


                End If

                'allow the program to respond to user input in between processing
                System.Windows.Forms.Application.DoEvents()

            Next
            'allow the program to respond to user input in between processing
            System.Windows.Forms.Application.DoEvents()

        Next

        Return arrayOFRecords

    End Function

    ''' <summary>
    ''' Reads the log area header and its sector address table. When both dates are set, it then
    ''' runs the unit's date search. It then queues the reads for the entries. It returns False only
    ''' when the connection is lost or the queueing fails. NumberOfEntriesRequested is zero on every
    ''' early return.
    ''' </summary>
    Private Function fnDoActualDownloadingOfLoggedData(ByRef NumberOfEntriesRequested As Integer, ByRef SplashScreen As splashShowProgress, ByVal Add_InfoRegardingLogging As UInt32, ByVal EnFrom_InfoRegardingLogging As mGLOBALS.enFrom, ByVal Add_SectorAddresses As UInt32, ByVal EnFrom_Read_SectorAddresses As mGLOBALS.enFrom, ByVal EnFrom_Read_MainData As mGLOBALS.enFrom, ByRef NumberOfSectorsUsed As Integer, ByRef SizeOfEachLogEntry As Integer, ByRef AddressOfCurrentLog As UInt32, ByRef NumberOfEntriesToDownloadFromInverter As Integer, ByRef SectorStartAndFinishAddresses() As UInt32, ByVal AddRequiredStartDateLowWord As UInt32, ByVal enfrom_Write_RequestedRange As mGLOBALS.enFrom, ByVal AddSearchStatus As UInt32, ByVal enfrom_Read_SearchStatusAndAddresses As enFrom, ByRef SearchStatus As UInt32, ByRef NumberOfFoundEntries As UInt32, ByRef EndAddressOfFoundRange As UInt32, ByVal StartDate As Date, ByVal EndDate As Date) As Boolean
        'This function handles the reading of infoemation about how much and what data is stored in the inverter, and calls a subrouting to write this information into the slpash screen


        'Reder the buffer to action the request to find the number of Sectors used for the module (Alert, Operational events etc)
        NumberOfSectorsUsed = 0
        mGLOBALS.TXBuffer.AddReadRequestToEnd(Add_InfoRegardingLogging, 4, EnFrom_InfoRegardingLogging)

        'Wait until the Number of sectors has been downloaded. or the communications have been lost.
        While NumberOfSectorsUsed = 0
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)

            'See if the communicatio has failed catastrophically 
            If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                SplashScreen.ReportRawDataDownloadFailure("Download of Performance Data failed", "The Connection has been lost")
                NumberOfEntriesRequested = 0
                Return False
            End If
        End While

        'Reder the buffer to action the request to find the address for the needed sectors for the module in Alert, Operational events etc)
        ReDim SectorStartAndFinishAddresses(-1)
        ' Each sector has a start and a finish address of two words each, which makes four words
        ' per sector, passed less one: 3 sectors give 11. CByte overflows above 64 sectors, since
        ' 65 * 4 - 1 = 259.
        mGLOBALS.TXBuffer.AddReadRequestToEnd(Add_SectorAddresses, CByte(NumberOfSectorsUsed * 2 * 2 - 1), EnFrom_Read_SectorAddresses)

        'Wait until the Sectors addresses have been dowbloaded. or the communications have been lost.
        While SectorStartAndFinishAddresses.Length = 0
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)

            'See if the communicatio has failed catastrophically 
            If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                SplashScreen.ReportRawDataDownloadFailure("Download of Performance Data failed", "The Connection has been lost")
                NumberOfEntriesRequested = 0
                Return False
            End If
        End While


        ' This count comes from the header reply. Zero returns success with nothing requested, so
        ' the callers' wait loops end at once and the dataset is reported as not available.
        If NumberOfEntriesToDownloadFromInverter = 0 Then
            'No Logged Data is available to be downloaded
            NumberOfEntriesRequested = 0
            Return True
        End If

        ' The date search runs only when both dates are set. Date.MinValue in either date means
        ' the full entry count is read back from AddressOfCurrentLog.
        If StartDate <> Date.MinValue And EndDate <> Date.MinValue Then
            ' Five words: the converted start time in words 0 and 1, the converted end time in
            ' words 2 and 3, and word 4 set to 1 to start a new search.
            Dim intSearchedFor(4) As UInt16

            'Write start and end dates to find data between to SP PRO
            Array.Copy(fnConvert1UIntToAUShortArray(mDataConvert.ConvertVBDateTimeToSecondsfromYear2000(StartDate)), CType(intSearchedFor, System.Array), 2)
            Array.Copy(fnConvert1UIntToAUShortArray(mDataConvert.ConvertVBDateTimeToSecondsfromYear2000(EndDate)), 0, CType(intSearchedFor, System.Array), 2, 2)

            intSearchedFor(4) = 1I ' Start a new search sequence
            mGLOBALS.TXBuffer.AddWriteRequestToEnd(AddRequiredStartDateLowWord, intSearchedFor, enfrom_Write_RequestedRange)

            'search the inverter for the first record within the date range
            SearchStatus = 1I ' Start a new search sequence
            ' Polls roughly every 700 ms. The loop leaves only on status 3, status 4 or a lost
            ' connection. Statuses 0, 1 and 2 and unknown values keep polling, and 0 and unknown
            ' values are reported only in R&D mode.
            While True

                'Read the searched status message buffer
                mGLOBALS.TXBuffer.AddReadRequestToEnd(AddSearchStatus, 5, enfrom_Read_SearchStatusAndAddresses)

                'allow some time to enable the serial port task to read in the new data
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(500)

                System.Windows.Forms.Application.DoEvents()
                Select Case SearchStatus
                    Case 0 'Current value is an invalid value, which means that a serial comms error has ocurred
                        If RAndDModeEnabled Then SplashScreen.ReportRawDataDownloadFailure("ERROR: A search status variable has a bad value.", "")

                    Case 1 'Search has not been initiated

                    Case 2 'Recording not found

                    Case 3 'Data returned
                        Exit While

                    ' Status 4 counts as success with nothing to read, not as a failure.
                    Case 4 'Search completed, but no data was found. Indicates that not data was stored in this range.
                        NumberOfEntriesRequested = 0
                        Return True

                    Case Else
                        If RAndDModeEnabled Then SplashScreen.ReportRawDataDownloadFailure("Data download failed", "Invalid search status value was reported.")
                End Select


                'allow some time to enable the serial port task to read in the new data
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(200)
                System.Windows.Forms.Application.DoEvents()
                'keep checking that the comms is still running (Bad comms have been know to lead to a catch 22 situation, which this will hopefully resolve)
                If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                    SplashScreen.ReportRawDataDownloadFailure("Download of Performance Data failed", "The Connection has been lost")
                    NumberOfEntriesRequested = 0
                    Return False
                End If
            End While

        End If

        ' After a date search, reading starts at the end of the found range and is limited to the
        ' found count. Without a search it starts at the current log address and uses the full
        ' entry count.
        If StartDate <> Date.MinValue And EndDate <> Date.MinValue Then

            'Add the actual request to fill the buffer
            If subAddLoggedDatarequestsToTheTXBuffer(NumberOfEntriesRequested, SplashScreen, EndAddressOfFoundRange, SectorStartAndFinishAddresses, SizeOfEachLogEntry, EnFrom_Read_MainData, CInt(NumberOfFoundEntries)) Then
                Return True
            Else
                Return False
            End If
        Else
            'Add the actual request to fill the buffer
            If subAddLoggedDatarequestsToTheTXBuffer(NumberOfEntriesRequested, SplashScreen, AddressOfCurrentLog, SectorStartAndFinishAddresses, SizeOfEachLogEntry, EnFrom_Read_MainData, NumberOfEntriesToDownloadFromInverter) Then
                Return True
            Else
                Return False
            End If
        End If

    End Function


    ''' <summary>
    ''' Queues the read requests for one log area. It walks backwards from AddStartReadingHere
    ''' through the sectors, wrapping from sector 0 to the last sector, until
    ''' MaxNumberOfEntriesToReadFromInverter entries are queued. On success NumberOfEntriesRequested
    ''' holds the count queued, and the callers then wait for that many entries to arrive.
    ''' SectorStartAndFinishAddresses holds start and finish pairs, one pair per sector.
    ''' </summary>
    Private Function subAddLoggedDatarequestsToTheTXBuffer(ByRef NumberOfEntriesRequested As Integer, ByRef SplashScreen As splashShowProgress, ByVal AddStartReadingHere As UInt32, ByVal SectorStartAndFinishAddresses() As UInt32, ByVal SizeOfEachLogEntry As Integer, ByVal TypeOfLogedDataToAdd As mGLOBALS.enFrom, ByVal MaxNumberOfEntriesToReadFromInverter As Integer) As Boolean
        'Add Requests to the TX Buffer
        'Find which sector the current log is stored in
        Dim CounterVar As Integer = 0
        Dim SectorIDpos As Integer


        ' Finds the sector that holds the start address. Every pair must have its start below its
        ' finish. One pair out of order fails the whole download before anything is queued.
        While CounterVar * 2 < SectorStartAndFinishAddresses.Length
            If SectorStartAndFinishAddresses(CounterVar * 2) < SectorStartAndFinishAddresses(CounterVar * 2 + 1) Then
                If SectorStartAndFinishAddresses(CounterVar * 2) <= AddStartReadingHere And AddStartReadingHere <= SectorStartAndFinishAddresses(CounterVar * 2 + 1) Then
                    SectorIDpos = CounterVar
                    Exit While
                End If
            Else
                If RAndDModeEnabled Then
                    SplashScreen.ReportRawDataDownloadFailure("Download failed", "Sector start and finish addresses are out of order.")
                Else
                    SplashScreen.ReportRawDataDownloadFailure("Download failed", "")
                End If
                NumberOfEntriesRequested = 0
                Return False 'there is no match, so something has gione wrong here
            End If
            CounterVar = CounterVar + 1
        End While

        ' The loop only leaves early on a match, so reaching the end of the pairs means the start
        ' address lies in no sector.
        If CounterVar * 2 >= SectorStartAndFinishAddresses.Length Then
            If RAndDModeEnabled Then
                SplashScreen.ReportRawDataDownloadFailure("Download failed.", "Address to start reading from is not within the sectors to read.")
            Else
                SplashScreen.ReportRawDataDownloadFailure("Download failed", "")
            End If
            NumberOfEntriesRequested = 0
            Return False 'there is no match, so something has gione wrong here
        End If

        'If the logged entries record is zormal then it is important to note that all sectors are either completely full with event logs or each other
        ' with the exception of the final log section to be downloaded from the inverter. Using this information, the bellow code cannot have
        ' an error date downloaded which has dates before the start of the first sector and after the start of the last sector, but within these bounds and not at the start or end
        'of a sector is accepted as belonging to that sector in the calculated correct position. This is a design feature of the inverter and this download process and cannot be
        ' initially detected by either, however it is possible to read in the log area header information again and verify that the total number of entries matches what is expected
        'after the download process is complete. This test is outside the scope of this method.

        Dim SectorUsed As Integer
        Dim EntriesDisplayedSofar As Integer
        Dim CurrentSector As Integer
        Dim CurrentEntriesInCurrentSector As Integer
        Dim TotalLogsInSectorssofar As Integer
        Dim NumberOfLogsRequested As Integer
        Dim NumberOfRequestsAdded As Integer
        Dim EndLogAddress As UInt32

        ' No request carries more than this many entries, which keeps the CByte length of each
        ' read request within a byte. With 16-word entries this is 256 \ 16 = 16 entries, and 16 *
        ' 16 - 1 = 255. SizeOfEachLogEntry must be between 1 and 256; zero raises
        ' DivideByZeroException here.
        Dim MaxNumberOfCompleteEntriesPerSector As Integer = CInt(256 \ SizeOfEachLogEntry) 'This is the number of reading which can fit into a single message

        'Count the number of log entries which fit into all of the sectors
        CurrentSector = 0
        CurrentEntriesInCurrentSector = 0

        ' Counts how many whole entries fit in all the sectors. An entry counts while its start
        ' address is below the sector's finish address. A sector from 0 to 255 with 16-word
        ' entries holds 16 entries, starting at 0 to 240. The address sums mix UInt32 and Integer
        ' and are evaluated as Long.
        Do
            If SectorStartAndFinishAddresses(CurrentSector * 2) + CurrentEntriesInCurrentSector * SizeOfEachLogEntry < SectorStartAndFinishAddresses(CurrentSector * 2 + 1) Then
                CurrentEntriesInCurrentSector = CurrentEntriesInCurrentSector + 1
            ElseIf CurrentSector < SectorStartAndFinishAddresses.Length / 2 - 1 Then
                CurrentSector = CurrentSector + 1
                TotalLogsInSectorssofar = TotalLogsInSectorssofar + CurrentEntriesInCurrentSector
                CurrentEntriesInCurrentSector = 0
            Else
                TotalLogsInSectorssofar = TotalLogsInSectorssofar + CurrentEntriesInCurrentSector
                Exit Do
            End If
        Loop

        ' A count larger than the sectors can hold is clipped to their capacity. The message stays
        ' up for four seconds so it can be read, and the download then carries on with the clipped
        ' count.
        If MaxNumberOfEntriesToReadFromInverter > TotalLogsInSectorssofar Then
            MaxNumberOfEntriesToReadFromInverter = TotalLogsInSectorssofar
            SplashScreen.ReportRawDataDownloadProgress("The SP PRO just reported an out of range value for the number of entries " & _
            " to be downloaded." & ControlChars.NewLine & "The download will proceed, but you may find some entries which don't " & _
            "make sense in the download file.")
            System.Threading.Thread.Sleep(4000)
            System.Windows.Forms.Application.DoEvents()
        End If


        ' EndLogAddress is always the lowest address of the last request queued. Each following
        ' request covers the entries just below it.
        EndLogAddress = AddStartReadingHere
        NumberOfLogsRequested = 1 'Set the number of entries in the request to 1
        SectorUsed = SectorIDpos 'Set the SectorUsed variable which determines which Sector the next log entry (or number of log entries) will be read from
        NumberOfRequestsAdded = 0
        EntriesDisplayedSofar = 0 'Set number if LogEntries downloaded. This number is used to stop adding requests when the required number of log entries has been requested.


        'Queue an initial read request to find out what the inverter will give the buffer
        mGLOBALS.TXBuffer.AddReadRequestToEnd(EndLogAddress, CByte(SizeOfEachLogEntry - 1), TypeOfLogedDataToAdd)
        NumberOfRequestsAdded = NumberOfRequestsAdded + 1
        EntriesDisplayedSofar = EntriesDisplayedSofar + 1


        While True
            ' CounterVar3 - 1 is the number of entries that can still be read below EndLogAddress
            ' in this sector. It is limited by the entries still needed and by the per-request
            ' maximum. The subtraction mixes UInt32 and Integer, so it is evaluated as Long and
            ' cannot wrap when a sector starts at address 0. Example: EndLogAddress 480, sector
            ' start 256, 16-word entries and 16 per request: the loop stops at 15, so 14 entries
            ' from 256 to 479 are requested next.
            Dim CounterVar3 As Integer = 1
            While EndLogAddress - CounterVar3 * SizeOfEachLogEntry >= SectorStartAndFinishAddresses(SectorUsed * 2) And EntriesDisplayedSofar + CounterVar3 <= MaxNumberOfEntriesToReadFromInverter And CounterVar3 <> MaxNumberOfCompleteEntriesPerSector + 1
                CounterVar3 = CounterVar3 + 1
            End While

            ' There is no room left below EndLogAddress. Either enough entries are queued, which
            ' is the only way out of the outer loop, or the read moves on to the previous sector.
            If CounterVar3 = 1 Then
                'The start of current sector is reached
                If EntriesDisplayedSofar >= MaxNumberOfEntriesToReadFromInverter Then
                    'All of the required entries have been requested
                    NumberOfEntriesRequested = EntriesDisplayedSofar
                    Return True
                Else
                    'Find the next sector to move to and the position and number of entries in it that will be read

                    If SectorUsed = 0 Then
                        ' Stepping back from sector 0 wraps round to the last sector.
                        SectorUsed = SectorStartAndFinishAddresses.Length \ 2 - 1
                    Else
                        SectorUsed = SectorUsed - 1
                    End If

                    ' Only whole entries count, and the next read is the highest complete entry of
                    ' that sector. Example: a sector from 0 to 255 with 16-word entries holds (255
                    ' - 0 + 1) \ 16 = 16 entries, the last starting at 0 + 15 * 16 = 240.
                    Dim NumberOfLogsInThisSector As Integer = CInt((SectorStartAndFinishAddresses(SectorUsed * 2 + 1) - SectorStartAndFinishAddresses(SectorUsed * 2) + 1) \ SizeOfEachLogEntry)
                    EndLogAddress = CUInt(SectorStartAndFinishAddresses(SectorUsed * 2) + (NumberOfLogsInThisSector - 1) * SizeOfEachLogEntry)
                    ' That single entry is queued by the same request call used by the other
                    ' branches.
                    NumberOfLogsRequested = 1
                End If
            ElseIf CounterVar3 < MaxNumberOfCompleteEntriesPerSector Then
                ' the start of the sector has not yet been reached
                EndLogAddress = CUInt(EndLogAddress - (CounterVar3 - 1) * SizeOfEachLogEntry)
                NumberOfLogsRequested = CounterVar3 - 1

            Else
                'The start of the sector has not yet been reached
                EndLogAddress = CUInt(EndLogAddress - (CounterVar3 - 1) * SizeOfEachLogEntry)
                NumberOfLogsRequested = CounterVar3 - 1
            End If
            'Add the read command to the txt Buffer
            mGLOBALS.TXBuffer.AddReadRequestToEnd(EndLogAddress, CByte(NumberOfLogsRequested * SizeOfEachLogEntry - 1), TypeOfLogedDataToAdd)
            NumberOfRequestsAdded = NumberOfRequestsAdded + 1
            EntriesDisplayedSofar = EntriesDisplayedSofar + NumberOfLogsRequested
        End While


    End Function

    ''' <summary>
    ''' Returns False, and reports through Splash when one is given, if no site file is open or the
    ''' site file's folder no longer exists. An existing folder is reused. CreateDirectory also
    ''' creates missing parent folders, so a Worker subfolder can be made directly.
    ''' </summary>
    Friend Function CreateDownloadFolder(ByVal Splash As splashShowProgress, ByVal SiteFileName As String, ByRef DownloadFolder As String) As Boolean
        'Creates the folder the downloaded data is written to, if it does not already exist

        Dim DisplayLabel As String = fclsMain.lblPhaseLabel.Text
        If mGLOBALS.ActualSP_PROMultiPhaseStructure > 0 Then DisplayLabel = ""

        If mSite.CurrentSiteFileNameAndLoc <> "" Then
            If Directory.Exists(DownloadFolder) Then
                If mGLOBALS.RAndDModeEnabled And Splash IsNot Nothing Then
                    Splash.ReportRawDataDownloadProgress("Reusing last file directory")
                    Application.DoEvents()
                End If
            Else
                If Splash IsNot Nothing Then
                    Splash.ReportRawDataDownloadProgress("Creating file directory")
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(10)
                    Application.DoEvents()
                End If

                If Directory.Exists(fnRemoveLastNameFromPath(mSite.CurrentSiteFileNameAndLoc)) Then
                    Directory.CreateDirectory(DownloadFolder)
                Else
                    If Splash IsNot Nothing Then
                        Splash.ReportRawDataDownloadFailure("Download failed. Failed to create the download folder.", "The site folder could not be found.")
                    End If
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(10)
                    Application.DoEvents()
                    If mGLOBALS.RAndDModeEnabled Then MsgBox("mSite.CurrentSiteFileNameAndLoc 0")
                    Return False
                End If
            End If
        Else
            If Splash IsNot Nothing Then
                Splash.ReportRawDataDownloadFailure("Download failed. Failed to write data to CSV file.", "There is no site file saved!" & ControlChars.NewLine & "Try reinstalling BELRAREX to resolve this problem.")
            End If
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
            If mGLOBALS.RAndDModeEnabled Then MsgBox("mSite.CurrentSiteFileNameAndLoc 1")
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fails when the config cannot be read from the unit or saved. A user cancel returns False
    ''' without a message.
    ''' </summary>
    Private Function GetConfig(ByVal Splash As splashShowProgress, ByVal SiteFileName As String, ByRef DownloadFolder As String, ByVal ThisPhase As String, ByVal DateStamp As String) As Boolean
        'Reads the configuration from the SP PRO and saves it into the download folder

        Splash.ReportRawDataDownloadProgress("Getting SP PRO configuration")
        Application.DoEvents()
        System.Threading.Thread.Sleep(10)
        Application.DoEvents()

        If mConfig.fnDownloadConfigFromInverter() = mGLOBALS.enGetConfigResult.OK Then
            Splash.ReportRawDataDownloadProgress("Saving SP PRO configuration")
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()

            Dim ConfigFileNameAndPath As String
            ConfigFileNameAndPath = DownloadFolder & "\" & SiteFileName & "_Config_" & DateStamp & ".SPLC"
            If Not mConfig.saveConfigSettingArraysToFile(mGLOBALS.TempBufferCommonConfigSettings, mGLOBALS.TempBufferApplicationConfigSettings, mGLOBALS.TempBufferBatteryConfigSettings, mGLOBALS.TempBufferSystemSchedulerSettings, ConfigFileNameAndPath) Then
                If mGLOBALS.RAndDModeEnabled Then MsgBox("saveConfigSettingArraysToFile failed")
                Return False
            End If
        Else
            If Splash.CancelButtonWasPushed Then
                'The user cancelled the download, so no message is shown
            ElseIf mGLOBALS.RAndDModeEnabled Then
                MsgBox("fnDownloadConfigFromInverter failed")
            End If
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fails when the service settings cannot be downloaded or saved. A user cancel returns False
    ''' without a message.
    ''' </summary>
    Private Function GetServiceSettings(ByVal Splash As splashShowProgress, ByVal SiteFileName As String, ByRef DownloadFolder As String, ByVal ThisPhase As String, ByVal DateStamp As String) As Boolean
        'Reads the service settings from the SP PRO and saves them into the download folder

        Splash.ReportRawDataDownloadProgress("Saving SP PRO Service Settings")
        Application.DoEvents()
        System.Threading.Thread.Sleep(10)
        Application.DoEvents()

        Dim ServiceSettingsFileNameAndPath As String
        ServiceSettingsFileNameAndPath = DownloadFolder & "\" & SiteFileName & "_ServiceSettings_" & DateStamp & ".CSV"
        If Not mServiceTab.DownloadAndSaveAllServiceSettings(ServiceSettingsFileNameAndPath) Then
            If Splash.CancelButtonWasPushed Then
                'The user cancelled the download, so no message is shown
            ElseIf mGLOBALS.RAndDModeEnabled Then
                MsgBox("GetServiceSettings failed")
            End If
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True without writing anything, not even the version file, when every array is
    ''' Nothing or empty.
    ''' </summary>
    Private Function fnCreateLoggedDataCSVFilesWithinAFolder(ByVal Splash As splashShowProgress, ByVal OperationalEvent_DownloadedData() As clsEventRecord, ByVal AlertEvent_DownloadedData() As clsEventRecord, ByVal ShortTerm_DownloadedData() As clsShortTermRecord, ByVal LongTerm_DownloadedData() As clsLongTermRecord, ByVal SiteFileName As String, ByRef DownloadFolder As String, ByVal ThisPhase As String, ByVal DateStamp As String) As Boolean
        'Writes the downloaded data and the version information of the unit into CSV files within the download folder

        Dim AllEvents() As clsEventRecord
        Dim PhaseFilePrefix As String
        Dim PhaseName As String
        Dim VersionInfo(,) As String
        Dim VersionInfoFileNameAndPath As String
        Dim DataAvailable As Boolean = False

        If OperationalEvent_DownloadedData IsNot Nothing AndAlso OperationalEvent_DownloadedData.Length <> 0 Then DataAvailable = True
        If AlertEvent_DownloadedData IsNot Nothing AndAlso AlertEvent_DownloadedData.Length <> 0 Then DataAvailable = True
        If ShortTerm_DownloadedData IsNot Nothing AndAlso ShortTerm_DownloadedData.Length <> 0 Then DataAvailable = True
        If LongTerm_DownloadedData IsNot Nothing AndAlso LongTerm_DownloadedData.Length <> 0 Then DataAvailable = True

        'Nothing to save
        If Not DataAvailable Then Return True

        ' The phase appears in file names only on multiphase systems; single-phase names carry no
        ' phase part.
        PhaseName = ThisPhase
        PhaseFilePrefix = ThisPhase & "_"
        If mGLOBALS.ActualSP_PROMultiPhaseStructure > 0 Then
            PhaseName = ""
        Else
            PhaseFilePrefix = ""
        End If

        'Read the firmware version of the inverter
        mGLOBALS.InverterEmbededSoftwareVersion = CStr(0)
        mGLOBALS.TXBuffer.AddReadRequestToEnd(41010, 4, mGLOBALS.enFrom.Read_InverterEmbededSoftwareVersionInfo)
        Do
            If CDbl(mGLOBALS.InverterEmbededSoftwareVersion) <> 0 Then Exit Do
            If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                If mGLOBALS.RAndDModeEnabled Then MsgBox("InverterEmbededSoftwareVersion failed")
                Return False
            End If
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Loop

        'Read the hardware version of the inverter
        mGLOBALS.UnitModelNumber = ""
        mGLOBALS.TXBuffer.AddReadRequestToEnd(41053, 16, mGLOBALS.enFrom.Read_InverterHardwareVersionInfo)
        Do
            If mGLOBALS.UnitModelNumber <> "" Then Exit Do
            If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                If mGLOBALS.RAndDModeEnabled Then MsgBox("UnitModelNumber failed")
                Return False
            End If
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Loop

        'Read the hardware version of the comms card
        mGLOBALS.UnitCommsCardSerialNumber = ""
        mGLOBALS.UnitCommsCardRevNumber = ""
        mGLOBALS.UnitCommsCardModStatus = ""
        mGLOBALS.UnitCommsCardEmbededSoftwareVersion = ""
        mGLOBALS.UnitCommsCardEmbededSoftwareBuildDateAndTime = ""
        ' Without a comms card its details stay empty and the serial number is written as "Not
        ' Present".
        If mGLOBALS.InverterCommsCardAttached >= 1 Then
            mGLOBALS.TXBuffer.AddReadRequestToEnd(40983, 8, mGLOBALS.enFrom.Read_CommsCardHardwareVersionInfo)
            Do
                If mGLOBALS.UnitCommsCardSerialNumber <> "" Then Exit Do
                If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                    If mGLOBALS.RAndDModeEnabled Then MsgBox("UnitCommsCardSerialNumber failed")
                    Return False
                End If
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()
            Loop
        Else
            mGLOBALS.UnitCommsCardSerialNumber = "Not Present"
        End If

        Splash.ReportRawDataDownloadProgress("Saving event data")
        Application.DoEvents()
        System.Threading.Thread.Sleep(10)
        Application.DoEvents()

        'Combine the operational and alert events into one array
        AllEvents = New clsEventRecord(-1) {}
        If Not OperationalEvent_DownloadedData Is Nothing And Not AlertEvent_DownloadedData Is Nothing Then
            ReDim AllEvents(OperationalEvent_DownloadedData.Length + AlertEvent_DownloadedData.Length - 1)
        ElseIf OperationalEvent_DownloadedData IsNot Nothing Then
            ReDim AllEvents(OperationalEvent_DownloadedData.Length - 1)
        ElseIf AlertEvent_DownloadedData IsNot Nothing Then
            ReDim AllEvents(AlertEvent_DownloadedData.Length - 1)
        Else
            AllEvents = New clsEventRecord(-1) {}
        End If

        Dim OperationalCounter As Integer
        Dim AlertCounter As Integer
        Dim EventsSaved As Boolean
        Dim ShortTermSaved As Boolean
        Dim LongTermSaved As Boolean

        If OperationalEvent_DownloadedData IsNot Nothing AndAlso OperationalEvent_DownloadedData.Length <> 0 Then
            For OperationalCounter = 0 To OperationalEvent_DownloadedData.Length - 1
                AllEvents(OperationalCounter) = OperationalEvent_DownloadedData(OperationalCounter)
            Next
        End If

        If AlertEvent_DownloadedData IsNot Nothing AndAlso AlertEvent_DownloadedData.Length <> 0 Then
            For AlertCounter = 0 To AlertEvent_DownloadedData.Length - 1
                ' The offset reads OperationalEvent_DownloadedData.Length, so alert data needs a
                ' non-Nothing operational array alongside it, as every caller in this module
                ' passes.
                AllEvents(OperationalEvent_DownloadedData.Length + AlertCounter) = AlertEvent_DownloadedData(AlertCounter)
            Next
        End If

        If AllEvents.Length <> 0 Then
            ' A clone of the shared template is passed, not the template itself.
            EventsSaved = fnCreateLoggedDataCSVFile(Splash, enDownloadType.Events, AllEvents, DownloadFolder, PhaseFilePrefix, DateStamp, CType(DefaultSettingsTemplate.EventDataTemplate.Clone(), String(,)))
            If Not EventsSaved Then
                If mGLOBALS.RAndDModeEnabled Then MsgBox("Events data length = 0")
                Return False
            End If
        End If

        Splash.ReportRawDataDownloadProgress("Saving Detailed Data")
        Application.DoEvents()
        System.Threading.Thread.Sleep(10)
        Application.DoEvents()

        If ShortTerm_DownloadedData IsNot Nothing AndAlso ShortTerm_DownloadedData.Length <> 0 Then
            ShortTermSaved = fnCreateLoggedDataCSVFile(Splash, enDownloadType.ShortTerm, ShortTerm_DownloadedData, DownloadFolder, PhaseFilePrefix, DateStamp, CType(DefaultSettingsTemplate.DetailedDataTemplate.Clone(), String(,)))
            If Not ShortTermSaved Then
                If mGLOBALS.RAndDModeEnabled Then MsgBox("Short term data length = 0")
                Return False
            End If
        End If

        Splash.ReportRawDataDownloadProgress("Saving Daily Summary Data")
        Application.DoEvents()
        System.Threading.Thread.Sleep(10)
        Application.DoEvents()

        If LongTerm_DownloadedData IsNot Nothing AndAlso LongTerm_DownloadedData.Length <> 0 Then
            LongTermSaved = fnCreateLoggedDataCSVFile(Splash, enDownloadType.LongTerm, LongTerm_DownloadedData, DownloadFolder, PhaseFilePrefix, DateStamp, CType(DefaultSettingsTemplate.DailySummaryDataTemplate.Clone(), String(,)))
            If Not LongTermSaved Then
                If mGLOBALS.RAndDModeEnabled Then MsgBox("Long term data length = 0")
                Return False
            End If
        End If

        'Write the version information of the unit
        VersionInfoFileNameAndPath = DownloadFolder & "\" & SiteFileName & "_" & PhaseFilePrefix & "VersionInfo_" & DateStamp & ".CSV"
        ' Twenty rows, each a label and its value.
        VersionInfo = New String(19, 1) {}
        VersionInfo(0, 0) = "File Created By:"
        VersionInfo(0, 1) = "BELRAREX Ver. " & mGLOBALS.FullSoftwareVersion
        VersionInfo(1, 0) = "This file contains information relating to the state of the inverter at time of raw data download"
        VersionInfo(2, 0) = "SP PRO Firmware Version:"
        VersionInfo(2, 1) = "Build: " & mGLOBALS.InverterEmbededSoftwareVersion & " Date/Time: " & mGLOBALS.InverterEmbededSoftwareBuildDateAndTime
        VersionInfo(3, 0) = "Inverter Unit Model Number:"
        VersionInfo(3, 1) = mGLOBALS.UnitModelNumber
        VersionInfo(4, 0) = "Inverter Unit Serial Number:"
        VersionInfo(4, 1) = mGLOBALS.UnitSerialNumber
        VersionInfo(5, 0) = "Inverter Unit Revision Number:"
        VersionInfo(5, 1) = mGLOBALS.UnitRevNumber
        VersionInfo(6, 0) = "Inverter Unit Mod Status:"
        VersionInfo(6, 1) = mGLOBALS.UnitModStatus
        VersionInfo(7, 0) = "Inverter Control PCA Serial Number:"
        VersionInfo(7, 1) = mGLOBALS.ControlPCASerialNumber
        VersionInfo(8, 0) = "Inverter Control PCA Rev Number:"
        VersionInfo(8, 1) = mGLOBALS.ControlPCARevNumber
        VersionInfo(9, 0) = "Inverter Control PCA Mod Status:"
        VersionInfo(9, 1) = mGLOBALS.ControlPCAModStatus
        VersionInfo(10, 0) = "Inverter PM1 Serial Number:"
        VersionInfo(10, 1) = mGLOBALS.PM1SerialNumber
        VersionInfo(11, 0) = "Inverter PM1 Rev Number:"
        VersionInfo(11, 1) = mGLOBALS.PM1RevNumber
        VersionInfo(12, 0) = "Inverter PM1 Mod Status:"
        VersionInfo(12, 1) = mGLOBALS.PM1ModStatus
        VersionInfo(13, 0) = "Inverter PM2 Serial Number:"
        VersionInfo(13, 1) = mGLOBALS.PM2SerialNumber
        VersionInfo(14, 0) = "Inverter PM2 Rev Number:"
        VersionInfo(14, 1) = mGLOBALS.PM2RevNumber
        VersionInfo(15, 0) = "Inverter PM2 Mod Status:"
        VersionInfo(15, 1) = mGLOBALS.PM2ModStatus
        VersionInfo(16, 0) = "Inverter Comms Card Serial Number:"
        VersionInfo(16, 1) = mGLOBALS.UnitCommsCardSerialNumber
        VersionInfo(17, 0) = "Inverter Comms Card Revision Number:"
        VersionInfo(17, 1) = mGLOBALS.UnitCommsCardRevNumber
        VersionInfo(18, 0) = "Inverter Comms Card Mod Status:"
        VersionInfo(18, 1) = mGLOBALS.UnitCommsCardModStatus
        VersionInfo(19, 0) = "Inverter Comms Card Firmware Version:"
        VersionInfo(19, 1) = mGLOBALS.UnitCommsCardEmbededSoftwareVersion
        mCSVFileInteraction.subCreateAndWriteToCSVFile(VersionInfoFileNameAndPath, VersionInfo)

        Return True

    End Function

    Private Function fnCreateLoggedDataCSVFile(ByVal Splash As splashShowProgress, ByRef LoggedDataType As enDownloadType, ByRef LoggedDataRecords() As Object, ByVal PathOfDownloadFolder As String, ByVal PhaseLabel As String, ByVal DateStampToUseInFilename As String, ByVal DataTemplateArray(,) As String) As Boolean
        'Writes one type of logged data, below the rows of its template, into a CSV file

        Dim Column As Integer
        Dim FileNameLabel As String
        Dim DataName As String

        ' Only Events, ShortTerm and LongTerm name a file. Any other type fails before anything is
        ' written.
        Select Case LoggedDataType
            Case enDownloadType.All
                If mGLOBALS.RAndDModeEnabled Then
                    Splash.ReportRawDataDownloadFailure("Download failed. Failed to write data to CSV file.", "There was invalid data passed into: fnCreateLoggedDataCSVFile")
                Else
                    Splash.ReportRawDataDownloadFailure("Download failed. Failed to write data to CSV file.", "")
                End If
                Return False

            Case enDownloadType.Events
                FileNameLabel = "EventData"
                DataName = "Event Data"

            Case enDownloadType.LongTerm
                FileNameLabel = "DailySummaryData"
                DataName = "Daily Summary Data"

            Case enDownloadType.ShortTerm
                FileNameLabel = "DetailedData"
                DataName = "Detailed Data"

            Case Else
                If mGLOBALS.RAndDModeEnabled Then
                    Splash.ReportRawDataDownloadFailure("Download failed. Failed to write data to CSV file.", "There was invalid data passed into: fnCreateLoggedDataCSVFile")
                Else
                    Splash.ReportRawDataDownloadFailure("Download failed. Failed to write data to CSV file.", "")
                End If
                Return False
        End Select

        ' Record 0 sets the column count, so at least one record is required; the callers pass
        ' only non-empty arrays. If the template and record widths differ, nothing is written.
        If DataTemplateArray.GetLength(1) = LoggedDataRecords(0).LogDataAsStringArray.Length Then
            'The template is as wide as the logged data record
        Else
            Splash.ReportRawDataDownloadFailure("Download Failed: Failed to write " & DataName & " data to CSV file.", "The template file width is different to that of the logged data record." & ControlChars.NewLine & "Try reinstalling BELRAREX to resolve this problem.")
            Return False
        End If

        Dim FileNameAndPath As String
        ' Sized for every template row plus one row per record: a 2-row template and 100 records
        ' give 102 rows.
        Dim OutputArray(LoggedDataRecords.Length + DataTemplateArray.GetUpperBound(0), LoggedDataRecords(0).LogDataAsStringArray.Length - 1) As String
        Dim Row As Integer
        Dim SiteName As String

        'Copy the template into the output
        For Row = 0 To DataTemplateArray.GetUpperBound(0)
            For Column = 0 To LoggedDataRecords(0).LogDataAsStringArray.Length - 1
                OutputArray(Row, Column) = DataTemplateArray(Row, Column)
            Next
        Next

        'Copy the logged data into the output
        For Row = 0 To LoggedDataRecords.Length - 1
            For Column = 0 To LoggedDataRecords(0).LogDataAsStringArray.Length - 1
                OutputArray(Row + DataTemplateArray.GetLength(0), Column) = LoggedDataRecords(Row).LogDataAsStringArray(Column)
            Next
        Next

        FileNameAndPath = ""
        If mSite.CurrentSiteFileNameAndLoc <> "" Then
            SiteName = fnRemoveFileExtension(fnLastNameOfPath(mSite.CurrentSiteFileNameAndLoc))
            ' File name: site name, then the phase prefix on multiphase systems, then the data
            ' label and the date stamp.
            FileNameAndPath = PathOfDownloadFolder & "\" & SiteName & "_" & PhaseLabel & FileNameLabel & "_" & DateStampToUseInFilename & ".CSV"
            mCSVFileInteraction.subCreateAndWriteToCSVFile(FileNameAndPath, OutputArray)
        Else
            Splash.ReportRawDataDownloadFailure("Download Failed: Failed to write data to CSV file.", "There is no site file saved!" & ControlChars.NewLine & "Try reinstalling BELRAREX to resolve this problem.")
            Return False
        End If

        Return True

    End Function


#Region "Sort Algorithyms"
#Region "By Bubble"
    ''' <summary>
    ''' Demo on five random values from 1 to 6, given by Int(6 * Rnd() + 1). The sorted array is
    ''' local, so only the message box shows.
    ''' </summary>
    Friend Sub SortByBubble()
        Dim Size As Integer
        Dim Array(4) As Integer

        'Populate the array
        Randomize()
        Dim NextValue As Integer = CInt(Int((6 * Rnd()) + 1))
        For i = 0 To Array.Length - 1
            NextValue = CInt(Int((6 * Rnd()) + 1))
            Array(i) = NextValue
        Next
        Size = Array.Length - 1

        For i = 0 To Size
            For j = i + 1 To Size
                If Array(i) > Array(j) Then
                    Dim a As Integer = Array(i)
                    Array(i) = Array(j)
                    Array(j) = a
                End If
            Next j
        Next i

        MsgBox("Sort by ...done")
    End Sub
#End Region

#Region "By Selection"

#End Region

#Region "By Insertiuon"
    ''' <summary>
    ''' Example: {7, 3, 5, 9, 4, 12, 3} becomes {3, 3, 4, 5, 7, 9, 12}. The result is not kept.
    ''' </summary>
    Friend Sub SortByInsertion()
        Dim Array() As Integer = {7, 3, 5, 9, 4, 12, 3}
        Dim i As Integer
        Dim j As Integer
        Dim x As Integer
        Randomize()

        For i = 1 To Array.Length - 1
            x = Array(i)
            j = i - 1
            While j >= 0 AndAlso Array(j) > x
                Array(j + 1) = Array(j)
                j = j - 1
            End While
            Array(j + 1) = x
        Next

        MsgBox("Sort by ...done")
    End Sub
#End Region

#End Region

#Region "Sort Algorithyms"

    ''' <summary>
    ''' Appends the records held in one reply to ArrayOfLoggedDataRecords, building the record class
    ''' that matches DataType. Each record gets its own copy of SizeOfEachLogEntry words.
    ''' </summary>
    Friend Sub subUnPackMainData(ByVal DataReceivedArray() As UInt16, ByVal SizeOfEachLogEntry As Integer, ByRef ArrayOfLoggedDataRecords() As Object, ByVal DataType As enLoggedDataType)

        'This sub adds logged data into an array of data to be returned to the calling sub

        Dim LogSectionsSaved As Integer = DataReceivedArray.Length \ SizeOfEachLogEntry
        Dim DataStartPosition As Integer

        If ArrayOfLoggedDataRecords.Length = 0 Then
            DataStartPosition = 1
        Else
            DataStartPosition = ArrayOfLoggedDataRecords.Length + 1
        End If

        'Resize the array of saved 
        ReDim Preserve ArrayOfLoggedDataRecords(ArrayOfLoggedDataRecords.Length + LogSectionsSaved - 1)
        For CounterVar = 0 To LogSectionsSaved - 1

            'fill the sub array of data points with log data
            Dim NewLogData(SizeOfEachLogEntry - 1) As UInt16
            Array.Copy(CType(DataReceivedArray, System.Array), CounterVar * SizeOfEachLogEntry, CType(NewLogData, System.Array), 0, SizeOfEachLogEntry)

            ' A DataType outside these four cases leaves the new slots as Nothing.
            Select Case DataType
                Case enLoggedDataType.OperationalEvents
                    ArrayOfLoggedDataRecords(DataStartPosition - 1 + CounterVar) = New clsEventRecord(NewLogData, clsEventRecord.enEventType.Operational, 0L)
                Case enLoggedDataType.AlertEvents
                    ArrayOfLoggedDataRecords(DataStartPosition - 1 + CounterVar) = New clsEventRecord(NewLogData, clsEventRecord.enEventType.Alert, 0L)
                Case enLoggedDataType.DetailedData
                    ArrayOfLoggedDataRecords(DataStartPosition - 1 + CounterVar) = New clsShortTermRecord(NewLogData)
                Case enLoggedDataType.DailySummaryData
                    ArrayOfLoggedDataRecords(DataStartPosition - 1 + CounterVar) = New clsLongTermRecord(NewLogData)
            End Select

        Next

    End Sub


#End Region


#End Region


End Module
