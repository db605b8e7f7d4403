Imports Microsoft.Win32

''' <summary>
''' Fills the SiteFileN and SiteFriendlyN controls of a panel from numbered registry values "0",
''' "1", … under the current user.
''' </summary>
Public Class ESGMRUManager

	Private SubKeyName As String
	Private ParentPanelItem As Panel
	Private OnRecentFileClick As EventHandler
	Private MaximumFileHistory As Integer = 4
	Private InitialSitesVisibleCount As Integer = 0

	Public Sub _refreshRecentFilesMenu()

		' Both kinds of slot are blanked first so entries from an earlier pass do not stay visible
		' when fewer files remain.
		For Each ctrl As Control In ParentPanelItem.Controls
			If Left(ctrl.Name.ToString, 8) = "SiteFile" Or Left(ctrl.Name.ToString, 12) = "SiteFriendly" Then
				ctrl.Text = ""
				ctrl.Tag = ""
			End If
		Next

		Dim LoadEntireMenuCycle As Boolean = True
		Dim file As String
		Dim filename As String
		Dim regKey As RegistryKey
		Dim regValue As String
		Dim i As Int16

		'open registry key
		Try
			regKey = Registry.CurrentUser.OpenSubKey(Me.SubKeyName, True)

			'in case of issues get into this file
			If regKey Is Nothing Then
				ParentPanelItem.Controls("SiteFriendly0").Text = "No recent sites"
				Exit Sub
			End If
		Catch ex As Exception
			Console.WriteLine("Cannot open recent files registry key:\n" & ex.ToString())
			Exit Sub
		End Try

		Try
			' RemoveRecentFile renumbers the values, so the names read in this pass go stale after
			' a removal. The list is read again until a pass removes nothing.
			Do While LoadEntireMenuCycle = True
				LoadEntireMenuCycle = False

				'read last file name from the opened registry key
				Dim str_names As String() = regKey.GetValueNames()
				Dim strName As String
				i = 0

				For Each strName In str_names

					'get the registry key value
					regValue = regKey.GetValue(strName)


					If Not (regValue Is Nothing) Then
						' Each value is "path;name". For "C:\a.sp2;Site", IndexOf gives 8, so the
						' path is the first 8 characters and the name starts at character 10.
						filename = Me.fnRemoveFileMenuText(regValue)
						file = Me.fnRemoveFileNameAndPath(regValue)

						'Make sure the files exist.
						If System.IO.File.Exists(filename) Then
							ParentPanelItem.Controls("SiteFile" & CStr(i)).Text = GetTruncatedFilename(filename, 50, False)
							ParentPanelItem.Controls("SiteFile" & CStr(i)).Tag = filename
							ParentPanelItem.Controls("SiteFriendly" & CStr(i)).Text = (Mid(file, 1, 50))
							i += 1
							' With MaximumFileHistory 4 this stops after slots 0 to 4, so five
							' controls of each kind must exist. A missing control ends the listing
							' through the empty Catch.
							If i > MaximumFileHistory Then
								Exit For
							End If
						Else
							'file doesn't exist so remove it from the MRU list
							Call RemoveRecentFile(strName)
							LoadEntireMenuCycle = True
						End If
					End If
				Next
				If i = 0 Then
					ParentPanelItem.Controls("SiteFile" & CStr(0)).Text = ("There are no recent sites to display.")
				End If
				' RemoveRecentFile rewrote the key through a handle of its own, so this handle is closed
				' and the next pass opens the key again.
				If LoadEntireMenuCycle Then regKey.Close() : regKey = Registry.CurrentUser.OpenSubKey(Me.SubKeyName, True)
			Loop
		Catch
			' Do nothing.
		End Try
		If regKey IsNot Nothing Then regKey.Close()


	End Sub
	Public Sub RemoveRecentFile(ByVal RegKeyPosition As String)
		'This routine has a problem. It rewrites the registry key on the same level of the 
		' registery tree.  We are going to build an array of the remaining keys
		' and then go up one level in the registry tree and cycle through it
		' since we cannot seem to delete a value once we are at that level.  Having the 
		' key open at the level above seems to solve the problem.

		Dim valeur As String
		Dim g_regKey As RegistryKey
		Dim i As Integer
		Dim icount As Integer
		Dim valuecount As Integer

		Try
			' Values are read from "0" upward and stop at the first gap. The survivors are
			' rewritten from "0" without the removed one, so 0,1,2 minus "1" becomes 0,1.
			g_regKey = Registry.CurrentUser.CreateSubKey(Me.SubKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree)
			icount = 0
			i = 0
			valuecount = 0
			Dim RemainingKeys(Me.MaximumFileHistory + 2) As String 'Build an array of remaining keys as you check them

			For i = 0 To Me.MaximumFileHistory
				valeur = CType(g_regKey.GetValue(i.ToString),
								  String)
				'find the last value on the list
				If valeur Is Nothing Then
					Exit For
				Else
					If i.ToString <> RegKeyPosition Then
						'write what is found to an array
						RemainingKeys(icount) = g_regKey.GetValue(i.ToString)
						icount += 1
						valuecount = icount
					End If
				End If
			Next

			'Now travel up one level in the registry tree
			'and delete everything below it.
			Try
				If Not (g_regKey Is Nothing) Then
					' Every value is deleted before the rewrite, so names past the first gap are
					' lost too.
					Dim valueNames As String() = g_regKey.GetValueNames()
					For Each value As String In valueNames
						g_regKey.DeleteValue(value, True)
					Next
				End If
			Catch Ex As Exception
				Console.WriteLine(Ex.ToString)
			End Try
			For i = 0 To valuecount - 1
				g_regKey.SetValue(i.ToString, RemainingKeys(i))
			Next

			g_regKey.Close()

		Catch Ex As Exception
			Console.WriteLine(Ex.ToString)
		End Try

	End Sub
	Public Sub New(ByVal ParentPanel As System.Windows.Forms.Panel, _
			ByVal RegKey As String)

		ParentPanelItem = ParentPanel 'assign to global variable
		InitialSitesVisibleCount = 0

		For Each ctrl As Control In ParentPanel.Controls
			If Left(ctrl.Name.ToString, 8) = "SiteFile" Then
				If ctrl.Text <> "" And ctrl.Visible = True Then
					InitialSitesVisibleCount += 1
				End If
			End If
		Next

		OnRecentFileClick = OnRecentFileClick
		SubKeyName = RegKey & "\\MRU"
		_refreshRecentFilesMenu()
	End Sub

	Friend Function fnRemoveFileNameAndPath(ByVal RegKeyText As String) As String
		'Remove the file number and PATH from the string
		' leaving just the file name.
		Dim QuestionPosition As Integer

		Try
			QuestionPosition = RegKeyText.IndexOf(";")
			' Mid is 1-based and IndexOf 0-based, so +2 skips the ';'. Without a ';' the whole
			' string is returned.
			Return Mid(RegKeyText, QuestionPosition + 2)
		Catch
			Return ""
		End Try

	End Function

	Friend Function fnRemoveFileMenuText(ByVal RegKeyText As String) As String
		Dim QuestionPosition As Integer

		Try
			QuestionPosition = RegKeyText.IndexOf(";")
			' Without a ';' the length is -1, Mid throws, and "" is returned.
			Return Mid(RegKeyText, 1, QuestionPosition)
		Catch
			Return ""
		End Try

	End Function


	Public Function fnGetFileNameAndPathFromRegistry( _
			ByVal FileMenuText As String) As String
		'Return the full file name w/path for the file being opened
		' from the menu item. Passed item 'FileMenuText' is the Text value
		' of the menu item, which will have a leading number & period,
		' e.g. '1. myfile.sp2'

		Dim FileNumber As Integer
		Dim regKey As RegistryKey

		Try
			' Only one character is read, so only positions 0 to 9 can be looked up. A non-digit
			' there throws and "" is returned.
			FileNumber = Convert.ToInt16(Mid(FileMenuText, 1, 1)) 'keyHasOnlyOneDigit - 1st char of menu text

			'open registry key
			regKey = Registry.CurrentUser.OpenSubKey(Me.SubKeyName, False)

			'in case of issues get into this file
			If regKey Is Nothing Then
				Return ""
			End If

			Try
				' return value from datastore
				Return fnRemoveFileMenuText(regKey.GetValue(CStr(FileNumber)))
			Catch
				Return ""
			Finally
				regKey.Close()
			End Try

		Catch ex As Exception
			Console.WriteLine("Cannot open recent files registry key:\n" & ex.ToString())
			Return ""
		End Try

	End Function

End Class
