Imports Microsoft.Win32
Imports AxAcroPDFLib.AxAcroPDF
Imports Microsoft.VisualBasic
Module mFileAndFolderFunctions

#Region " COMPONENT VARIABLES "

#End Region


#Region " FILE CREATION AND CRAP "

    ''' <summary>
    ''' Hyphens instead of colons keep the stamp usable in file names, as yyyy-MM-dd_HH-mm-ss. Now
    ''' is read once so date and time come from the same instant.
    ''' </summary>
    Friend Function fnNowDateStamp() As String
        Dim NowTime As Date = Now
        fnNowDateStamp = NowTime.ToString("yyyy-MM-dd") & "_" & NowTime.ToString("HH-mm-ss")
    End Function


    ''' <summary>
    ''' Only the last name is stripped: "DataLogging\SP0511\Charge_Volts_E1.csv" becomes
    ''' "DataLogging\SP0511". A trailing backslash counts as an empty last name, so "C:\A\" becomes
    ''' "C:\A". A forward slash separates names as a backslash does. Empty input returns empty. A
    ''' non-empty path must contain a separator, or the index runs below zero and throws.
    ''' </summary>
    Public Function fnRemoveLastNameFromPath(ByVal FileOrFolderPath As String) As String

        'this function takes off the last name from a directory or file path (this could either be a path ending
        'in "DataLogging" (without the quotes), or it could be "DataLogging\SP0511" for example.

        'if the input paramter is a file path, the last directory (folder) before the file name will be removed, 
        'and the file path to the parent directory of the last directory will be returned: if the parameter is
        'DataLogging\SP0511\Charge_Volts_E1.csv then the result would be DataLogging\SP0511.

        Dim i As Integer

        If FileOrFolderPath <> "" Then

            i = FileOrFolderPath.Length - 1

            Do Until FileOrFolderPath(i) = "\"c OrElse FileOrFolderPath(i) = "/"c

                FileOrFolderPath = FileOrFolderPath.Remove(i)
                i -= 1

            Loop

            ' Drops the backslash itself.
            FileOrFolderPath = FileOrFolderPath.Remove(i)

        End If

        Return FileOrFolderPath

    End Function

    ''' <summary>
    ''' Needs at least two backslashes: "DataLogging\SP0511\Charge_Volts_E1.csv" gives
    ''' "DataLogging".
    ''' </summary>
    Public Function fnRemove2LastNamesFromPath(ByVal FileOrFolderPath As String) As String

        Dim interim As String

        interim = fnRemoveLastNameFromPath(FileOrFolderPath)
        fnRemove2LastNamesFromPath = fnRemoveLastNameFromPath(interim)

    End Function


    ''' <summary>
    ''' Cuts from the last dot: "SP0511\file_kW_G.cts" gives "SP0511\file_kW_G" and "x.tar.gz" gives
    ''' "x.tar". A dot found only in a folder name cuts inside that folder. A path with no dot
    ''' throws.
    ''' </summary>
    Friend Function fnRemoveFileExtension(ByVal FileOrFolderName As String) As String

        'this function removes the file extension such as .cts when the file name or the file path is included

        Dim i As Integer

        If FileOrFolderName <> "" Then

            i = FileOrFolderName.Length - 1

            Do Until FileOrFolderName(i) = "."c

                FileOrFolderName = FileOrFolderName.Remove(i)
                i -= 1

            Loop

            FileOrFolderName = FileOrFolderName.Remove(i)

        End If

        Return FileOrFolderName

    End Function


    ''' <summary>
    ''' Characters are prepended while scanning back, so the name keeps its order:
    ''' "DataLogging\SP0511\Charge_Volts_E1.csv" gives "Charge_Volts_E1.csv". A forward slash
    ''' separates names as a backslash does. A trailing separator returns "", and a path without
    ''' any separator throws.
    ''' </summary>
    Friend Function fnLastNameOfPath(ByVal FileOrFolderPath As String) As String

        'Returns the name of the last folder, or the file name, in a supplied path
        Dim LastName As String = ""

        If FileOrFolderPath <> "" Then

            Dim i2 As Integer = FileOrFolderPath.Length - 1
            Do Until FileOrFolderPath(i2) = "\"c OrElse FileOrFolderPath(i2) = "/"c
                LastName = LastName.PadLeft(LastName.Length + 1, FileOrFolderPath(i2))
                i2 -= 1
            Loop
        End If

        Return LastName

    End Function


    ''' <summary>
    ''' The extension match is case-sensitive, and if several files match, the last in GetFiles
    ''' order wins. An empty folder path returns "". A missing folder throws from GetFiles.
    ''' </summary>
    Public Function fnReturnSiteFile(ByVal PathAndNameOfSiteFolder As String) As String

        Dim arrFiles() As String
        Dim i As Integer
        Dim SiteFile As String = ""

        If PathAndNameOfSiteFolder <> "" Then

            arrFiles = IO.Directory.GetFiles(PathAndNameOfSiteFolder)

            For i = 0 To arrFiles.Length - 1
                If fnGetFileExt(arrFiles(i)) = "SPLS" Then
                    SiteFile = arrFiles(i)
                End If
            Next

        End If

        fnReturnSiteFile = SiteFile

    End Function

    ''' <summary>
    ''' Case is kept as found, so callers must compare in the exact case. A path with no dot throws.
    ''' A dot found only in a folder name returns the rest of the path: "a.b\c" gives "b\c".
    ''' </summary>
    Public Function fnGetFileExt(ByVal FileNameAndPath As String) As String

        'returns the file extension, ie: SP0511\file_kW_G.cts will return as cts (without the dot)
        Dim FileExt As String = ""

        If FileNameAndPath <> "" Then

            Dim i2 As Integer = FileNameAndPath.Length - 1
            Do Until FileNameAndPath(i2) = "."c
                FileExt = FileExt.PadLeft(FileExt.Length + 1, FileNameAndPath(i2))
                i2 -= 1
            Loop
        End If

        Return FileExt

    End Function


    ''' <summary>
    ''' Depth-first recursive copy. CreateDirectory does nothing if the folder exists, but File.Copy
    ''' without overwrite throws when a target file already exists.
    ''' </summary>
    Friend Sub subCopyDirectorieAndItsContents(ByVal DirectoryToCopy As String, ByVal NameAndLocToCopyTo As String)

        Dim File1(), Directory1() As String
        Dim i1, i2 As Integer

        'first goal is to create the new directory
        'with its unique name
        IO.Directory.CreateDirectory(NameAndLocToCopyTo)

        'then we need to search the source directory and subdirectories and then create them
        'with any files too. Do the files in the home folder first
        File1 = IO.Directory.GetFiles(DirectoryToCopy)
        For i1 = 0 To File1.Length - 1
            IO.File.Copy(File1(i1), NameAndLocToCopyTo & "\" & fnLastNameOfPath(File1(i1)))
        Next

        'and copy sub directories too
        Directory1 = IO.Directory.GetDirectories(DirectoryToCopy)
        For i2 = 0 To Directory1.Length - 1
            subCopyDirectorieAndItsContents(Directory1(i2), NameAndLocToCopyTo & "\" & fnLastNameOfPath(Directory1(i2)))
        Next

    End Sub

    Friend Sub subCopyBELRAREXFiles(ByVal DirectoryToCopy As String, ByVal NameAndLocToCopyTo As String)

        Dim File1(), Directory1() As String
        Dim i1, i2 As Integer

        'first goal is to create the new directory
        'with its unique name
        IO.Directory.CreateDirectory(NameAndLocToCopyTo)

        'then we need to search the source directory and subdirectories and then create them
        'with any files too. Do the files in the home folder first
        File1 = IO.Directory.GetFiles(DirectoryToCopy)
        For i1 = 0 To File1.Length - 1
            ' Matches ".SPLC" case-sensitively anywhere in the full path, so a folder name
            ' containing it also counts.
            If File1(i1).ToString.Contains(".SPLC") Then IO.File.Copy(File1(i1), NameAndLocToCopyTo & "\" & fnLastNameOfPath(File1(i1)))
        Next

        Directory1 = IO.Directory.GetDirectories(DirectoryToCopy)
        For i2 = 0 To Directory1.Length - 1
            ' Only subfolders whose path starts with the source folder plus "\images" are copied,
            ' which also takes names such as "images2".
            If Directory1(i2).ToString.Contains(DirectoryToCopy.ToString & "\images") Then subCopyDirectorieAndItsContents(Directory1(i2), NameAndLocToCopyTo & "\" & fnLastNameOfPath(Directory1(i2)))
        Next

        'we now need to rename the site file path for the configuraiton file which is tied to the site file
        'that we have just rudely copied to a folder that may be in another location

        'I think that we can assume that the site file is in the "DataLogging" folder of the current SP_PRO folder
        'and that all future config files are tied to this raw data folder.
        'Of course, at this point there will be no access to the old config files at all, because the copied files
        'are where we want to be. In order to access the ease of links for the old config file (that no longer 
        'exist) we shall have to rely on the entries in the text boxes

        'basically, we will need to change the config file path for every tb text box into, something like the 
        'following (see growth in paths here:
        'C:\Documents and Settings\Desktop\DataLogging\Charge_Volt_E1.csv
        'C:\Documents and Settings\Desktop  DataLogging  Sp_1  Charge_Volt_E1.csv
        'C:\Documents and Settings\Desktop\Sp_5  DataLogging  Sp_5\Charge_Volt_E1.csv

        If fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text.Contains(DirectoryToCopy) Then
            ' Replace rewrites every occurrence of the source folder in the text, not only the
            ' leading one.
            fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text.Replace(DirectoryToCopy, NameAndLocToCopyTo)
        End If

    End Sub


    ''' <summary>
    ''' Returns False when the file exists and OverwriteExisting is off, and on any exception.
    ''' File.CreateText writes UTF-8 without a byte order mark. Because the old file is deleted
    ''' before the new one is created, a failure in between leaves no file.
    ''' </summary>
    Friend Function CreateFilestream(ByVal FullyQualifiedFileName As String, ByVal Content As String, Optional ByVal OverwriteExisting As Boolean = False) As Boolean

        Try
            If System.IO.File.Exists(FullyQualifiedFileName) Then
                If OverwriteExisting Then
                    System.IO.File.Delete(FullyQualifiedFileName)
                Else
                    Return False
                End If
            End If

            'ok, we can create the file now
            Dim trtFile1 As IO.StreamWriter = System.IO.File.CreateText(FullyQualifiedFileName)

            'add in the contents
            trtFile1.Write(Content)
            trtFile1.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Friend Function CreateShortCut(ByVal TargetFolder As String, ByVal TargetFile As String) As Boolean

        'Scripting must be turned on for windows shortcuts to work correctly

        Dim objShell As Object

        objShell = CreateObject("WScript.Shell")
        objShell = CreateObject("WScript.Shell")

        ' The shortcut is named after the target minus its extension: target "C:\Data\report.xls"
        ' in folder "D:\Links" gives "D:\Links\report.lnk".
        Dim NewShortCutPath As String = TargetFolder & "\" & fnRemoveFileExtension(fnLastNameOfPath(TargetFile)) & ".lnk"
        Dim objLink As Object
        objLink = objShell.CreateShortcut(NewShortCutPath)

        objLink.TargetPath = TargetFile
        objLink.WorkingDirectory = TargetFolder
        ' 1 is the normal-window style for WScript shortcuts.
        objLink.WindowStyle = 1
        objLink.Save()

        Return True

    End Function

    Public Sub CopyPerformanceViewerToMyDocuments()

        'error trapping
        Try

            'only copy the performance viewer to the my documents folder if the user has office installed
            'otherwise doubling clicking will try to open mein excel file with no program to open it...
            'check there is no registry entry for excel.
            Dim ExcelCheck As RegistryKey = Registry.ClassesRoot.OpenSubKey("excel.application")

            'do we have excel on this pc?
            If ExcelCheck Is Nothing = True Then Exit Sub
            If System.IO.File.Exists(ResourceFolderPath & "SPPRO Performance Data Viewer.xls") = False Then
                ExcelCheck.Close()
                Exit Sub
            End If

            'ok, there is office on the pc and the template exists too. lets see if the file exists yet
            ExcelCheck.Close()

            'form paths
            Dim fSource As String = ResourceFolderPath & "SPPRO Performance Data Viewer.xls"
            Dim fDest As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SPPRO Performance Data Viewer.xls"

            'check source exists (it always should...)
            If System.IO.File.Exists(fSource) Then

                'overwrite the excel file with the most recent in the sppro\resources folder. overwrite if it already exists or not 
                System.IO.File.Copy(fSource, fDest, True)

                'open file
                System.Diagnostics.Process.Start(fDest)
            Else

                'open the download folder instead
                System.Diagnostics.Process.Start(DownloadFolder)

            End If
        Catch
            'there was a problem, so don't do anything
        End Try
    End Sub

    ''' <summary>
    ''' Default mode keeps the first segment and the end: "D:\SPPRO\HBPInstallationInstructions.doc"
    ''' (40 chars) at 32 gives "D:\...stallationInstructions.doc". With PrioritiseEndInsteadOfStart
    ''' the last name stays whole and the start fills the rest: "C:\Data\Logs\file.txt" at 16 gives
    ''' "C:\D...\file.txt".
    ''' </summary>
    Public Function GetTruncatedFilename(ByVal FileName As String, ByVal MaxLength As Integer, Optional ByVal PrioritiseEndInsteadOfStart As Boolean = False) As String
        'function designed to display a full filepath and filename, if it isn't possible to display it in full, then it truncates it.
        'looks for the last \ in the file path and prioritises this character first. to display something like AAAAAA...EEE\FFFF.txt
        'found at: GetTruncatedFilename("D:\SPPRO\HBPInstallationInstructions.doc",32)
        'which isn't necessarily ideal for the SPLS or when defining the data lings folder,
        'so another parameter has been exposed such that it could display: AAAAAABBBBBB...EEE.txt
        'found at: GetTruncatedFilename("D:\SPPRO\HBPInstallationInstructions.doc",32,true)

        'check filename length
        If Len(FileName) <= MaxLength Then Return FileName
        ' The limits are tested only after the fit test, so a name that already fits is returned
        ' even when MaxLength is out of range.
        If MaxLength > 255 Or MaxLength < 1 Then Return FileName

        Dim NewFileName As String = ""
        Dim InString, LenFilenameOnly, TempStart, AddedBackslashLength As Int16

        NewFileName = ""
        InString = 0
        TempStart = 0

        ' A single leading backslash sets 2 and a double one overrides it with 3, so
        ' "\\server\share\f.txt" keeps "\\server\" as its first segment.
        If Left(FileName, 1) = "\" Then TempStart = 2    'due to two backslashes at the start of deliberately long file names
        If Left(FileName, 2) = "\\" Then TempStart = 3

        InString = InStr(TempStart + 1, FileName, "\", CompareMethod.Text)

        ' Leaves TempStart on the last backslash, so Mid keeps that backslash at the front of the
        ' name.
        Do
            AddedBackslashLength = InStr(TempStart + 1, FileName, "\", CompareMethod.Text)
            If AddedBackslashLength = 0 Then Exit Do
            TempStart = AddedBackslashLength
        Loop

        NewFileName = Mid(FileName, Math.Max(CInt(TempStart), 1))
        LenFilenameOnly = Len(NewFileName)

        '************************* FINAL CALCULATIONS FOR NEW FILENAME
        If PrioritiseEndInsteadOfStart Then
            ' MaxLength must be at least the length of the last name plus its backslash plus 3, or
            ' Left gets a negative length and throws.
            NewFileName = Left(FileName, MaxLength - LenFilenameOnly - 3) & "..." & NewFileName
        Else
            ' Right likewise needs MaxLength of at least the first segment length plus 3.
            NewFileName = Left(FileName, InString) & "..." & Right(FileName, MaxLength - 3 - InString)
        End If

        Return NewFileName

    End Function
#End Region


End Module
