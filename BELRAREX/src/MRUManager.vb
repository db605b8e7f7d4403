#Region "Imports"
Imports Microsoft.Win32
Imports System.Windows.Forms
#End Region

''' <summary>
''' Recent files are stored as values named "0", "1", … under HKCU\&lt;RegKey&gt;\MRU, each holding
''' "path;site". Position 0 is the newest. Menu items are owned from InitialParentMenuLength onward.
''' </summary>
Public Class MRUManager
    Private SubKeyName As String
    Private ParentMenuItem As ToolStripMenuItem
    Private OnRecentFileClick As EventHandler
    ''' <summary>
    ''' Positions 0 to MaximumFileHistory are read back. Anything stored at a higher position is
    ''' discarded by the next add or remove.
    ''' </summary>
    Private MaximumFileHistory As Integer = 9
    ''' <summary>
    ''' Captured in the constructor. Items added to the parent menu afterwards are treated as MRU
    ''' items and removed on refresh.
    ''' </summary>
    Private InitialParentMenuLength As Integer = 0

    ' Builds the MRU menu
    Sub _refreshRecentFilesMenu()
        Dim PathAndFileName As String
        Dim MruEntry As String
        Dim MenuText As String
        Dim Success As Boolean = True
        Dim RegKey As RegistryKey
        Dim menuitem As ToolStripItem

        Try
            ' Opened writable because entries for missing files are deleted during the refresh. If
            ' the key is missing, no MRU items, separators or Clear list are added.
            RegKey = Registry.CurrentUser.OpenSubKey(SubKeyName, True)
            If RegKey Is Nothing Then
                Return
            End If
        Catch ex As Exception
            Console.WriteLine("Cannot open recent files registry key:\n" + ex.ToString)
            Return
        End Try

        ' Removing an entry renumbers the values, which leaves ValueNames stale. The whole menu is
        ' rebuilt until a pass removes nothing.
        Do While (Success)
            Success = False
            Dim ValueNames() As String
            Dim keyValue As String
            Dim i As Integer

            ' Remove existing menu items
            For i = ParentMenuItem.DropDownItems.Count - 1 To InitialParentMenuLength Step -1
                ParentMenuItem.DropDownItems.RemoveAt(i)
            Next

            ' Add a separator
            ParentMenuItem.DropDownItems.Add("-")


            ' Populate the menu with the recently used items (files)
            ValueNames = RegKey.GetValueNames()
            For Each keyValue In ValueNames
                Try
                    ' An entry that can't be read as text is skipped by the empty Catch.
                    MruEntry = RegKey.GetValue(keyValue, Nothing)

                    If MruEntry Is Nothing Then
                        Continue For
                    End If
                    PathAndFileName = fnPathAndFilenameFromMruEntry(MruEntry)
                    MenuText = "&" & keyValue & ": " &
                               fnLastNameOfPath(PathAndFileName) & ": " &
                               fnSiteNameFromMruEntry(MruEntry)

                    ' The text must start with "&<position>", because
                    ' fnGetFileNameAndPathFromRegistry reads the second character as the value
                    ' name. For example, "&3: North" gives value "3".
                    MenuText = "&" & keyValue & ": " &
                               fnSiteNameFromMruEntry(MruEntry)
                    If System.IO.File.Exists(PathAndFileName) Then
                        menuitem = ParentMenuItem.DropDownItems.Add(MenuText, Nothing, OnRecentFileClick)
                        menuitem.ToolTipText = PathAndFileName

                        ' Items are disabled unless ConnectionStatus is Disconnected;
                        ' EnableMRUItems can switch them later.
                        If ConnectionStatus <> enConnectionStatus.Disconnected Then
                            ParentMenuItem.DropDownItems(ParentMenuItem.DropDownItems.Count - 1).Enabled = False
                        End If

                    Else
                        RemoveRecentFile(keyValue)
                        Success = True
                    End If

                Catch
                End Try
            Next
            ' RemoveRecentFile rewrote the key through a handle of its own, so this handle is closed
            ' and the next pass opens the key again.
            If Success Then RegKey.Close() : RegKey = Registry.CurrentUser.OpenSubKey(SubKeyName, True)
        Loop
        RegKey.Close()
        ' Added after the loop so the closing separator and Clear list appear only once.
        ParentMenuItem.DropDownItems.Add("-")
        menuitem = ParentMenuItem.DropDownItems.Add("Clear list", Nothing, AddressOf _onClearRecentFilesClick)

    End Sub
    ''' <summary>
    ''' Moves the entry to position 0. Duplicates are matched on the path part only, so the same
    ''' file with a new site replaces its old entry.
    ''' </summary>
    Public Sub AddRecentFile(ByVal fileNameWithFullPath As String, ByVal SiteName As String)
        Dim RegKey As RegistryKey
        Dim i As Integer
        Dim idx As Integer
        Dim MruEntry As String
        Dim PathAndFileName As String
        Dim p As Integer
        Dim s As Integer
        Dim MruEntries() As String

        Try
            RegKey = Registry.CurrentUser.CreateSubKey(SubKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree)

            ' Check if Mru entry exists in the registry
            idx = 0
            MruEntry = fileNameWithFullPath & ";" & SiteName

            ' After this loop, idx is the matching position, or MaximumFileHistory + 1 when there
            ' is no match.
            For idx = 0 To MaximumFileHistory
                PathAndFileName = RegKey.GetValue(idx.ToString)
                If PathAndFileName Is Nothing Then
                    ' The pathandfilename does not exist so dont remove any
                    ' other file from the registry
                    idx = MaximumFileHistory + 1
                    Exit For
                End If
                If PathAndFileName = MruEntry _
                    Or fnPathAndFilenameFromMruEntry(PathAndFileName) = fnPathAndFilenameFromMruEntry(MruEntry) _
                                        Then
                    'found it!!
                    Exit For
                End If
            Next

            ' The file is already first; only its site text is rewritten.
            If idx = 0 Then
                RegKey.SetValue("0", MruEntry)
            Else
                ' An Mru entry need to be added to the registry and
                ' all the value entries need to be updated (incremented)
                s = 0
                i = 0
                p = 1
                ' Twelve slots: the new entry plus up to ten read back.
                ReDim MruEntries(MaximumFileHistory + 2)

                ' First add the latest Mru entry to the array
                MruEntries(s) = MruEntry
                s = s + 1
                For i = 0 To MaximumFileHistory
                    PathAndFileName = RegKey.GetValue(i.ToString)
                    If PathAndFileName Is Nothing Then
                        Exit For
                    End If

                    If i <> idx Then  ' remove redundant entry
                        MruEntries(s) = RegKey.GetValue(i.ToString)
                        s = s + 1
                        p = s
                    End If
                Next

                Try
                    ' Delete the value names for the MRU list so as to start again.
                    ' Note that we are editing the list contents in the registry directly
                    ' The update to the registry will be proceeded in ascending order
                    ' Therefore we dont get a clash between Mru entries in the registry
                    ' and the editted Mru entries that we update the registry with
                    If Not RegKey Is Nothing Then
                        Dim ValueNames() As String
                        Dim keyValue As String
                        ValueNames = RegKey.GetValueNames()
                        For Each keyValue In ValueNames
                            RegKey.DeleteValue(keyValue, True)
                        Next
                    End If

                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try

                ' Update the Mru entries in the registry with
                ' the new list of updated Mru entries.
                ' Note that we start with 0 and update in ascending
                ' numeric ascending order
                For i = 0 To Math.Min(p, MaximumFileHistory + 1) - 1
                    ' For example, 0:A, 1:B, 2:C with B added gives idx = 1 and writes 0:B, 1:A,
                    ' 2:C.
                    RegKey.SetValue(i.ToString, MruEntries(i))
                Next
            End If
            RegKey.Close()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        ' Then call the refresh the menu
        _refreshRecentFilesMenu()
    End Sub
    ''' <summary>
    ''' Takes the value name as text and compares it to i.ToString, so "1" matches but "01" does
    ''' not. The remaining entries are compacted, and the menu is not refreshed here. For example,
    ''' removing "1" from 0:A, 1:B, 2:C leaves 0:A, 1:C.
    ''' </summary>
    Public Sub RemoveRecentFile(ByVal MruPositionNumberInRegistry As String)
        Dim RegKey As RegistryKey

        Dim valuenames() As String
        Dim p As Integer
        Dim i As Integer
        Dim s As Integer
        Dim MruEntries() As String
        Dim v As String
        Dim pathandfilename As String

        Try
            RegKey = Registry.CurrentUser.CreateSubKey(SubKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree)

            p = 0
            i = 0
            s = 0
            ReDim MruEntries(MaximumFileHistory + 2)

            For i = 0 To MaximumFileHistory
                pathandfilename = RegKey.GetValue(i.ToString)
                ' Reading stops at the first gap; entries after a gap are lost when all values are
                ' deleted below.
                If pathandfilename Is Nothing Then
                    Exit For
                End If
                If i.ToString <> MruPositionNumberInRegistry Then  ' remove redundant entry
                    MruEntries(p) = RegKey.GetValue(i.ToString)
                    p = p + 1
                    s = p
                End If
            Next

            Try
                ' Delete the value names for the MRU list so as to start again.
                ' Note that we are editing the list contents in the registry directly
                ' The update to the registry will be proceeded in ascending order
                ' Therefore we dont get a clash between Mru entries in the registry
                ' and the editted Mru entries that we update the registry with
                If Not RegKey Is Nothing Then
                    valuenames = RegKey.GetValueNames()
                    For Each v In valuenames
                        RegKey.DeleteValue(v, True)
                    Next
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try

            ' Update the Mru entries in the registry with
            ' the new list of updated Mru entries.
            ' Note that we start with 0 and update in ascending
            ' numeric ascending order
            For i = 0 To s - 1
                RegKey.SetValue(i.ToString, MruEntries(i))
            Next
            RegKey.Close()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    Public Sub New(ByVal parentMenuItem As ToolStripMenuItem, ByVal RegKey As String,
                   ByVal onRecentFileClick As EventHandler)

        Me.ParentMenuItem = parentMenuItem
        Me.InitialParentMenuLength = parentMenuItem.DropDownItems.Count
        Me.OnRecentFileClick = onRecentFileClick
        Me.SubKeyName = RegKey & "\\MRU"
        _refreshRecentFilesMenu()
    End Sub

    ''' <summary>
    ''' Removes every MRU item, including the separators and Clear list itself, but only when the
    ''' key exists.
    ''' </summary>
    Sub _onClearRecentFilesClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim RegKey As RegistryKey
        Dim ValueNames() As String
        Dim v As String
        Dim i As Integer

        Try
            RegKey = Registry.CurrentUser.OpenSubKey(SubKeyName, True)
            If Not RegKey Is Nothing Then
                ValueNames = RegKey.GetValueNames()
                For Each v In ValueNames
                    RegKey.DeleteValue(v, True)
                Next
                RegKey.Close()

                For i = ParentMenuItem.DropDownItems.Count - 1 To InitialParentMenuLength Step -1
                    ParentMenuItem.DropDownItems.RemoveAt(i)
                Next
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    Friend Function fnSiteNameFromMruEntry(ByVal RegKeyText As String) As String
        Dim idx As Integer
        Try
            idx = RegKeyText.IndexOf(";")
            ' IndexOf is zero-based and Mid is one-based, so idx + 2 starts just after the ";".
            ' For "C:\a.spl;North", idx = 8 and the result is "North". Without a ";", the whole
            ' text is returned.
            fnSiteNameFromMruEntry = Mid(RegKeyText, idx + 2)
        Catch
            Return ""
        End Try
        Return fnSiteNameFromMruEntry
    End Function

    Friend Function fnPathAndFilenameFromMruEntry(ByVal RegKeyText As String) As String
        Dim idx As Integer
        Try
            idx = RegKeyText.IndexOf(";")
            ' Takes the text before the first ";". Without one, the negative length makes Mid
            ' throw, so "" is returned. Null input also returns "".
            fnPathAndFilenameFromMruEntry = Mid(RegKeyText, 1, idx)
        Catch
            Return ""
        End Try
        Return fnPathAndFilenameFromMruEntry
    End Function

    Public Function fnGetFileNameAndPathFromRegistry(ByVal FileMenuText As String) As String
        Dim idx As Integer
        Dim RegKey As RegistryKey
        Try
            ' Only one digit is read. Text whose second character is not a digit returns "".
            idx = Convert.ToInt16(Mid(FileMenuText, 2, 1))
            ' Get the latest entry if it exists
            RegKey = Registry.CurrentUser.OpenSubKey(SubKeyName, False)
            If RegKey Is Nothing Then
                Return ""
            End If
        Catch ex As Exception
            Console.WriteLine("Cannot open recent files registry key:\n" + ex.ToString)
            Return ""
        End Try

        Try
            fnGetFileNameAndPathFromRegistry = fnPathAndFilenameFromMruEntry(RegKey.GetValue(CStr(idx), Nothing))
        Catch
            Return ""
        Finally
            RegKey.Close()
        End Try
    End Function
    Public Sub EnableMRUItems(ByVal enabled As Boolean)
        Dim i As Integer

        For i = ParentMenuItem.DropDownItems.Count - 1 To InitialParentMenuLength Step -1
            ' Also toggles the separators and the Clear list item.
            ParentMenuItem.DropDownItems(i).Enabled = enabled
        Next
    End Sub

End Class
