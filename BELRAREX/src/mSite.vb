Imports System.IO
Module mSite
    'This file stores all site specific settings

#Region "Declarations"
    ''' <summary>
    ''' Save As appends ".SPLS" literally, so changing this constant alone does not change saved
    ''' file names.
    ''' </summary>
    Friend Const SiteFileExtension = "SPLS"
    Friend Const WizardFileExtension = "SPLW"
    Friend Const SiteImageFolderName = "images"
    Friend Const DefaultSiteImageFileName = "SiteImage.jpg"
    Friend Const DefaultComponentImageFileName = ""

    Friend CurrentInverterModel As String
    Friend CurrentSiteFileNameAndLoc As String
    Friend CurrentSiteFolderRootDirectory As String
    Friend ModemCommPort As String
    Friend ModemCommRate As String
    Friend DirectCommPort As String
    Friend DirectCommPort_MightHaveGoneMissing As String
    Friend DirectCommRate As String
    Friend UsbDevice As String
    ''' <summary>
    ''' The same key decrypts at load and encrypts at save. Changing it leaves the passwords in
    ''' existing site files unreadable.
    ''' </summary>
    Private Const SelectLivePasswordKey As String = "SelectLivePasswordKeyPlaceholder" 'The Password key must be alphanumeric excludes &^%

    ''' <summary>
    ''' This flag drives the save prompt in fnWouldYouLikeToSaveSiteChanges.
    ''' </summary>
    Friend SiteSettingHasChanged As Boolean = False
    Friend SiteSettingSilentSave As Boolean = True
    Private SiteSaveFailed As Boolean = False
#End Region

#Region "Enable Disable the Site Option Menus"
    ''' <summary>
    ''' Connected disables site editing, while Disconnected and Connected_BusyDownloading enable it.
    ''' Any other state changes nothing. The associate buttons are enabled only when a site file is
    ''' current, and this branch does not disable them when there is none.
    ''' </summary>
    Public Sub SetState(ByVal state As enConnectionStatus)
        If state = enConnectionStatus.Connected Then
            With fclsMain
                .gbSiteDetails.Enabled = False
                .cbInverterModel.Enabled = False
                .tbSerialNumber.Enabled = False
                .dtpInstallationDate.Enabled = False
                .btnAssociateNewConfig.Enabled = False
                .btnAssociateExistingConfig.Enabled = False

                .cbConnectionType.Enabled = False
                .UpdateConnectionSettings()

                .gbBattery.Enabled = False
                .gbShunt1Device.Enabled = False
                .gbShunt2Device.Enabled = False
                .gbACInput.Enabled = False
            End With
        ElseIf state = enConnectionStatus.Disconnected Or state = enConnectionStatus.Connected_BusyDownloading Then
            With fclsMain
                .gbSiteDetails.Enabled = True
                .cbInverterModel.Enabled = True
                .tbSerialNumber.Enabled = True
                .dtpInstallationDate.Enabled = True
                If CurrentSiteFileNameAndLoc <> "" Then
                    .btnAssociateNewConfig.Enabled = True
                    .btnAssociateExistingConfig.Enabled = True
                End If

                .cbConnectionType.Enabled = True
                .UpdateConnectionSettings()

                .gbBattery.Enabled = True
                .gbShunt1Device.Enabled = True
                .gbShunt2Device.Enabled = True
                .gbACInput.Enabled = True

            End With
        End If
    End Sub

#End Region

#Region "Initialize Site Information"

    Public Sub InitSite()
        '-LoadSite Information to form
        Dim SiteFilename As String
        Dim LoadDefault As Boolean
        Dim SiteIndex As Short

        'Error handling added to fix issue with people not having the correct Microsoft Updates.
        'This line is danger, and can throw excpetions
        Try
            'Could cause binding of serial port handle in XP.
            fclsMain.cbComPort.Items.Clear()

            SiteFilename = ""
            For SiteIndex = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                ' Val stops at the first non-digit, so "COM05" becomes "COM5" and "COM12x" becomes
                ' "COM12". A name shorter than three characters makes Substring throw, and the
                ' Catch below ends the loop with the list only partly filled.
                SiteFilename = My.Computer.Ports.SerialPortNames(SiteIndex)

                'Need to clean this dirty data so that we can sort it correctly
                If SiteFilename.Substring(0, 3) = "COM" Then
                    'Clean the com name by converting to uint (ending up with only digits) and back to final full com name
                    SiteFilename = "COM" & CStr(Val(Mid(SiteFilename, 4)))
                End If

                fclsMain.cbComPort.Items.Add(SiteFilename)
            Next
        Catch ex As Exception
            If RAndDModeEnabled Then
                MsgBox("Exception Caught, Line 142 mSite")
            End If
        End Try


        Try
            If My.Computer.Ports.SerialPortNames.Count > 0 Then
                ' This takes the raw first port name, not the cleaned form added to the list
                ' above.
                fclsMain.cbComPort.Text = My.Computer.Ports.SerialPortNames(0)

            Else
                fclsMain.cbComPort.Text = ""
            End If
        Catch ex As Exception
            If RAndDModeEnabled Then
                MsgBox("Exception Caught, Line 158 mSite")
            End If
        End Try

        LoadDefault = True

        CurrentSiteFileNameAndLoc = GetRegistryValueString("CurrentSite", "", "")
        'This gets reset later, but not before its used later in the co0de (not sure its used though)

        'Only call LoadUserDefinedSite once, for speed
        If Not NormalBelraRexStart Or LoadLastSiteOnStartup Then
            ' Sub was called from main form, if file exists, load this file, else load the default
            If CurrentSiteFileNameAndLoc <> "" AndAlso File.Exists(CurrentSiteFileNameAndLoc) Then
                If LoadUserDefinedSite(CurrentSiteFileNameAndLoc) Then
                    LoadDefault = False
                    fclsMain.btnAssociateExistingConfig.Enabled = True
                    fclsMain.btnAssociateNewConfig.Enabled = True
                    CurrentSiteFolderRootDirectory = GetRegistryValueString("CurrentRoot", "", "")

                    ' A stored root that no longer exists is dropped, so Save As falls back to the
                    ' SiteRoot registry value.
                    If CurrentSiteFolderRootDirectory <> "" AndAlso Not Directory.Exists(CurrentSiteFolderRootDirectory) Then
                        CurrentSiteFolderRootDirectory = ""
                    End If
                End If
            End If
        End If

        ' This is reached when no site was requested, the file is missing, or the file failed to
        ' load. The registry value read above is then discarded.
        If LoadDefault Then
            CurrentSiteFileNameAndLoc = ""
            CurrentSiteFolderRootDirectory = ""
            LoadDefaultSite()
            fclsMain.btnAssociateExistingConfig.Enabled = False
            fclsMain.btnAssociateNewConfig.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' "" is written for CurrentSite only when NormalBelraRexStart is False, so a normal start with
    ''' no site keeps the last remembered file. CurrentRoot is always written, even when empty.
    ''' </summary>
    Public Sub subSaveCurrentSiteToRegistry()

        If CurrentSiteFileNameAndLoc <> "" Then
            SetRegistryValue("CurrentSite", CurrentSiteFileNameAndLoc, "")
        Else
            If Not NormalBelraRexStart Then SetRegistryValue("CurrentSite", "", "")
        End If

        SetRegistryValue("CurrentRoot", CurrentSiteFolderRootDirectory, "")

    End Sub

    'Added on 12 March 2008
    Public Sub LoadDefaultSite()
        SiteSettingHasChanged = False
        SiteSettingSilentSave = True

        ' If the built-in template fails to load, the form keeps its previous contents.
        If Not LoadSiteFromFileOrArray(Nothing) Then Exit Sub

        With fclsMain
            ' A site image under the startup images folder is recognised by subManageSiteImageSave
            ' and never copied into a site folder.
            .picbSiteImagePreview.ImageLocation = Application.StartupPath & "\images\" & DefaultSiteImageFileName
            .dtpInstallationDate.Value = Now
        End With

        fclsMain.SiteTabControl.SelectTab("tabConnection") 'tab main (start up tab) of main form

        fclsMain.tbSiteName.Focus()
        fclsMain.cbInverterModel.Text = "" 'Added 30 Sep 2008 to fix bug 89

        fclsMain.Text = SoftwareTitle
        CurrentSiteFileNameAndLoc = "" 'Needs to be "" here so that the text of the save site button is correct
        fclsMain.btnAssociateExistingConfig.Enabled = False
        fclsMain.btnAssociateNewConfig.Enabled = False

        ' LoadSiteFromFileOrArray(Nothing) forces DataGoodFromSiteFile and so leaves
        ' SiteSettingHasChanged True. This reset is what stops a fresh default site from asking to
        ' be saved.
        SiteSettingHasChanged = False
        SiteSettingSilentSave = True

        'Try to figure out what front panel we should be using
        SelectFrontPanelType(InverterHardwareRevision)

        'Setup the Mode Combobox
        subAdjustElleniaModeComboBox()
    End Sub

    Public Function LoadUserDefinedSite(ByVal SiteFilename As String) As Boolean
        SiteSettingHasChanged = False
        SiteSettingSilentSave = True

        ' SiteSettingHasChanged is left as the load set it, so a converted or relocated file still
        ' prompts for a save.
        If Not LoadSiteFromFileOrArray(SiteFilename) Then Return False

        fclsMain.mruManager.AddRecentFile(SiteFilename, fclsMain.tbSiteName.Text)

        ' File.Exists is False for an empty path, so a site with no config takes the default
        ' branch silently. The warning shows only for a path that points nowhere.
        If fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text <> "" And File.Exists(fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text) Then
            'Dont prompt for config download, The Config Loading from LoadSiteFromFile should have taken care of this
            LoadUserDefinedConfigSettings(fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text, True)
        Else
            LoadDefaultConfigSettings()
            If fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text <> "" Then
                fclsMain.GetRidOfSplashScreen()
                fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = "" 'Was pointing to a file that could not be located, so just clear it out
                MessageBox.Show("The configuration file that was associated with the current site could not be found" & vbCrLf & vbCrLf & "  ", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fclsMain.PutBackSplashScreen()
            End If
        End If

        fclsMain.Text = fclsMain.tbSiteName.Text & " - " & SoftwareTitle

        fclsCommunicationsSystemPerformance.Text = "Communications System Performance - " & fclsMain.tbSiteName.Text

        CurrentSiteFileNameAndLoc = SiteFilename
        ' Save As lays sites out as root\name\name.SPLS, so dropping two path levels gives the
        ' root: C:\Sites\Farm\Farm.SPLS gives C:\Sites. Save As opens this folder next time.
        CurrentSiteFolderRootDirectory = fnRemoveLastNameFromPath(fnRemoveLastNameFromPath(SiteFilename))

        fclsMain.btnAssociateExistingConfig.Enabled = True
        fclsMain.btnAssociateNewConfig.Enabled = True

        SelectFrontPanelType(InverterHardwareRevision)

        'Setup the Mode Combobox
        subAdjustElleniaModeComboBox()

        Return True
    End Function

    Public Function LoadSiteFromFileOrArray(ByVal SiteFilename As String) As Boolean
        Dim SiteSettings(,) As String
        Dim DataGoodFromSiteFile As Boolean = False
        Dim LoadedSiteVersion As UShort
        Dim SiteFileDateReturnedAsString As String
        Dim SiteFileDateReturned As Date
        Dim MessageBoxResponse As DialogResult


        FirmwareTempConfigSettings_IsStored = False

#Region "File Version, Site Version, and Hardware Version Checking, Setting of Variables, and Initial File Restructure If Needed"

        'This could have been done with an OPENFILEDIALOG.  Would have been more user friendly.
        With fclsMain

            If SiteFilename Is Nothing Then
                'Since a Site file was not passed, use the default Site settings found in the .exe 
                SiteSettings = DefaultSettingsTemplate.DefaultSiteFileTemplate.Clone            'This cloning is MANDITORY for passing by value (instead of by reference)
            Else
                SiteSettings = fnReadCSVFile(SiteFilename)

                If SiteSettings Is Nothing Then
                    Return False
                End If

                'This"If" statement reads the enentire site setting file and checks if it is at the correct revision. If not, it automaticaly converts the file to the correct revision. 
                'If you are trying to open an older file, it will let you know that you can only open files saved after Version X.

                'Error handling added to fix issue with people not having the correct Microsoft Updates.
                Try
                    ' Val gives 0 for non-numeric text. CUShort throws for negative values or
                    ' values above 65535, and this Catch turns that into the invalid-file message.
                    LoadedSiteVersion = CUShort(Val(SiteSettings(1, 1)))
                Catch ex As Exception
                    .GetRidOfSplashScreen()
                    MessageBox.Show("The Site File named: " & SiteFilename & " appears to be invalid and cannot be opened.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    .PutBackSplashScreen()
                    Return False
                End Try

                ' Revisions 3 to 8 are offered conversion. Revision 9 loads as is. Revisions above
                ' 9 are converted only when the ConvertConfigBackwards registry value is 1.
                ' Anything else falls to the "newer version" message below, including 0 from a
                ' non-numeric field.
                If (3 <= LoadedSiteVersion And 9 > LoadedSiteVersion) Or (GetRegistryValueDWord("ConvertConfigBackwards", 0, "") = 1 And 9 < LoadedSiteVersion) Then
                    fclsMain.GetRidOfSplashScreen()
                    MessageBoxResponse = MessageBox.Show("The Site File named: " & SiteFilename & vbCrLf _
                                                        & "must be converted for use with this version of BELRAREX." & vbCrLf _
                                                        & "Would you like this file converted now?", "BELRAREX", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    fclsMain.PutBackSplashScreen()

                    If MessageBoxResponse = DialogResult.Yes Then
                        ' The old values are laid over a copy of the current template, so the
                        ' result has every current row and the current revision.
                        ' DataGoodFromSiteFile then marks the site as changed, so it gets saved in
                        ' the new layout.
                        SiteSettings = subMergeDefaultSiteSettingsFromFileToArray(DefaultSettingsTemplate.DefaultSiteFileTemplate, SiteSettings)
                        If SiteSettings Is Nothing Then
                            Return False
                        Else
                            DataGoodFromSiteFile = True         'I've seen a trend in the code.  SiteSettigsHasChanged seems to be a leading indicator
                        End If
                    Else
                        Return False
                    End If
                ElseIf LoadedSiteVersion <> 9 Then
                    'Version 9 is the current. So if /= 9, then that means it is the wrong file revision. So there is nothing this program can do but ask the user to either:
                    '   1. Just use a newer version of BELRAREX
                    '   2. Think long and hard about having the file reverted back.
                    fclsMain.GetRidOfSplashScreen()
                    MessageBox.Show("The Site File named: " & SiteFilename & vbCrLf _
                                    & "cannot be opened using this version of BELRAREX." & vbCrLf _
                                    & "Please use a newer version of BELRAREX to open this file.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    fclsMain.PutBackSplashScreen()

                    Return False

                End If
            End If

#End Region

#Region "Load the Correct Data Feilds From the Passed Array into the Form"

            Try
                .tbSiteName.Text = SiteSettings(2, 1)
                .tbSiteContact.Text = SiteSettings(3, 1)
                .tbSitePhone.Text = SiteSettings(4, 1)
                .tbAddress.Text = SiteSettings(5, 1)
                .tbSystemIntegrator.Text = SiteSettings(6, 1)
                .tbDalsalioAcreditationNo.Text = SiteSettings(7, 1)
                .picbSiteImagePreview.ImageLocation = SiteSettings(8, 1)

                'Fixes a bug where system would not come online because the combobox text could not be set, due to a "garbage entry" in the sitefile in non english characters

                'This fixes garbage characters
                Dim ModelNumberFromSiteFile As String
                ModelNumberFromSiteFile = SiteSettings(9, 1)
                If ModelNumberFromSiteFile <> "" Then
                    Dim IndexOf_AU As Int16

                    'Delete starting at "-" to the end of the string
                    If InStr(ModelNumberFromSiteFile, "-AU") > 1 Then
                        ' InStr is 1-based, so Left keeps everything before the suffix. For
                        ' "ABC123-AU", InStr gives 7 and the result is "ABC123". A model that
                        ' starts with "-AU" is left unchanged.
                        IndexOf_AU = InStr(ModelNumberFromSiteFile, "-AU", CompareMethod.Text)
                        ModelNumberFromSiteFile = Left(ModelNumberFromSiteFile, IndexOf_AU - 1)
                    End If
                End If

                'If the model is a known model that is not in the combobox yet, reload the combobox models
                If Not fclsMain.cbInverterModel.Items.Contains(ModelNumberFromSiteFile) Then
                    For Each Model As String In SP_PRO_ModelNumbers
                        If Model = ModelNumberFromSiteFile Then
                            'We have a match
                            fclsMain.LoadInverterModelsToInverterModelCombobox(True)
                            Exit For
                        End If
                    Next
                End If
                fclsMain.cbInverterModel.Text = ModelNumberFromSiteFile

                fclsMain.tbSerialNumber.Text = SiteSettings(10, 1)
                SiteFileDateReturnedAsString = SiteSettings(11, 1)
                ' The stored date must be dd/MM/yyyy as written by SaveSiteToFile. Characters 0-1
                ' are the day, 3-4 the month and 6-9 the year, so "07/03/2012" becomes 7 March
                ' 2012. A shorter string, or a zero day or month such as "00/00/0000", throws, and
                ' the outer Catch reports the file as corrupt. An empty value skips this and
                ' leaves the picker as it was.
                If SiteFileDateReturnedAsString <> Nothing Then 'In the original version of SP-LINK Site Files, the dtp Installation date 
                    'rang between the years of 2000 and 2008. (As the version difference steadily increased, 2000 approached 2008, and 2009 was created.)
                    'This feature was added after they were already stored in the .SPLS files, So when the fix was implemented, it ocasionally changed the getty or blank dtp date to an older date.
                    'This is the main cause for the OLD Unintended valuation of years 2000-2008 in the OG .SPLS files

                    SiteFileDateReturned = New Date(Val(SiteFileDateReturnedAsString(6) & SiteFileDateReturnedAsString(7) & SiteFileDateReturnedAsString(8) & SiteFileDateReturnedAsString(9)), Val(SiteFileDateReturnedAsString(3) & SiteFileDateReturnedAsString(4)), Val(SiteFileDateReturnedAsString(0) & SiteFileDateReturnedAsString(1)))
                    fclsMain.dtpInstallationDate.Value = SiteFileDateReturned
                End If

                fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = SiteSettings(12, 1)
                If SiteSettings(14, 1) = "Direct" Then
                    'If migrateing from direct to the new format, try to determine the correct connection mode based on available hardware
                    fclsMain.MigratedFromDirectToSerial = True
                    Try
                        'Does a USB device exist on our PC?
                        FT_Status = FT_GetNumberOfDevices(FT_Device_Count, vbNullChar, &H80000000)

                        ' Serial is chosen only when the call succeeds and reports zero devices.
                        ' Any other status, or an exception from the call, leads to USB.
                        If FT_Status = FT_OK And FT_Device_Count = 0 Then
                            'No USB device found
                            fclsMain.cbConnectionType.Text = "Serial"
                        Else
                            'FOund one, so go
                            fclsMain.cbConnectionType.Text = "USB"
                        End If
                    Catch
                        'FT_GetNumberOfDevices failed to find the USB DLL
                        fclsMain.cbConnectionType.Text = "USB"
                    End Try

                    ' A Nothing file name compares equal to "" here, so loading the built-in
                    ' template never shows this message.
                    If SiteFilename <> "" Then
                        fclsMain.GetRidOfSplashScreen()
                        MessageBox.Show("Based on detected settings, the Site File Named: " & SiteFilename & vbCrLf _
                                     & "has been migrated from ""Direct"" to the new connection type: """ & fclsMain.cbConnectionType.Text & """." & vbCrLf _
                                     & "Please ensure that this is correct before connecting.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        fclsMain.PutBackSplashScreen()
                    End If
                Else
                    fclsMain.MigratedFromDirectToSerial = False
                    fclsMain.cbConnectionType.Text = SiteSettings(14, 1)
                End If

                'YES.  I took out the USB stuff from the selected index changed.  I put it here.  Keep in mind, this ONLY GETS CALLED IF YOU OPEN A SITE SPECIFICALLY
                '-AND- it is of type USB.  This was doing some funky stuff with detecting devices when they really weren't alive.  It doesn't allow you to connect to them
                'and its far less error prone.  Its also faster, and intuitive.  You have to press refresh if you wanted something to NOT crash BELRAREX.
                If fclsMain.cbConnectionType.Text = "USB" Then
                    'Need to force the BELRAREX is checking if the COM port is available to now think in USB
                    fclsMain.ForceUSBCheck = True
                    fclsMain.BuildNativeUSBList(fclsMain.cbUsbDevices)

                    'If we are loading a site from an external source/file. There is no sense to do anything with any of this garbage code UNLESS WE HAVE STUFF IN THE COMBOBOX
                    If Not UsbPortDetails Is Nothing Then
                        ' Column 4 of UsbPortDetails holds the serial number and column 5 the name
                        ' shown in cbUsbDevices. The search runs only when the upper bound is
                        ' above 0 and a serial number has been entered.
                        If UsbPortDetails.GetUpperBound(0) > 0 And fclsMain.tbSerialNumber.Text <> "" Then 'Means there are ports in list, the serial number must be entered to make sense to search for the port by serial number

                            'Now Search through the strings to find the serial number, the first number in each string is the index
                            For i = 0 To UsbPortDetails.GetUpperBound(0)
                                If UsbPortDetails(i, 4) = Trim(fclsMain.tbSerialNumber.Text) Then
                                    'We found our serial number, set it in com port, set it in cbusbdevices
                                    fclsMain.cbConnectionType.Text = "USB"
                                    fclsMain.cbUsbDevices.SelectedItem = UsbPortDetails(i, 5)
                                    Exit For
                                ElseIf UsbPortDetails(i, 5) = "ZigBee Wireless Connection" Then
                                    FoundZigBeeOnUsb = True
                                End If

                                ' The ZigBee entry is picked only on the last row, and only if no
                                ' serial match ended the loop first.
                                If i = UsbPortDetails.GetUpperBound(0) And FoundZigBeeOnUsb Then
                                    fclsMain.cbUsbDevices.SelectedItem = "ZigBee Wireless Connection"
                                    'Dont check for Serial Match in case of zigbee connection
                                    'This leaves cbconnectiontext and cbusbdevices as is, so zb will connect logically
                                End If
                            Next
                        End If
                    End If
                End If

                .tbModemNumber.Text = SiteSettings(17, 1)
                .tbModemInit.Text = SiteSettings(18, 1)
                DirectCommPort = SiteSettings(15, 1)
                DirectCommPort_MightHaveGoneMissing = DirectCommPort    'DirectCommPort may not actually be missing.  This needs to be set here in case it is, so
                'so it can be solved (com port resolved) when the user hits the refresh button (See: mGeneral - Sub MainTimerTick)
                DirectCommRate = SiteSettings(16, 1)
                ModemCommPort = SiteSettings(19, 1)
                ModemCommRate = SiteSettings(20, 1)
                .tbIPAddress.Text = SiteSettings(21, 1)
                .tbIPPort.Text = SiteSettings(22, 1)

                'This sub just makes sure the correct comport settings are loaded in the proper variables and makes sure that the COMM check will be easy for "Parse..." NOTE: The COMM Check is in MAIN, not CONFIG
                subSelectCorrectCommPortSettingsForConnectionType(fclsMain.cbConnectionType.Text)

                .tbBatteryInfo.Text = SiteSettings(23, 1)
                .picbBatteryPreview.ImageLocation = SiteSettings(24, 1)

                .tbShunt1Info.Text = SiteSettings(25, 1)
                .picbShunt1Preview.ImageLocation = SiteSettings(26, 1)
                .tbShunt2Info.Text = SiteSettings(27, 1)
                .picbShunt2Preview.ImageLocation = SiteSettings(28, 1)
                .tbACInputInfo.Text = SiteSettings(29, 1)
                .picbACInputPreview.ImageLocation = SiteSettings(30, 1)

                .tbUserAccessPassword.Text = SiteSettings(31, 1)
                .cbExpansionCardType.Text = SiteSettings(32, 1)
                ' An empty or non-numeric hardware revision throws here, and the whole load is
                ' reported as corrupt.
                InverterHardwareRevisionFromSiteFile = CUShort(SiteSettings(33, 1))
                InverterHardwareRevision = InverterHardwareRevisionFromSiteFile     'This must be done in the case that the inverter was not connected, so that silverkeys still show up

                'AutoConnect is new with site file revision 7
                Try
                    ' LoadedSiteVersion stays 0 for the built-in template, so the checkbox keeps
                    ' its current state then. Files below revision 7 likewise leave it untouched.
                    If LoadedSiteVersion >= 7 Then fclsMain.chkAutoConnect.Checked = (SiteSettings(34, 1) = "Yes")
                Catch ex As Exception
                    fclsMain.chkAutoConnect.Checked = False
                End Try


                .tbSelectLiveUsername.Text = SiteSettings(35, 1)
                Dim TEncrypter As New mEncryption.TextEncrypter(SelectLivePasswordKey)
                .tbSelectLivePassword.Text = TEncrypter.DecryptData(SiteSettings(36, 1))

                If .cbConnectionType.Text = "Select.live" Or fclsMain.cbConnectionType.Text = "Select.live 2" Or fclsMain.cbConnectionType.Text = "Ubi Lite UAT" Then
                    'Dont let the user saves these settings,
                    .lblDetectedDevicesSelectLive.Visible = False
                    .btnSortSelectLiveSerial.Visible = False
                    .btnSortSelectLiveSiteName.Visible = False
                    .lbSelectLiveSerials.Items.Clear()
                    .lbSelectLiveSerials.Visible = False
                End If

            Catch
                fclsMain.GetRidOfSplashScreen()
                MessageBox.Show("The Site File named  " & SiteFilename & vbCrLf _
                                & "appears to be corrupt and cannot be opened.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                .PutBackSplashScreen()
                Return False
            End Try

            ExpansionCardType = .cbExpansionCardType.Text

            .tbSiteName.Focus()
        End With

#End Region

        If SiteFilename Is Nothing Then
            'The user has called the "DefaultSite()" Routine, therefore things need to be set differently
            DataGoodFromSiteFile = True
            SiteSettingHasChanged = False
        Else
            If CheckFileAddresses(SiteFilename) Then DataGoodFromSiteFile = True
        End If

#Region "Set Save Button State, Check Firmware Version, and Refresh If Changed"
        ' This is True after a conversion or after CheckFileAddresses rewrote a path, so the user
        ' is prompted to save the updated file. For the built-in template, LoadDefaultSite clears
        ' it again afterwards.
        If DataGoodFromSiteFile Then
            SiteSettingHasChanged = True
        Else
            SiteSettingHasChanged = False
        End If
#End Region

        'Try to figure out what front panel we should be using
        SelectFrontPanelType(InverterHardwareRevision)

        'Setup the Mode Combobox
        subAdjustElleniaModeComboBox()
        Return True
    End Function

    Public Function CheckFileAddresses(ByVal SiteFolder As String) As Boolean

        Dim OldImageLocation As String
        Dim FileName As String
        Dim FilesNeedSaving As Boolean

        Dim RootFolder As String = fnRemoveLastNameFromPath(SiteFolder)

        FilesNeedSaving = False

        'Battery image
        If fclsMain.picbBatteryPreview.ImageLocation <> "" Then
            OldImageLocation = fclsMain.picbBatteryPreview.ImageLocation
            FileName = fnLastNameOfPath(fclsMain.picbBatteryPreview.ImageLocation)
            fclsMain.picbBatteryPreview.ImageLocation = RootFolder & "\" & SiteImageFolderName & "\" & FileName
            If OldImageLocation <> fclsMain.picbBatteryPreview.ImageLocation Then
                FilesNeedSaving = True
            End If
        End If

        'Shunt 1 image
        If fclsMain.picbShunt1Preview.ImageLocation <> "" Then
            OldImageLocation = fclsMain.picbShunt1Preview.ImageLocation
            FileName = fnLastNameOfPath(fclsMain.picbShunt1Preview.ImageLocation)
            fclsMain.picbShunt1Preview.ImageLocation = RootFolder & "\" & SiteImageFolderName & "\" & FileName
            If OldImageLocation <> fclsMain.picbShunt1Preview.ImageLocation Then
                FilesNeedSaving = True
            End If
        End If
        'Shunt 2 image
        If fclsMain.picbShunt2Preview.ImageLocation <> "" Then
            OldImageLocation = fclsMain.picbShunt2Preview.ImageLocation
            FileName = fnLastNameOfPath(fclsMain.picbShunt2Preview.ImageLocation)
            fclsMain.picbShunt2Preview.ImageLocation = RootFolder & "\" & SiteImageFolderName & "\" & FileName
            If OldImageLocation <> fclsMain.picbShunt2Preview.ImageLocation Then
                FilesNeedSaving = True
            End If
        End If
        'AC input image
        If fclsMain.picbACInputPreview.ImageLocation <> "" Then
            OldImageLocation = fclsMain.picbACInputPreview.ImageLocation
            FileName = fnLastNameOfPath(fclsMain.picbACInputPreview.ImageLocation)
            fclsMain.picbACInputPreview.ImageLocation = RootFolder & "\" & SiteImageFolderName & "\" & FileName
            If OldImageLocation <> fclsMain.picbACInputPreview.ImageLocation Then
                FilesNeedSaving = True
            End If
        End If
        'Site image
        If fclsMain.picbSiteImagePreview.ImageLocation <> "" Then
            OldImageLocation = fclsMain.picbSiteImagePreview.ImageLocation
            FileName = fnLastNameOfPath(fclsMain.picbSiteImagePreview.ImageLocation)
            fclsMain.picbSiteImagePreview.ImageLocation = RootFolder & "\" & SiteImageFolderName & "\" & FileName
            If OldImageLocation <> fclsMain.picbSiteImagePreview.ImageLocation Then
                FilesNeedSaving = True
            End If
        End If

        'Associated configuration file (SPLC)
        If fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text <> "" Then
            OldImageLocation = fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text
            FileName = fnLastNameOfPath(fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text)
            fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = RootFolder & "\" & FileName
            If OldImageLocation <> fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text Then
                FilesNeedSaving = True
            End If
        End If

        Return FilesNeedSaving

    End Function

    'Added on 5 Jan 2010
    Public Sub subSelectCorrectCommPortSettingsForConnectionType(ByVal ConnectionType As String)
        Dim i As Integer
        Dim SearchForSiteCommPort As Boolean
        Dim j As Integer

        ' Serial and Wireless both use DirectCommPort and DirectCommRate, while Modem uses its own
        ' pair. A stored port is kept only if Windows lists it now; otherwise the first listed
        ' port is used, or "" when none exist. Types not listed here, such as "Direct", leave
        ' UseSerial and UseFTDI_USB as they were.
        Select Case ConnectionType
            Case "Serial"
                Try 'to find the right comm port in the list box
                    If My.Computer.Ports.SerialPortNames.Count > 0 Then
                        'See if site value is available 1st
                        SearchForSiteCommPort = False
                        For i = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                            If DirectCommPort = My.Computer.Ports.SerialPortNames(i) Then
                                'Match, set flag
                                SearchForSiteCommPort = True                                        'Found device
                            End If
                        Next i

                        If SearchForSiteCommPort Then
                            fclsMain.cbComPort.Text = DirectCommPort
                        Else
                            fclsMain.cbComPort.Text = My.Computer.Ports.SerialPortNames(0)
                        End If
                    Else
                        fclsMain.cbComPort.Text = ""
                    End If

                    fclsMain.cbComRate.Text = DirectCommRate
                    UseSerial = True
                    UseFTDI_USB = False

                Catch
                    If RAndDModeEnabled Then
                        MsgBox("Exception Caught, Error finding commport")
                    End If
                End Try

            Case "USB"
                ' ZigBee on USB is driven through a serial port at a fixed 57600.
                If fclsMain.cbUsbDevices.Text = "ZigBee Wireless Connection" Then
                    UseSerial = True
                    UseFTDI_USB = False
                    fclsMain.cbComRate.Text = "57600"
                ElseIf fclsMain.GetUsbDeviceIndex(fclsMain.cbUsbDevices) < 0 Then
                    UseSerial = True
                    UseFTDI_USB = False
                Else
                    UseSerial = False
                    UseFTDI_USB = True
                    fclsMain.cbComRate.Text = DirectCommRate            'Changed to fix defect 119
                End If

            Case "Wireless"
                Try 'to find the right comm port in the list box
                    If My.Computer.Ports.SerialPortNames.Count > 0 Then
                        'See if site value is available 1st
                        SearchForSiteCommPort = False
                        For j = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                            If DirectCommPort = My.Computer.Ports.SerialPortNames(j) Then
                                'Match, set flag
                                SearchForSiteCommPort = True                                        'Found device
                            End If
                        Next j

                        If SearchForSiteCommPort Then
                            fclsMain.cbComPort.Text = DirectCommPort
                        Else
                            fclsMain.cbComPort.Text = My.Computer.Ports.SerialPortNames(0)
                        End If
                    Else
                        fclsMain.cbComPort.Text = ""
                    End If

                    fclsMain.cbComRate.Text = DirectCommRate
                    UseSerial = True
                    UseFTDI_USB = False

                Catch
                    If RAndDModeEnabled Then
                        MsgBox("Exception Caught, Error finding commport")
                    End If
                End Try

            Case "Modem"
                Try 'to find the right comm port in the list box
                    If My.Computer.Ports.SerialPortNames.Count > 0 Then
                        'See if site value is available 1st
                        SearchForSiteCommPort = False
                        For j = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                            If ModemCommPort = My.Computer.Ports.SerialPortNames(j) Then
                                'Match, set flag
                                SearchForSiteCommPort = True                                        'Found device
                            End If
                        Next j

                        If SearchForSiteCommPort Then
                            fclsMain.cbComPort.Text = ModemCommPort
                        Else
                            fclsMain.cbComPort.Text = My.Computer.Ports.SerialPortNames(0)
                        End If
                    Else
                        fclsMain.cbComPort.Text = ""
                    End If

                    fclsMain.cbComRate.Text = ModemCommRate
                    UseSerial = True
                    UseFTDI_USB = False

                Catch
                    If RAndDModeEnabled Then
                        MsgBox("Exception Caught, Error finding commport")
                    End If
                End Try
            ' Network and cloud connections use neither the serial port nor the FTDI USB path.
            Case "Network", "Select.live", "Welrivik E-Maxx", "Select.live 2", "Ubi Lite UAT"
                UseSerial = False
                UseFTDI_USB = False
        End Select

    End Sub

    'Added on 5 Jan 2010
    Public Sub subUpdateSiteWithCommRateSettingsForConnectionType(ByVal ConnectionType As String, ByVal CommRate As String)
        'select case for conection type
        Select Case ConnectionType
            ' Direct, Serial, USB and Wireless share one rate, so changing it under one type
            ' changes it for all four. Network and unlisted types store nothing.
            Case "Direct"
                DirectCommRate = CommRate
            Case "Serial"
                DirectCommRate = CommRate
            Case "USB"
                DirectCommRate = CommRate
            Case "Wireless"
                DirectCommRate = CommRate
            Case "Modem"
                ModemCommRate = CommRate
            Case "Network"
        End Select
    End Sub

    'Added on 5 Jan 2010
    Public Sub subUpdateSiteWithCommPortSettingsForConnectionType(ByVal ConnectionType As String, ByVal CommPort As String)
        'select case for conection type
        Select Case ConnectionType
            ' Direct, Serial, USB and Wireless share one port. Network and unlisted types store
            ' nothing.
            Case "Direct"
                DirectCommPort = CommPort
            Case "Serial"
                DirectCommPort = CommPort
            Case "USB"
                DirectCommPort = CommPort
            Case "Wireless"
                DirectCommPort = CommPort
            Case "Modem"
                ModemCommPort = CommPort
            Case "Network"
        End Select
    End Sub

    'Added on 20 Apr 2009
    Public Function subMergeDefaultSiteSettingsFromFileToArray(ByVal DefaultSiteSettingsArray As String(,), ByVal OldSiteSettingsArray As String(,)) As String(,)

        ' The clone is taken so the template passed in is never written to.
        Dim NewSiteSettingsArray As String(,) = CType(DefaultSiteSettingsArray.Clone, String(,))
        Dim SiteSettingsCounter As Integer = 0
        Dim NumberOfDefaultsettings As Integer
        Dim NumberOldSiteSettings As Integer

        ' Both arrays are two columns wide (name and value), so Length / 2 - 1 is the last row
        ' index. A 37-row array has Length 74 and last index 36. Old rows beyond the template's
        ' range are dropped.
        NumberOfDefaultsettings = CInt((NewSiteSettingsArray.Length / 2) - 1)
        NumberOldSiteSettings = CInt((OldSiteSettingsArray.Length / 2) - 1)
        If NumberOldSiteSettings > NumberOfDefaultsettings Then NumberOldSiteSettings = NumberOfDefaultsettings

        'move settings over from the old array to the new array
        Do While SiteSettingsCounter <= NumberOldSiteSettings And SiteSettingsCounter <= NumberOfDefaultsettings
            ' Row 1 keeps the template's revision, so the merged array reads as current.
            If SiteSettingsCounter <> 1 Then 'the file data revision number is not transferred
                ' An empty old value keeps the template default rather than blanking it.
                If OldSiteSettingsArray(SiteSettingsCounter, 1) <> "" Then 'has this setting been saved in the file site? 
                    NewSiteSettingsArray(SiteSettingsCounter, 1) = OldSiteSettingsArray(SiteSettingsCounter, 1)
                End If
            End If
            SiteSettingsCounter += 1
        Loop
        Return NewSiteSettingsArray

    End Function

    ''' <summary>
    ''' True means the caller may go on and replace the current site; False means stop. Closing the
    ''' box returns Cancel, so it counts as stop.
    ''' </summary>
    Public Function fnWouldYouLikeToSaveSiteChanges() As Boolean
        'No non-dialog failures are possible. Pressing X on MsgBox will default it to cancel, so 

        If SiteSettingHasChanged = True Then
            Select Case MessageBox.Show("Do you want to save the changes to the current site?", "BELRAREX", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                ' MsgBoxResult and DialogResult share numeric values for Yes, No and Cancel, so
                ' these cases match what MessageBox.Show returns.
                Case MsgBoxResult.Yes
                    ' A failed or cancelled save also stops the caller.
                    If fnSaveSiteOrSaveSiteAs(False) Then
                        Return True               'Reset Site Settings (to default) after save is made.
                    Else
                        Return False
                    End If
                Case MsgBoxResult.No
                    Return True                   'Reset Site Settings (to default) without making a save.
                Case MsgBoxResult.Cancel
                    Return False                             'Exit and do not persue anything regarding resetting or site load etc.
                Case MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore  'None of these cases should ever occur
                    'No action here
            End Select
            Return False                    'This line should never be reached
        Else
            Return True                     'No changes have been made. Therefore there is nothing to worry about.
        End If
    End Function

    ''' <summary>
    ''' With ForceSaveAsFunctionality False and a current file, the site is saved in place;
    ''' otherwise the user is asked for a folder and name. Returns False on a missing site name, a
    ''' cancelled dialog or an exception.
    ''' </summary>
    Public Function fnSaveSiteOrSaveSiteAs(ByVal ForceSaveAsFunctionality As Boolean) As Boolean

        Dim NewSessionName As String = ""
        Dim Result As DialogResult
        Dim SaveSiteAsWindow As diaSaveSiteAs = Nothing
        Dim NewSiteFolder As String

        Try
            fclsMain.tbSiteName.Text = fclsMain.tbSiteName.Text.Trim               'No leading or trailing spaces are aloud into the site name

            fclsMain.tbSerialNumber.Text = fclsMain.tbSerialNumber.Text.Trim

            ' An invalid serial number only produces a warning; the save still goes ahead.
            If fclsMain.tbSerialNumber.Text <> "" AndAlso IsNumeric(fclsMain.tbSerialNumber.Text) = False Then
                MessageBox.Show("The serial number """ & fclsMain.tbSerialNumber.Text & """ in the site file is invalid." & vbCrLf & "It must contain only numbers.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            'NOTE: IT IS VERY IMPORTANT THAT THE ORDER FOLLOWING ORDER OF EVENT IS RETAINED IN THIS CODE:
            '               1) get istall date from form.  This is no longer implemented as of MAY 22, 2009. 
            '                   Only some Very small old files have a string of 00/00/0000 for no reason other than bad luck, they will be fixed when installed
            '               2) make sure connection type is saved as the newer version (applabale to site files with version 2 or lower)
            '                       -this is done in load now, no further comp is needed for this
            '               3) get filename in right format to save
            '               4) pre save files as needed
            '               5) save file

            If CurrentSiteFileNameAndLoc <> "" And fclsMain.tbSiteName.Text = "" Then
                ' The site name is required only when re-saving an existing file. For a new site,
                ' an empty name is filled from the dialog further down.
                MessageBox.Show("No Site Name has been entered in the Site Details. This is required to save Site Information." & vbCrLf & "Please enter the Site Name.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

#Region "Check if the Site has already been saved, if has and we aren't forcing save as fucntionality on, then save it"
            If CurrentSiteFileNameAndLoc <> "" And ForceSaveAsFunctionality = False Then        'Site HAS already been saved, normal save as it has already been saved
                NewSessionName = CurrentSiteFileNameAndLoc
                SaveSiteToFile(NewSessionName)
                If SiteSaveFailed Then Return False
#End Region

#Region "The site has been saved or we are pushing save as, either way run save as, save with new name, put in the auto load registry"
            Else
                SaveSiteAsWindow = New diaSaveSiteAs

                'Set the previous save folder to the last place saved in the registry
                If CurrentSiteFolderRootDirectory = "" Then
                    ' The starting folder is tried in this order: the current root, then the
                    ' CurrentRoot registry value, then SiteRoot.
                    CurrentSiteFolderRootDirectory = GetRegistryValueString("CurrentRoot", "", "")
                End If

                'If no previous save in the registry, use the default settings save folder
                If CurrentSiteFolderRootDirectory = "" Then
                    CurrentSiteFolderRootDirectory = GetRegistryValueString("SiteRoot", "", "")
                End If

                SaveSiteAsWindow.FolderBrowserDialog.SelectedPath = CurrentSiteFolderRootDirectory
                SaveSiteAsWindow.tbFolderLocation.Text = CurrentSiteFolderRootDirectory
                SaveSiteAsWindow.tbSiteName.Text = fclsMain.tbSiteName.Text

                Result = SaveSiteAsWindow.ShowDialog() 'user gives file name and location

                If Result <> Windows.Forms.DialogResult.Cancel Then
                    NewSiteFolder = SaveSiteAsWindow.tbFolderLocation.Text & "\" & SaveSiteAsWindow.tbSiteName.Text
                    ' Folder "C:\Sites" and name "Farm" give C:\Sites\Farm\Farm.SPLS inside a
                    ' folder of the same name. The extension is written literally, not taken from
                    ' SiteFileExtension.
                    NewSessionName = SaveSiteAsWindow.tbFolderLocation.Text & "\" & SaveSiteAsWindow.tbSiteName.Text & "\" & SaveSiteAsWindow.tbSiteName.Text & ".SPLS"
                    SetRegistryValue("SiteRoot", SaveSiteAsWindow.tbFolderLocation.Text, "")

                    'Copy files from CurrentSiteFileNameAndLoc if we are forcing save as
                    If CurrentSiteFileNameAndLoc <> "" Then
                        ' Copying the old site folder first brings its images and associated
                        ' config along to the new location.
                        subCopyBELRAREXFiles(fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc), NewSiteFolder)
                    Else
                        'No files to copy, just create the directory if the user clicks save button before anything is entered
                        Directory.CreateDirectory(SaveSiteAsWindow.tbFolderLocation.Text & "\" & SaveSiteAsWindow.tbSiteName.Text)     'Create the directory for the user.
                    End If

                    If fclsMain.tbSiteName.Text = "" Then
                        fclsMain.tbSiteName.Text = SaveSiteAsWindow.tbSiteName.Text
                    End If

                    SaveSiteAsWindow.Dispose()
                    ' SaveSiteToFile catches its own exceptions and flags a failed save, so True
                    ' here means the save completed.
                    SaveSiteToFile(NewSessionName)
                    If SiteSaveFailed Then Return False
                Else
                    SaveSiteAsWindow.Dispose()
                    Return False
                End If
#End Region
            End If

            Return True

        Catch EX As Exception
            If RAndDModeEnabled Or DebugForEmbeddedPC Then
                MsgBox("failed - fnSaveSiteOrSaveSiteAs")
            End If
            If SaveSiteAsWindow IsNot Nothing Then SaveSiteAsWindow.Dispose()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rows 0 to 36 are written in the order LoadSiteFromFileOrArray reads them. Column 0 takes the
    ''' row names from DefaultSiteFileTemplate and column 1 holds the values.
    ''' </summary>
    Public Sub SaveSiteToFile(ByVal FilenameAndLocToSaveTo As String)
        Dim SiteSettings(,) As String                                        'Easiest way to save CSV files as a text file in vb.net
        Dim EncryptPasswordSelectLiveFile As mEncryption.TextEncrypter

        SiteSaveFailed = False
        Try 'To save the site to a file

#Region "Manage Image Files & Write Image Pris to Site Settings Array"

            ' Images are copied into the site's images folder before the array is filled, so rows
            ' 8, 24, 26, 28 and 30 store the new locations.
            subManageSiteImageSave(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo), fclsMain.picbSiteImagePreview, DefaultSiteImageFileName)
            subManageSiteImageSave(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo), fclsMain.picbBatteryPreview, DefaultComponentImageFileName)
            subManageSiteImageSave(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo), fclsMain.picbACInputPreview, DefaultComponentImageFileName)
            subManageSiteImageSave(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo), fclsMain.picbShunt1Preview, DefaultComponentImageFileName)
            subManageSiteImageSave(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo), fclsMain.picbShunt2Preview, DefaultComponentImageFileName)

#End Region

            ReDim SiteSettings(DefaultSettingsTemplate.DefaultSiteFileTemplate.GetUpperBound(0), DefaultSettingsTemplate.DefaultSiteFileTemplate.GetUpperBound(1))         'Easiest way to save CSV files as a text file in vb.net

            SiteSettings(0, 0) = DefaultSiteFileTemplate(0, 0)                                      'SPLS File version number
            SiteSettings(0, 1) = "BELRAREX Ver. " & FullSoftwareVersion

            SiteSettings(1, 0) = DefaultSiteFileTemplate(1, 0)                                      'File Data Revision number
            ' This must stay equal to the revision LoadSiteFromFileOrArray accepts without
            ' conversion.
            SiteSettings(1, 1) = CStr(9UI)

            SiteSettings(2, 0) = DefaultSiteFileTemplate(2, 0)                                      'Site Name
            SiteSettings(2, 1) = fclsMain.tbSiteName.Text

            SiteSettings(3, 0) = DefaultSiteFileTemplate(3, 0)                                      'Site Contact
            SiteSettings(3, 1) = fclsMain.tbSiteContact.Text

            SiteSettings(4, 0) = DefaultSiteFileTemplate(4, 0)                                      'Site Phone
            SiteSettings(4, 1) = fclsMain.tbSitePhone.Text

            SiteSettings(5, 0) = DefaultSiteFileTemplate(5, 0)                                      'Address
            SiteSettings(5, 1) = fclsMain.tbAddress.Text

            SiteSettings(6, 0) = DefaultSiteFileTemplate(6, 0)                                      'System Integrator
            SiteSettings(6, 1) = fclsMain.tbSystemIntegrator.Text

            SiteSettings(7, 0) = DefaultSiteFileTemplate(7, 0)                                      'Accreditation Number
            SiteSettings(7, 1) = fclsMain.tbDalsalioAcreditationNo.Text

            SiteSettings(8, 0) = DefaultSiteFileTemplate(8, 0)                                      'Site Image Filename
            SiteSettings(8, 1) = fclsMain.picbSiteImagePreview.ImageLocation

            SiteSettings(9, 0) = DefaultSiteFileTemplate(9, 0)                                      'Inverter Model
            SiteSettings(9, 1) = fclsMain.cbInverterModel.Text


            SiteSettings(10, 0) = DefaultSiteFileTemplate(10, 0)                                    'Serial Number
            SiteSettings(10, 1) = fclsMain.tbSerialNumber.Text

            'This is saved here in case of user override, this code is needed regardless
            SiteSettings(11, 0) = DefaultSiteFileTemplate(11, 0)                                    'Installation Date
            ' The date is written as dd/MM/yyyy with zero padding, so 7 March 2012 becomes
            ' "07/03/2012". The load parses it by character position, so this format cannot change
            ' on its own.
            SiteSettings(11, 1) = fclsMain.dtpInstallationDate.Value.Day.ToString.PadLeft(2, "0") & "/" & fclsMain.dtpInstallationDate.Value.Month.ToString.PadLeft(2, "0") & "/" & fclsMain.dtpInstallationDate.Value.Year.ToString

            SiteSettings(12, 0) = DefaultSiteFileTemplate(12, 0)                                    'Configuration Revision
            SiteSettings(12, 1) = fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text            'Passing configuration file into site file

            SiteSettings(13, 0) = DefaultSiteFileTemplate(13, 0)
            SiteSettings(13, 1) = "Yes"

            SiteSettings(14, 0) = DefaultSiteFileTemplate(14, 0)                                    'Connection Type
            SiteSettings(14, 1) = fclsMain.cbConnectionType.Text

            SiteSettings(15, 0) = DefaultSiteFileTemplate(15, 0)
            SiteSettings(15, 1) = DirectCommPort
            ' Reset so that the missing-port tracking starts from the port just saved.
            DirectCommPort_MightHaveGoneMissing = DirectCommPort

            SiteSettings(16, 0) = DefaultSiteFileTemplate(16, 0)
            SiteSettings(16, 1) = DirectCommRate

            SiteSettings(17, 0) = DefaultSiteFileTemplate(17, 0)                                    'Modem Number
            SiteSettings(17, 1) = fclsMain.tbModemNumber.Text

            SiteSettings(18, 0) = DefaultSiteFileTemplate(18, 0)                                    'Modem Initilisation String
            SiteSettings(18, 1) = fclsMain.tbModemInit.Text

            SiteSettings(19, 0) = DefaultSiteFileTemplate(19, 0)
            SiteSettings(19, 1) = ModemCommPort

            SiteSettings(20, 0) = DefaultSiteFileTemplate(20, 0)
            SiteSettings(20, 1) = ModemCommRate

            SiteSettings(21, 0) = DefaultSiteFileTemplate(21, 0)                                    'IP Address
            SiteSettings(21, 1) = fclsMain.tbIPAddress.Text

            SiteSettings(22, 0) = DefaultSiteFileTemplate(22, 0)                                    'IP Port
            SiteSettings(22, 1) = fclsMain.tbIPPort.Text

            SiteSettings(23, 0) = DefaultSiteFileTemplate(23, 0)                                    'Battery Info
            SiteSettings(23, 1) = fclsMain.tbBatteryInfo.Text

            SiteSettings(24, 0) = DefaultSiteFileTemplate(24, 0)                                    'Battery Image Filename
            SiteSettings(24, 1) = fclsMain.picbBatteryPreview.ImageLocation

            SiteSettings(25, 0) = DefaultSiteFileTemplate(25, 0)                                    'Shunt 1 Info
            SiteSettings(25, 1) = fclsMain.tbShunt1Info.Text

            SiteSettings(26, 0) = DefaultSiteFileTemplate(26, 0)                                    'Shunt 1 Image Filename
            SiteSettings(26, 1) = fclsMain.picbShunt1Preview.ImageLocation

            SiteSettings(27, 0) = DefaultSiteFileTemplate(27, 0)                                    'Shunt 2 Info
            SiteSettings(27, 1) = fclsMain.tbShunt2Info.Text

            SiteSettings(28, 0) = DefaultSiteFileTemplate(28, 0)                                    'Shunt 2 Image Filename
            SiteSettings(28, 1) = fclsMain.picbShunt2Preview.ImageLocation

            SiteSettings(29, 0) = DefaultSiteFileTemplate(29, 0)                                    'AC Input Info
            SiteSettings(29, 1) = fclsMain.tbACInputInfo.Text

            SiteSettings(30, 0) = DefaultSiteFileTemplate(30, 0)                                    'AC Input Image Filename
            SiteSettings(30, 1) = fclsMain.picbACInputPreview.ImageLocation

            SiteSettings(31, 0) = DefaultSiteFileTemplate(31, 0)                                    'User Access Password
            SiteSettings(31, 1) = fclsMain.tbUserAccessPassword.Text

            SiteSettings(32, 0) = DefaultSiteFileTemplate(32, 0)                                    'Expansion Card Type
            SiteSettings(32, 1) = ExpansionCardType

            'Save the current inverter hardware revision value to the site file
            SiteSettings(33, 0) = DefaultSiteFileTemplate(33, 0)
            SiteSettings(33, 1) = CStr(InverterHardwareRevision)

            SiteSettings(34, 0) = DefaultSiteFileTemplate(34, 0)                                    'Auto Connect
            Select Case fclsMain.chkAutoConnect.Checked
                Case False
                    SiteSettings(34, 1) = "No"
                Case True
                    SiteSettings(34, 1) = "Yes"
            End Select

            SiteSettings(35, 0) = DefaultSiteFileTemplate(35, 0)                                    'SelectLive Username
            SiteSettings(35, 1) = fclsMain.tbSelectLiveUsername.Text

            SiteSettings(36, 0) = DefaultSiteFileTemplate(36, 0)                                    'SelectLive Password
            EncryptPasswordSelectLiveFile = New mEncryption.TextEncrypter(SelectLivePasswordKey)
            SiteSettings(36, 1) = EncryptPasswordSelectLiveFile.EncryptData(fclsMain.tbSelectLivePassword.Text, True)

#Region "Save Site Settings Array to File and then Import File Data to Registry "

            ' If this write fails, CurrentSiteFileNameAndLoc and SiteSettingHasChanged keep their
            ' old values.
            If Not subCreateAndWriteToCSVFile(FilenameAndLocToSaveTo, SiteSettings) Then
                MessageBox.Show("The site could not be saved to " & FilenameAndLocToSaveTo, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                SiteSaveFailed = True
                Exit Sub
            End If

            fclsMain.Text = fclsMain.tbSiteName.Text & " - " & SoftwareTitle
            fclsCommunicationsSystemPerformance.Text = "Communications System Performance - " & fclsMain.tbSiteName.Text

            CurrentSiteFileNameAndLoc = FilenameAndLocToSaveTo
            CurrentSiteFolderRootDirectory = fnRemoveLastNameFromPath(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo))  'Used as default save as folder automaticaly throughout everywhere. (Root Users>User>SupDeskSiteSettings Folder)

            SiteSettingHasChanged = False
            EasyStartGlobals.SaveSummaryAndNextActionsToSiteFolder(fnRemoveLastNameFromPath(FilenameAndLocToSaveTo))

            ' The associate buttons are enabled only when disconnected.
            If ConnectionStatus = enConnectionStatus.Disconnected Then
                'Allow this to get set here in case it was disabled
                'Cant create new config when online
                fclsMain.btnAssociateExistingConfig.Enabled = True
                fclsMain.btnAssociateNewConfig.Enabled = True
            End If

            ' When no config is associated yet, AssociateAndSaveThisConfig may set one, and the
            ' file is then written a second time with row 12 updated.
            If fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = "" Then
                'There is no file associated, so associate one, it might be that one was created for this site, (newsite)
                'only big gotcha, if no file openned, c cannot determine if the correct file is associated
                'sub will give the correct warning, call it
                fclsMain.AssociateAndSaveThisConfig()
                SiteSettings(12, 1) = fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text

                'save file again:
                subCreateAndWriteToCSVFile(FilenameAndLocToSaveTo, SiteSettings)
            End If

            fclsMain.mruManager.AddRecentFile(FilenameAndLocToSaveTo, fclsMain.tbSiteName.Text)

#End Region

        Catch EX As Exception
            If RAndDModeEnabled Or DebugForEmbeddedPC Then
                MsgBox("failed - subLoadSiteToFile")
            End If
            SiteSaveFailed = True

        End Try

    End Sub

    'Added on 26 Sep 2008 from code in subLoadSiteFromFile
    Friend Sub PopulateListBoxesWithSerialsString(ByVal ListOfSerials As String, ByVal PhaseMaster As ListBox, ByVal PhaseSlaves As ListBox)

        ' The string is split on commas and spaces, dropping empties. The first serial becomes the
        ' phase master and the rest become slaves, so "101, 102,103" gives master 101 and slaves
        ' 102 and 103.
        Dim SerialsString() As String
        Dim SerialsStringIndex As Integer

        PhaseMaster.Items.Clear()
        PhaseSlaves.Items.Clear()

        If ListOfSerials = "" Then Exit Sub

        SerialsString = ListOfSerials.Split(New String() {",", " "}, StringSplitOptions.RemoveEmptyEntries)

        If SerialsString(0) <> "" Then PhaseMaster.Items.Add(SerialsString(0))

        If SerialsString.Length > 1 Then
            For SerialsStringIndex = 1 To SerialsString.Length - 1  'SerialsStringIndex is number of items in
                'serialstringstring - 1 is just a security. I don't want to read from a File I don't want to override
                'I might have edited something in the phase master previously. Reading from the file happens only once per site
                'Everything else the user edits should be done through the phase master interface
                PhaseSlaves.Items.Add(SerialsString(SerialsStringIndex))
            Next
        End If

    End Sub

    'Added on 26 Sep 2008 from code in subLoadSiteFromFile
    Friend Sub PopulateListBoxWithSerialsString(ByVal ListOfSerials As String, ByVal TargetListBox As ListBox)
        ' Same split as above, with every serial going into the one list box.
        Dim SerialsString() As String
        Dim SerialsStringIndex As Integer

        TargetListBox.Items.Clear()

        If ListOfSerials = "" Then Exit Sub

        SerialsString = ListOfSerials.Split(New String() {",", " "}, StringSplitOptions.RemoveEmptyEntries)

        If SerialsString.Length > 0 Then
            For SerialsStringIndex = 0 To SerialsString.Length - 1  'SerialsStringIndex is number of items in
                'serialstringstring - 1 is just a security. I don't want to read from a File I don't want to override
                'I might have edited something in the phase master previously. Reading from the file happens only once per site
                'Everything else the user edits should be done through the phase master interface
                TargetListBox.Items.Add(SerialsString(SerialsStringIndex))
            Next
        End If

    End Sub

    'Added on 26 Sep 2008 from code in subSaveSiteToFile
    Friend Function GetSerialsStringFromListBox(ByVal PhaseMaster As ListBox, ByVal PhaseSlaves As ListBox) As String

        ' Master and slaves are joined with ",", as in "101,102,103". Slaves are dropped when
        ' there is no master. The result parses back through PopulateListBoxesWithSerialsString.
        Dim SerialsString As String = ""
        Dim SerialsStringIndex As Integer

        'build list of serials from listboxes
        If PhaseMaster.Items.Count > 0 Then 'if phasemaster is zero does not make sense to have slaves
            SerialsString = PhaseMaster.Items(0).ToString
            If PhaseSlaves.Items.Count > 0 Then 'do the slaves for the phasemaster
                For SerialsStringIndex = 0 To PhaseSlaves.Items.Count - 1 'write all slaves to the end of the seriastring
                    SerialsString &= "," & PhaseSlaves.Items(SerialsStringIndex)
                Next
            End If
        End If
        Return SerialsString

    End Function

    'Added on 26 Sep 2008 from code in subSaveSiteToFile
    Friend Function GetSerialsStringFromListBox(ByVal Unassigned As ListBox) As String
        ' Serials are joined with ", ", as in "101, 102". PopulateListBoxWithSerialsString splits
        ' on both characters, so the spaces are dropped again on load.
        Dim SerialsString As String = ""
        Dim SerialsStringIndex As Integer

        'build list of serials from the listbox
        If Unassigned.Items.Count > 0 Then
            For SerialsStringIndex = 0 To Unassigned.Items.Count - 1
                If SerialsString <> "" Then SerialsString &= ", "
                SerialsString &= Unassigned.Items(SerialsStringIndex)
            Next
        End If

        Return SerialsString

    End Function

#End Region

    Public Sub subManageSiteImageSave(ByVal SiteFolderName As String, ByVal Image As PictureBox, ByVal DefaultImageName As String)
        Dim ImageFolder As String
        Dim NewImageLocation As String

        ImageFolder = SiteFolderName & "\" & SiteImageFolderName
        NewImageLocation = ImageFolder & "\" & fnLastNameOfPath(Image.ImageLocation)

        Try
            If Directory.Exists(ImageFolder) Then
                ' Images already in the site's images folder are left alone, and files named like
                ' the default image are never copied.
                If fnRemoveLastNameFromPath(Image.ImageLocation) <> ImageFolder Then
                    'Ensure the filesthat are not in the default files aren't being referenced in here, i.e. dont copy startup folder files
                    If fnLastNameOfPath(Image.ImageLocation) <> DefaultImageName Then
                        ' An existing file of the same name is not overwritten; the image is
                        ' simply repointed to it.
                        If Not File.Exists(NewImageLocation) Then
                            File.Copy(Image.ImageLocation, NewImageLocation, True)                     'This copies files into the "images" folder
                        End If

                        Image.ImageLocation = NewImageLocation                                          'Redirects existing image locations to the new "images" location
                    End If

                End If
            Else
                ' The startup default image never causes an images folder to be created.
                If Image.ImageLocation = Application.StartupPath & "\images\" & DefaultImageName Then
                    'If the DEFAULT files are being referenced, dont do anything, do not save them
                Else
                    Directory.CreateDirectory(ImageFolder)                                      'If images folder does not exist, create it, because its different from the default (i.e. a different site image has been selected), then save this in it as a default site image
                    If fnLastNameOfPath(Image.ImageLocation) <> DefaultImageName Then 'If the image is not the default image, and its a CHOSEN site image, save it into the images folder
                        File.Copy(Image.ImageLocation, NewImageLocation, True)                 'This copies files into the "images" folder
                        Image.ImageLocation = NewImageLocation
                    End If

                    ' This runs only when the images folder is created here, so each new images
                    ' folder gets one shortcut.
                    CreateShortCut(ImageFolder, Application.StartupPath & "\images\" & DefaultImageName)       'Create Short Cut To All Default Images (Everytime a new site image folder is created)
                End If
            End If

        Catch ex As Exception
            If RAndDModeEnabled Or DebugForEmbeddedPC Then
                MsgBox("failed - subManageSiteImageSave: ")
                MsgBox(ex.ToString)
            End If

        End Try

    End Sub

    Public Sub SelectSiteImage(ByVal Image As PictureBox, ByVal ImageName As String)
        Dim ImageOpenDialog As OpenFileDialog
        Dim ImageFolder As String
        ImageOpenDialog = New OpenFileDialog
        ' The dialog opens in the site's images folder when it exists, otherwise in My Documents.
        ImageFolder = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc) & "\" & SiteImageFolderName

        If Directory.Exists(ImageFolder) Then
            ImageOpenDialog.InitialDirectory = ImageFolder
        Else
            ImageOpenDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ImageOpenDialog.Title = "Please Select An Image To Display As Your " & ImageName & " Image"
        ImageOpenDialog.Filter = "Image Files (*.gif;*.jpg;*.jpeg;*.bmp;*.wmf;*.png)|*.gif;*.jpg;*.jpeg;*.bmp;*.wmf;*.png"
        ImageOpenDialog.FilterIndex = 1
        ImageOpenDialog.FileName = ""
        ImageOpenDialog.Multiselect = False
        If ImageOpenDialog.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            ' Only the path changes here. The file is copied into the site folder on the next save
            ' by subManageSiteImageSave.
            Image.ImageLocation = ImageOpenDialog.FileName
            SiteSettingHasChanged = True
        End If

    End Sub

End Module
