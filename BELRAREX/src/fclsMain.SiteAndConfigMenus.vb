Imports System.IO

''' <summary>
''' The site (.SPLS) and configuration (.SPLC) files: the Site and Configuration menus, the recent
''' sites, the site pictures, associating a configuration with the site, and the offer to save
''' changes before they are lost.
''' </summary>
Partial Public Class fclsMain

#Region "Site menu"
    Private Sub mnuSiteNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSiteNew.Click
        If Not mSite.fnWouldYouLikeToSaveSiteChanges() Then Exit Sub
        If Not mConfig.fnLoadNewConfigForUser() Then Exit Sub
        mSite.LoadDefaultSite()
        mSite.subSaveCurrentSiteToRegistry()
    End Sub

    Friend Sub mnuSiteOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSiteOpen.Click
        If Not mSite.fnWouldYouLikeToSaveSiteChanges() Then Exit Sub
        If Not mConfig.fnWouldYouLikToSaveConfigChanges() Then Exit Sub
        Using SiteOpenDialog As New OpenFileDialog
            SiteOpenDialog.Title = "Open a Site"
            SiteOpenDialog.Filter = "Site Files (*." & SiteFileExtension & ")|*." & SiteFileExtension
            SiteOpenDialog.InitialDirectory = If(CurrentSiteFolderRootDirectory <> "", CurrentSiteFolderRootDirectory, GetRegistryValueString(RegSiteRoot, "", ""))
            If SiteOpenDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            subOpenSite(SiteOpenDialog.FileName)
        End Using
    End Sub

    Private Sub subOpenSite(ByVal SiteFileName As String)
        If mSite.LoadUserDefinedSite(SiteFileName) Then
            mSite.subSaveCurrentSiteToRegistry()
        Else
            mSite.LoadDefaultSite()
        End If
    End Sub

    Private Sub mnuSiteSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSiteSave.Click
        If mSite.fnSaveSiteOrSaveSiteAs(False) Then mSite.subSaveCurrentSiteToRegistry()
    End Sub

    Private Sub mnuSiteSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSiteSaveAs.Click
        If mSite.fnSaveSiteOrSaveSiteAs(True) Then mSite.subSaveCurrentSiteToRegistry()
    End Sub

    ''' <summary>An entry of the recent-sites list at the foot of the Site menu.</summary>
    Private Sub mnuRecentSite_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim SiteFileName As String = mruManager.fnGetFileNameAndPathFromRegistry(CType(sender, ToolStripItem).Text)
        If SiteFileName = "" Then Exit Sub
        If Not mSite.fnWouldYouLikeToSaveSiteChanges() Then Exit Sub
        If Not mConfig.fnWouldYouLikToSaveConfigChanges() Then Exit Sub
        subOpenSite(SiteFileName)
    End Sub

    ''' <summary>The E-Maxx plug-in's new site: a new default site set to its connection type.</summary>
    Friend Sub CreateNewEmaxxSite()
        mnuSiteNew_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A user's edit of a site field (the field has the focus, unlike when a site is being
    ''' loaded) marks the site as changed, so it is offered for saving.
    ''' </summary>
    Private Sub SiteField_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles tbSiteName.TextChanged, tbSiteContact.TextChanged, tbSitePhone.TextChanged, tbAddress.TextChanged, tbSystemIntegrator.TextChanged, tbDalsalioAcreditationNo.TextChanged, tbSerialNumber.TextChanged, dtpInstallationDate.ValueChanged, tbBatteryInfo.TextChanged, tbShunt1Info.TextChanged, tbShunt2Info.TextChanged, tbACInputInfo.TextChanged, tbUserAccessPassword.TextChanged, cbExpansionCardType.SelectedIndexChanged, cbConnectionType.SelectedIndexChanged, cbComPort.TextChanged, cbComRate.TextChanged, tbModemNumber.TextChanged, tbModemInit.TextChanged, tbIPAddress.TextChanged, tbIPPort.TextChanged, tbSelectLiveUsername.TextChanged, tbSelectLivePassword.TextChanged, cbUsbDevices.SelectedIndexChanged, chkAutoConnect.CheckedChanged
        If CType(sender, Control).Focused Then mSite.SiteSettingHasChanged = True
    End Sub

    Private Sub SiteImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picbSiteImagePreview.Click, picbBatteryPreview.Click, picbShunt1Preview.Click, picbShunt2Preview.Click, picbACInputPreview.Click
        Dim Picture As PictureBox = CType(sender, PictureBox)
        If Picture Is picbSiteImagePreview Then
            mSite.SelectSiteImage(Picture, "Site")
        ElseIf Picture Is picbBatteryPreview Then
            mSite.SelectSiteImage(Picture, "Battery")
        ElseIf Picture Is picbShunt1Preview Then
            mSite.SelectSiteImage(Picture, "Shunt 1")
        ElseIf Picture Is picbShunt2Preview Then
            mSite.SelectSiteImage(Picture, "Shunt 2")
        Else
            mSite.SelectSiteImage(Picture, "AC Input")
        End If
    End Sub
#End Region

#Region "Configuration"
    Private Sub mnuConfigNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConfigNew.Click
        mConfig.fnLoadNewConfigForUser()
    End Sub

    Private Sub mnuConfigOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConfigOpen.Click
        mConfig.fnAllowUserToSelectConfigAndLoadIt()
    End Sub

    Private Sub mnuConfigSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConfigSave.Click
        mConfig.fnSaveConfigOrSaveConfigAs(False, False)
    End Sub

    Private Sub mnuConfigSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConfigSaveAs.Click
        mConfig.fnSaveConfigOrSaveConfigAs(True, False)
    End Sub

    Private Sub btnReloadConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReloadConfig.Click
        If CurrentConfigFileNameAndLoc = "" Then Exit Sub
        mConfig.LoadUserDefinedConfigSettings(CurrentConfigFileNameAndLoc, True)
    End Sub

    ''' <summary>A new default configuration, saved into the site's folder and linked to the site.</summary>
    Private Sub btnAssociateNewConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAssociateNewConfig.Click
        If Not mConfig.fnLoadNewConfigForUser() Then Exit Sub
        CurrentConfigFileNameAndLoc = ""
        AssociateAndSaveThisConfig()
        mSite.SaveSiteToFile(CurrentSiteFileNameAndLoc)
    End Sub

    Private Sub btnAssociateExistingConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAssociateExistingConfig.Click
        If Not mConfig.fnAllowUserToSelectConfigAndLoadIt() Then Exit Sub
        AssociateAndSaveThisConfig()
        mSite.SaveSiteToFile(CurrentSiteFileNameAndLoc)
    End Sub

    ''' <summary>
    ''' Saves the current configuration and links it to the current site (site row 12). The link
    ''' must point into the site's folder (opening a site looks for its configuration there), so a
    ''' configuration from elsewhere, or not yet in a file, is saved there under a free name.
    ''' </summary>
    Friend Sub AssociateAndSaveThisConfig()
        If CurrentSiteFileNameAndLoc = "" Then Exit Sub
        Dim SiteFolder As String = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc)
        If CurrentConfigFileNameAndLoc = "" OrElse fnRemoveLastNameFromPath(CurrentConfigFileNameAndLoc) <> SiteFolder Then
            CurrentConfigFileNameAndLoc = SiteFolder & "\" & GenerateUsableConfigName(SiteFolder, If(CurrentConfigFileNameAndLoc = "", "New Config1.SPLC", fnLastNameOfPath(CurrentConfigFileNameAndLoc)))
        End If
        If Not mConfig.subSaveConfigSettingsToFile(CurrentConfigFileNameAndLoc) Then Exit Sub
        mConfig.subSaveCurrentConfigFileNameAndLocToRegistry()
        tbConfigFileWhichIsAssociatedToCurrentSite.Text = CurrentConfigFileNameAndLoc
    End Sub

    ''' <summary>
    ''' The default name, or the first "name N" that is not yet a file in the folder: "New
    ''' Config1.SPLC", "New Config2.SPLC", ...
    ''' </summary>
    Friend Function GenerateUsableConfigName(ByVal Folder As String, ByVal DefaultName As String) As String
        Dim BaseName As String = Path.GetFileNameWithoutExtension(DefaultName).TrimEnd("0123456789".ToCharArray)
        Dim Extension As String = Path.GetExtension(DefaultName)
        Dim Name As String = DefaultName
        Dim Number As Integer = 1
        Do While File.Exists(Folder & "\" & Name)
            Number += 1
            Name = BaseName & Number & Extension
        Loop
        Return Name
    End Function
#End Region

    ''' <summary>
    ''' Closing offers to save a changed site and configuration; cancelling either keeps the
    ''' program open. The link is closed and the current files are remembered for the next start.
    ''' </summary>
    Private Sub fclsMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not mSite.fnWouldYouLikeToSaveSiteChanges() OrElse Not mConfig.fnWouldYouLikToSaveConfigChanges() Then
            e.Cancel = True
            Exit Sub
        End If
        If ConnectionStatus <> enConnectionStatus.Disconnected Then subDisConnect(True, False)
        mSite.subSaveCurrentSiteToRegistry()
        mConfig.subSaveCurrentConfigFileNameAndLocToRegistry()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

End Class
