Imports System.Text
Imports System.Threading

Partial Module mConfig

    ''' <summary>
    ''' Reads every configuration block from the inverter, or from each unit of a multiphase system,
    ''' and loads it into the settings screens. The status is set to Connected_BusyDownloading first
    ''' because the download wait loop only runs while that status holds.
    ''' </summary>
    Public Sub subgetInvertersconfiguration()
        Dim RequestNewGatewayPasscode As Boolean = False
        Dim ResultCode As enGetConfigResult
        Dim frmProgressScreen As splashShowProgress

        'Indicate to user that this window is busy downloading
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        frmProgressScreen = New splashShowProgress
        frmProgressScreen.pbProgressBar.Hide()
        frmProgressScreen.btnCancel.Hide()
        frmProgressScreen.Show(fclsMain)

        If RequestNewGatewayPasscode Then
            If fclsMain.fnAskForAndVerifyPasscode(frmProgressScreen) = False Then
                Exit Sub
            End If
        Else
            frmProgressScreen.tbPassword.Hide()
            frmProgressScreen.btnOk.Hide()
        End If

        ' From here the download blocks, pumping the message loop, until every read request has
        ' left the transmit buffer or the status stops being Connected_BusyDownloading.
        frmProgressScreen.ReportConfigOrServiceSettingProgress("Please wait... downloading SP PRO's Configuration Settings", "", 1)

        'DOWNLOAD INVERTER CONFIGURATION SETTINGS TO SETTINGS VARIABLES
        ResultCode = fnDownloadConfigFromInverter() 'Load settings from the inverter

        Select Case ResultCode
            Case enGetConfigResult.OK

                frmProgressScreen.ReportConfigOrServiceSettingSuccess("Download succeeded", "", 1000)

                'Copy the Temp config bufferss to the settings displayed in each screen
                InteractWithUserRegardingConfigSettingChanges = False

                'CONFIG TAB COMMON CONFIG SETTINGS
                mGLOBALS.FirmwareTempConfigSettings_IsStored = False
                subLoadArrayToSettings_Common(mGLOBALS.TempBufferCommonConfigSettings, True, fclsMain.cbInverterModel.Text, enConfigSource.Inverter)
                subLoadArrayToSettings_AppType(mGLOBALS.TempBufferApplicationConfigSettings, True, fclsMain.cbInverterModel.Text, enConfigSource.Inverter)
                ' Common settings are applied again after the application type settings, which is
                ' the same order used when loading from a file.
                subLoadArrayToSettings_Common(mGLOBALS.TempBufferCommonConfigSettings, True, fclsMain.cbInverterModel.Text, enConfigSource.Inverter)
                subLoadArrayToSettings_BattType(mGLOBALS.TempBufferBatteryConfigSettings, True, fclsMain.cbInverterModel.Text, enConfigSource.Inverter)
                subLoadArrayToSettings_SystemScheduler(mGLOBALS.TempBufferSystemSchedulerSettings, True, fclsMain.cbInverterModel.Text, enConfigSource.Inverter)
                InteractWithUserRegardingConfigSettingChanges = True

                fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)

                ' Values that were just read match the inverter, so no configure warning and no
                ' unsaved-change flag are needed.
                ShowWarningOnConfigOfInverter = False

                'There are no config setting changes  to save 
                ConfigSettingChangeHasNotBeenSavedToInverter = False
                subUpdateDataFieldNames_QuickViewTAb(False)
                frmProgressScreen.Close()

            Case enGetConfigResult.INVERTER_MISSING
                ' A missing unit is not a lost link, so the connection is kept and only the busy
                ' status is cleared. The progress screen stays up showing the failure.
                If ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
                    fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
                End If

                frmProgressScreen.ReportConfigOrServiceSettingFailure("Download of Configuration Settings failed", "One of the Powerchain inverters could not be contacted")

            ' Any other result is treated as a lost connection and the link is dropped.
            Case Else
                frmProgressScreen.ReportConfigOrServiceSettingFailure("Download of Configuration Settings failed", "The Connection has been lost")
                fclsMain.subDisConnect(False, False)
                frmProgressScreen.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Fills the temp buffers with one row per phase (0 to 3). Multiphase is used only when the
    ''' settings version is 38 or higher and a multiphase structure is set. Otherwise the single
    ''' inverter goes into row 0.
    ''' </summary>
    Public Function fnDownloadConfigFromInverter() As enGetConfigResult
        Dim ArrayPosition As UShort

        If (InverterConfigurationSettingsVersionNumber >= 38) And (ActualSP_PROMultiPhaseStructure > 0) Then
            'select the right list box to use becasue we are doing a mulitiphase system
            UpdateWhichPhasesAreInUse(ActualSP_PROMultiPhaseStructure)

            'Register that we are  programming a multiphase system
            PreviousMultiPhaseBelraRexGatewayID = CurrentMultiPhaseBelrarexGatewayID

            Dim ErrorDownloadingFromOneOfTheInverters As Boolean = False 'If there has been and error with any of the 
            ' Position 0 is the L1 master and is always attempted. Positions 1 to 3 are skipped
            ' when that phase is not in use or its list is empty, and the rows of skipped phases
            ' in the temp buffers are left untouched.
            For ArrayPosition = 0 To 3
                If ArrayPosition = 0 Then
                    If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL1.Items(0).ToString) = False Then
                        ErrorDownloadingFromOneOfTheInverters = True
                    End If

                    ' A negative gateway ID after selecting the L1 master is also treated as an
                    ' unreachable unit.
                    If CurrentMultiPhaseBelrarexGatewayID < 0 Then
                        ErrorDownloadingFromOneOfTheInverters = True
                    End If

                ElseIf ArrayPosition = 1 Then
                    If MultiPhase_L2InUse Then
                        If fclsMain.ListBoxMasterL2.Items.Count = 0 Then
                            Continue For
                        End If

                        If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL2.Items(0).ToString) = False Then
                            ErrorDownloadingFromOneOfTheInverters = True
                        End If
                    Else
                        Continue For
                    End If

                ElseIf ArrayPosition = 2 Then
                    If MultiPhase_L3InUse Then
                        If fclsMain.ListBoxMasterL3.Items.Count = 0 Then
                            Continue For
                        End If

                        If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL3.Items(0).ToString) = False Then
                            ErrorDownloadingFromOneOfTheInverters = True
                        End If
                    Else
                        Continue For
                    End If

                ElseIf ArrayPosition = 3 Then
                    If MultiPhase_L4InUse Then
                        If fclsMain.ListBoxMasterL4.Items.Count = 0 Then
                            Continue For
                        End If



                        If ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL4.Items(0).ToString) = False Then
                            ErrorDownloadingFromOneOfTheInverters = True
                        End If
                    Else
                        Continue For
                    End If

                End If

                ' The first unit that cannot be selected stops the loop. Rows already downloaded
                ' for earlier phases stay in the temp buffers.
                If ErrorDownloadingFromOneOfTheInverters = True Then
                    ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)

                    'Clear the transmit buffer
                    TXBuffer.Open = True '<- 'At this point, a request to read from OUR Gateway must have been completed
                    Return enGetConfigResult.INVERTER_MISSING
                End If

                ' DownloadOneInvertersConfig stores its results under CurrentMultiPhaseConfigPhase
                ' rather than under its argument, so this must be set before the call.
                CurrentMultiPhaseConfigPhase = ArrayPosition

                If DownloadOneInvertersConfig(ArrayPosition) <> enGetConfigResult.OK Then
                    'Clear the transmit buffer
                    TXBuffer.Open = True '<- 'At this point, a request to read from OUR Gateway must have been completed
                    Return enGetConfigResult.LOST_CONNECTION
                End If

            Next ArrayPosition

            'restore the gateway purpose to its previous setting
            ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)

            'Clear the transmit buffer
            TXBuffer.Open = True

            Return enGetConfigResult.OK
        Else
            CurrentMultiPhaseConfigPhase = 0
            Return DownloadOneInvertersConfig(0)
        End If
    End Function


    ''' <summary>
    ''' Queues the five block reads, then polls every 10 ms until none is left in the transmit
    ''' buffer. The caller must have set Connected_BusyDownloading, or the loop ends at once with
    ''' LOST_CONNECTION.
    ''' </summary>
    Public Function DownloadOneInvertersConfig(ByVal ArrayPosition As UShort) As enGetConfigResult

        Dim ReadCommonConfigPart1 As New clsMessage
        Dim ReadCommonConfigPart2 As New clsMessage
        Dim ReadAppTypeConfig As New clsMessage
        Dim ReadBatteryTypeConfig As New clsMessage
        Dim ReadSystemSchedulerConfig As New clsMessage
        Dim ReadOpMode As New clsMessage

        'RE-initialize
        ReadCommonConfigPart1.SetWithCreatedReadRequest(&HC000, 196, enFrom.Read_ConfigTab_CommonConfigSettingsPart1)

        ReadCommonConfigPart2.SetWithCreatedReadRequest(&HC0E5, 17, enFrom.Read_ConfigTab_CommonConfigSettingsPart2)

        ReadAppTypeConfig.SetWithCreatedReadRequest(&HC100, 124, enFrom.Read_ConfigTab_AppTypeConfigSettings)

        ReadBatteryTypeConfig.SetWithCreatedReadRequest(&HC180, 59, enFrom.Read_ConfigTab_BattTypeConfigSettings)

        ReadSystemSchedulerConfig.SetWithCreatedReadRequest(&HC800, 192, enFrom.Read_ConfigTab_SystemSchedulerConfigSettings)

        TXBuffer.AddRequestToEnd(ReadCommonConfigPart1)
        TXBuffer.AddRequestToEnd(ReadCommonConfigPart2)
        TXBuffer.AddRequestToEnd(ReadAppTypeConfig)
        TXBuffer.AddRequestToEnd(ReadBatteryTypeConfig)
        TXBuffer.AddRequestToEnd(ReadSystemSchedulerConfig)

        'Wait for reply
        Do Until ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading
            ' Requests leaving the buffer is the only completion signal. Replies are expected to
            ' have been stored into the temp buffers by then.
            If (TXBuffer.IsInBuffer(ReadCommonConfigPart1.GetRequest) = False) And (TXBuffer.IsInBuffer(ReadCommonConfigPart2.GetRequest) = False) And (TXBuffer.IsInBuffer(ReadAppTypeConfig.GetRequest) = False) And (TXBuffer.IsInBuffer(ReadBatteryTypeConfig.GetRequest) = False) And (TXBuffer.IsInBuffer(ReadSystemSchedulerConfig.GetRequest) = False) And (TXBuffer.IsInBuffer(ReadOpMode.GetRequest) = False) Then
                'COPY COMMON CONFIG SETTINGS from 2 dime config array into a 1 dim array
                Dim TempCommonConfigSettings() As UShort = Get1DimConfigArrayFrom2DimConfigArray(mGLOBALS.TempBufferCommonConfigSettings, CurrentMultiPhaseConfigPhase)
                Dim TempCommonConfigSettings2() As UShort = Get1DimConfigArrayFrom2DimConfigArray(mGLOBALS.TempBufferCommonConfigSettingsPart2, CurrentMultiPhaseConfigPhase)


                'Expand the array to accompany the new info being inserted into the array
                ReDim Preserve TempCommonConfigSettings(0 To 214)

                'Insert new 1 dimensional array into 2nd array
                Array.Copy(TempCommonConfigSettings2, 0, TempCommonConfigSettings, 197, 18)

                'Expand the array to accompany the new info being inserted into the array
                ReDim Preserve TempCommonConfigSettings(0 To 223)    'Expand the array to accompany the new info being inserted into the array

                'STORE COMMON INVERTER CONFIGURATION SETTINGS INTO TEMP VARIABLES
                Insert1DimConfigArrayInto2DimConfigArray(mGLOBALS.TempBufferCommonConfigSettings, mMultiPhase.CurrentMultiPhaseConfigPhase, TempCommonConfigSettings)

                Return enGetConfigResult.OK
            End If

            Thread.Sleep(10)
            Application.DoEvents()
        Loop

        'lost connection
        Return enGetConfigResult.LOST_CONNECTION

    End Function

    ''' <summary>
    ''' Writes a new login password to the inverter and then queues a write of zero to &amp;HA002.
    ''' </summary>
    Public Sub ConfigureUserPassword() 'Prog_NewLoginPassword()

        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        Dim frmProgressScreen As New splashShowProgress
        frmProgressScreen.pbProgressBar.Hide()
        frmProgressScreen.Show(fclsMain)

        If fclsMain.fnAskForAndVerifyPasscode(frmProgressScreen) = False Then
            Exit Sub
        End If

        frmProgressScreen.ReportConfigOrServiceSettingProgress("Programming new Password into the SP PRO", "", 1)
        Dim MsgNewPassword As New clsMessage
        Dim ConvertedPassword(0 To 31) As UShort  'Holds the gateway Purpose converted to a form that can be sent over the modem 'One bye can be sent per UShort, The form can show both decimel and ascii on one command
        Dim Password(0 To 31) As Byte
        Dim enc As New ASCIIEncoding
        Dim StringToConvertToBytes As String

        'PROGRAM NEW PASSCODE AND CLEAR OLD INTO INVERTER
        StringToConvertToBytes = fclsMain.tbNewPassword.Text.PadRight(32, " "c)

        Password = enc.GetBytes(StringToConvertToBytes)

        ' One byte is placed in each 16-bit word. For example, "ab" is sent as 97, 98 followed by
        ' thirty words of 32.
        For Column As Integer = 0 To 31
            ConvertedPassword(Column) = Password(Column)
        Next

        'PROGRAM NEW PASSCODE AND CLEAR OLD INTO INVERTER
        MsgNewPassword.SetWithCreatedWriteRequest(&HC0C5, _
                                                   ConvertedPassword, _
                                                   enFrom.Write_ServiceTab_SetLoginPassword)

        TXBuffer.AddRequestToEnd(MsgNewPassword)

        'Wait for reply
        Do
            ' A status change away from Connected_BusyDownloading means the link was lost, and the
            ' Sub exits without queuing the &HA002 write.
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                frmProgressScreen.ReportConfigOrServiceSettingFailure("The Connection has been lost", "Programming of new Login Password failed")
                Exit Sub
            End If

            If TXBuffer.IsInBuffer(MsgNewPassword.GetRequest) = False Then
                frmProgressScreen.ReportConfigOrServiceSettingSuccess("Programming of new Login Password succeeded", "", 1000)
                frmProgressScreen.Close()

                fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)

                ' The new password is copied to the site's access password field, and the site is
                ' marked changed so the user is offered a save.
                fclsMain.tbUserAccessPassword.Text = fclsMain.tbNewPassword.Text
                SiteSettingHasChanged = True
                fnWouldYouLikeToSaveSiteChanges()
                Exit Do
            End If
            Application.DoEvents()
            Thread.Sleep(100)
        Loop

        ' This is reached only after a successful password write, because the failure path exits
        ' the Sub.
        TXBuffer.AddWriteRequestToEnd(&HA002, New UShort() {0}, enFrom.PasscodeDeactivation)


    End Sub

    ''' <summary>
    ''' Returns True without prompting once installer-only access is enabled. R&amp;D mode enables
    ''' it directly.
    ''' </summary>
    Friend Function AskForInstallerOnlyPasscode(Optional ByVal SmallText As String = "") As Boolean

        If RAndDModeEnabled Then
            InstallerOnlySS_Enabled = True
        End If

        If InstallerOnlySS_Enabled Then
            Return True
        End If

        Dim frmProgressScreen As New splashShowProgress
        frmProgressScreen.PrepareScreenToAskForInstallerPasscode(SmallText)
        frmProgressScreen.Show(fclsMain)
        frmProgressScreen.tbPassword.Focus()
        Application.DoEvents()


        'Wait for reply
        Dim PasscodeReply As String = ""
        ' The loop ends when OK is pushed or the form is hidden. Cancel is checked next so that a
        ' closed form counts as a refusal.
        Do Until (frmProgressScreen.OkButtonWasPushed = True) Or (frmProgressScreen.Visible = False)
            Thread.Sleep(10)
            Application.DoEvents()
        Loop

        If frmProgressScreen.CancelButtonWasPushed Then
            Return False
        Else
            PasscodeReply = frmProgressScreen.tbPassword.Text
            frmProgressScreen.tbPassword.Hide()
            frmProgressScreen.btnOk.Hide()
            frmProgressScreen.btnCancel.Hide()

            ' On a match the flag is set, so later calls return True without asking again. On a
            ' mismatch the failure message stays on screen and False is returned.
            If (PasscodeReply = "142857") Or (PasscodeReply = "142857999") Then
                InstallerOnlySS_Enabled = True
            Else
                frmProgressScreen.ReportConfigOrServiceSettingFailure("Incorrect passcode", "Please try again")
                Return False
            End If
        End If
        frmProgressScreen.Close()
        Return True
    End Function

    ' ******************************************************************************************
    '
    'This routine adds the star enabling an on odd WORKSHEET name be add to the worksheet tab
    '
    ' ******************************************************************************************
    Public Sub AppendStringWithStar(ByRef StringToAppend As String)
        ' An empty string is left empty. At most one star is added, so "Battery" becomes
        ' "Battery*" and "Battery*" is unchanged. The caller's variable is changed because it is
        ' passed ByRef.
        If StringToAppend = "" Then Exit Sub

        If Right(StringToAppend, 1) <> "*" Then
            StringToAppend = StringToAppend + "*"
        End If
    End Sub

    ' ******************************************************************************************
    '
    'This routine adds the star enabling an on odd WORKSHEET name be add to the worksheet tab
    '
    ' ******************************************************************************************
    Public Function fnAppendStringWithStar(ByVal StringToAppend As String) As String
        ' Same rule as AppendStringWithStar, but the result is returned instead of changing the
        ' argument.
        If StringToAppend = "" Then 'Quick get away if the string is blank
            Return ""
        End If

        If StringToAppend.Chars(StringToAppend.Length - 1) = "*" Then 'If the last character is already "*"
            Return StringToAppend 'Do not add another "*" just return the original string
        End If

        Return StringToAppend + "*"
    End Function

    ' **************************************************************************************************************************************************
    '
    'Remove the star that indicates that the CONFIG Tab has added data that has not been stored into the inverter
    '
    ' **************************************************************************************************************************************************
    Public Function fnRemoveStarFromTabName(ByVal tabName As String) As String
        ' tabName must not be empty, because Chars(Length - 1) throws on an empty string. Only one
        ' trailing star is removed, so "Battery**" becomes "Battery*".
        If tabName.Chars(tabName.Length - 1) = "*" Then
            'Remove the star that indicates that the CONFIG Tab has added data that has not been stored into the inverter
            tabName = tabName.Remove(tabName.Length - 1) 'Remove the last character
            Return tabName
        End If

        Return tabName
    End Function

    ' **************************************************************************************************************************************************
    '
    'Remove the star that indicates that the CONFIG Tab has added data that has not been stored into the inverter
    '
    ' *************************************************************************************************************************************************
    Public Sub subRemoveStarsFromAllTabs()
        With fclsMain

            .tabInverter.Text = fnRemoveStarFromTabName(.tabInverter.Text)
            .tabBattery.Text = fnRemoveStarFromTabName(.tabBattery.Text)
            .tabCharger.Text = fnRemoveStarFromTabName(.tabCharger.Text)
            .tabAC_Source.Text = fnRemoveStarFromTabName(.tabAC_Source.Text)
            .tabACInput.Text = fnRemoveStarFromTabName(.tabACInput.Text)
            .tabGenControllerSettings.Text = fnRemoveStarFromTabName(.tabGenControllerSettings.Text)
            .tabGenAutoStart.Text = fnRemoveStarFromTabName(.tabGenAutoStart.Text)
            .tabSystem.Text = fnRemoveStarFromTabName(.tabSystem.Text)

            .tabIO.Text = fnRemoveStarFromTabName(.tabIO.Text)
            .tabIoControl.Text = fnRemoveStarFromTabName(.tabIoControl.Text)
            .tabIoBattery.Text = fnRemoveStarFromTabName(.tabIoBattery.Text)
            .tabIoSchedule.Text = fnRemoveStarFromTabName(.tabIoSchedule.Text)

            .TabShunts.Text = fnRemoveStarFromTabName(.TabShunts.Text)

            .tabUnExposedSettings.Text = fnRemoveStarFromTabName(.tabUnExposedSettings.Text)

            .tabSystemSchedule.Text = fnRemoveStarFromTabName(.tabSystemSchedule.Text)
            .tabSysSched1.Text = fnRemoveStarFromTabName(.tabSysSched1.Text)
            .tabSysSched2.Text = fnRemoveStarFromTabName(.tabSysSched2.Text)
            .tabSysSched3.Text = fnRemoveStarFromTabName(.tabSysSched3.Text)
            .tabSysSched4.Text = fnRemoveStarFromTabName(.tabSysSched4.Text)
            .tabSysSched5.Text = fnRemoveStarFromTabName(.tabSysSched5.Text)
            .tabSysSched6.Text = fnRemoveStarFromTabName(.tabSysSched6.Text)
            .tabSysSched7.Text = fnRemoveStarFromTabName(.tabSysSched7.Text)
            .tabSysSched8.Text = fnRemoveStarFromTabName(.tabSysSched8.Text)
            'Turn to an unedited state
            .tabInverter.Tag = 0
            .tabBattery.Tag = 0
            .tabCharger.Tag = 0
            .tabAC_Source.Tag = 0
            .tabACInput.Tag = 0
            .tabGenControllerSettings.Tag = 0
            .tabGenAutoStart.Tag = 0
            .tabSystem.Tag = 0
            .tabIO.Tag = 0
            .TabShunts.Tag = 0
            .tabUnExposedSettings.Tag = 0

            .tabSystemSchedule.Tag = 0
            .tabSysSched1.Tag = 0
            .tabSysSched2.Tag = 0
            .tabSysSched3.Tag = 0
            .tabSysSched4.Tag = 0
            .tabSysSched5.Tag = 0
            .tabSysSched6.Tag = 0
            .tabSysSched7.Tag = 0
            .tabSysSched8.Tag = 0
        End With
    End Sub

    Public Sub subConfirmLoadOfConfigSettingsToInverter(ByVal CalledBy As enFrom)
        'Track the download of Configuration Settings
        If (InverterConfiguredWithCommonSettings = True) And (InverterConfiguredWithAppTypeSettings = True) And (InverterConfiguredWithBattTypeSettings = True) Then
            InverterConfiguredWithCommonSettings = False
            InverterConfiguredWithAppTypeSettings = False
            InverterConfiguredWithBattTypeSettings = False
        End If
    End Sub

    ''' <summary>
    ''' TempDataFromFile is indexed as (row, column). Column 0 holds names and columns 1 to 4 hold
    ''' the values for phases 0 to 3. Row 1 holds the file version, and row 4 is the first common
    ''' setting.
    ''' </summary>
    Public Function LoadConfigSettingsFromFile(ByVal ConfigFileNameAndPath As String, ByVal HighlightChanges As Boolean) As Boolean
        Dim OpenUpdatedFile As Boolean = False

        'Read file into a temp area
        Dim TempDataFromFile As String(,) = fnReadCSVFile(ConfigFileNameAndPath)

        'If file is not read into temp area
        If TempDataFromFile Is Nothing Then
            Return False
        End If

        Try
            'Make a copy of the default info
            Dim TempcDefault(0 To DefaultSettingsTemplate.DefaultConfigurationFile.GetLength(0) - 1, 0 To 4) As String
            Dim TempcColumn() As String

            'Load the Names into the arrays
            TempcColumn = Get1DimFileArrayFrom2DimColumn(DefaultSettingsTemplate.DefaultConfigurationFile, 0)
            Insert1DimFileArrayTo2DimColumn(TempcDefault, 0, TempcColumn)

            'Load the Default data into the arrays
            TempcColumn = Get1DimFileArrayFrom2DimColumn(DefaultSettingsTemplate.DefaultConfigurationFile, 1)

            'LOAD DEFAULT APPLICATION SETTINGS BASED ON THE STATED APPLICATION TYPE IN THE CONFIG FILE
            'THE APPLICATION TYPE IS DETERMINED IN THE COMMON SETTINGS:
            'LOAD SETTINGS WITH DEFAULTS
            Dim ApplicationType As UShort = CUShort(Val(TempDataFromFile(4, 1)))

            For Row As Integer = 0 To DefaultSettingsTemplate.ApplicationSettingDefaults.GetLength(0) - 1
                ' Application defaults fill rows 229 onward, and battery defaults fill rows 358
                ' onward.
                TempcColumn(229 + Row) = CDbl(Val(DefaultSettingsTemplate.ApplicationSettingDefaults(Row, 1 + ApplicationType))).ToString
            Next

            'LOAD DEFAULT BATTERY SETTINGS BASED ON THE STATED BATTERY TYPI  IN THE CONFIG FILE
            'THE BATTERY TYPE IS DETERMINED IN THE APPLICATION SETTINGS:
            Dim BatteryType As UShort = CUShort(Val(TempDataFromFile(5, 1)))
            'LOAD SETTINGS WITH DEFAULTS
            ' The defaults table holds Flooded in column 1 and Sealed in column 2, while the codes are
            ' Sealed 0 and Flooded 1; from code 2 on the column is the code plus 1.
            For Row As Integer = 0 To DefaultSettingsTemplate.BatterySettingDefaults.GetLength(0) - 1
                TempcColumn(358 + Row) = CDbl(Val(DefaultSettingsTemplate.BatterySettingDefaults(Row, If(BatteryType < 2, 2 - BatteryType, 1 + BatteryType)))).ToString
            Next
            'Insert defaults into Common Confi Settings
            Insert1DimFileArrayTo2DimColumn(TempcDefault, 1, TempcColumn)

            Insert1DimFileArrayTo2DimColumn(TempcDefault, 2, TempcColumn)

            Insert1DimFileArrayTo2DimColumn(TempcDefault, 3, TempcColumn)

            Insert1DimFileArrayTo2DimColumn(TempcDefault, 4, TempcColumn)

            'DEFAULT SEE IF CONFIG FILE IS COMPATIBLE WIHT CURRENT SETTINGS
            Dim LoadDefaultsWhereNecessary As Boolean = subCheckConfigArrayAgainstDefaults(TempcDefault, TempDataFromFile)

            'Get the version of the config file
            Dim VersionOfLoadedConfigFile As UShort = CUShort(Val(TempDataFromFile(1, 1)))

            ' And binds tighter than Or. Conversion is offered for versions 13 to 47, for version
            ' 48 or lower when the defaults check returns False, or for versions above 48 when the
            ' ConvertConfigBackwards registry value is 1. Only version 48 that passes the defaults
            ' check loads unchanged.
            If ((VersionOfLoadedConfigFile >= 13) And (VersionOfLoadedConfigFile < 48)) Or (LoadDefaultsWhereNecessary = False) And (VersionOfLoadedConfigFile <= 48) _
                Or (mRegistry.GetRegistryValueDWord("ConvertConfigBackwards", 0, "") = 1) And (VersionOfLoadedConfigFile > 48) Then
                fclsMain.GetRidOfSplashScreen()
                Dim Choice As DialogResult = MessageBox.Show("The Configuration File named: " + ConfigFileNameAndPath + vbCrLf + "must be converted for use with this version of BELRAREX." + vbCrLf + "Would you like this file converted now?", "BELRAREX", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                fclsMain.PutBackSplashScreen()

                If Choice = DialogResult.Yes Then
                    'STORE THE UPDATED AND COMPLETE CONFIG FILE
                    TempDataFromFile = MergeDefaultConfigSettingsFromFileToArray(TempcDefault, TempDataFromFile)
                    ' A converted file is saved back over the same path once loading has
                    ' succeeded.
                    OpenUpdatedFile = True

                    'THIS CONFIG FILE WAS UPDATED - OPEN UPDATED FILE
                    If TempDataFromFile Is Nothing Then
                        Return False
                    End If
                Else
                    Return False
                End If

            ElseIf VersionOfLoadedConfigFile < 48 Then
                'The file is incompatible with this version of BELRAREX because it is too old
                fclsMain.GetRidOfSplashScreen()
                MessageBox.Show("The Configuration File Named: " + ConfigFileNameAndPath + vbCrLf + "cannot be opened using this version of BELRAREX." + vbCrLf + "The file is compatible with an older version of BELRAREX.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                fclsMain.PutBackSplashScreen()
                Return False

            ElseIf VersionOfLoadedConfigFile <> 48 Then
                'The file is incompatible with this version of BELRAREX because it is too new
                fclsMain.GetRidOfSplashScreen()
                MessageBox.Show("The Configuration File Named: " + ConfigFileNameAndPath + vbCrLf + "cannot be opened using this version of BELRAREX." + vbCrLf + "Please use a newer version of BELRAREX to open this file.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                fclsMain.PutBackSplashScreen()
                Return False
            End If

            ' These are the default row counts. A section with more rows grows its array through
            ' ReDim Preserve, which may only change the last dimension. A section with fewer rows
            ' leaves the remaining entries at zero.
            Dim TempConfigArray(0 To 3, 0 To 223) As UShort
            Dim TempAppConfigArray(0 To 3, 0 To 127) As UShort
            Dim TempBattConfigArray(0 To 3, 0 To 127) As UShort
            Dim TempSystSchedConfigArray(0 To 3, 0 To 255) As UShort

            Dim ColumnToReadFrom As Integer

            'GET COMMON INVERTER CONFIGURATION SETTINGS
            ColumnToReadFrom = 4

            Dim ArrayIndex As Integer = 0
            ' Each section runs until its header row is found, and the header itself is skipped by
            ' the following increment. A missing header runs past the end of the data, and the
            ' resulting exception is reported as a corrupt file.
            Do Until TempDataFromFile(ColumnToReadFrom, 0) = APPLICATION_TYPE_SETTINGS
                'Expand the array to accompany the new info being inserted into the array
                If ArrayIndex > UBound(TempConfigArray, 1) Then
                    ReDim Preserve TempConfigArray(0 To 3, 0 To ArrayIndex)
                End If
                ' A value that is negative or above 65535 makes CUShort throw, and the file is
                ' then reported as corrupt. Blank cells load as 0.
                TempConfigArray(0, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 1)))
                TempConfigArray(1, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 2)))
                TempConfigArray(2, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 3)))
                TempConfigArray(3, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 4)))

                ColumnToReadFrom += 1
                ArrayIndex += 1
            Loop

            'GET APPLICATION TYPE SETTINGS
            ColumnToReadFrom += 1

            ArrayIndex = 0
            Do Until TempDataFromFile(ColumnToReadFrom, 0) = BATTERY_TYPE_SETTINGS
                'Expand the array to accompany the new info being inserted into the array
                If ArrayIndex > UBound(TempAppConfigArray, 1) Then
                    ReDim Preserve TempAppConfigArray(0 To 3, 0 To ArrayIndex)
                End If
                TempAppConfigArray(0, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 1)))
                TempAppConfigArray(1, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 2)))
                TempAppConfigArray(2, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 3)))
                TempAppConfigArray(3, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 4)))

                ColumnToReadFrom += 1
                ArrayIndex += 1
            Loop

            'GET BATTERY TYPE SETTINGS
            ColumnToReadFrom += 1
            ArrayIndex = 0
            Do Until TempDataFromFile(ColumnToReadFrom, 0) = SYSTEM_SCHEDULER_SETTINGS
                'Expand the array to accompany the new info being inserted into the array
                If ArrayIndex > UBound(TempBattConfigArray, 1) Then
                    ReDim Preserve TempBattConfigArray(0 To 3, 0 To ArrayIndex)
                End If
                TempBattConfigArray(0, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 1)))
                TempBattConfigArray(1, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 2)))
                TempBattConfigArray(2, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 3)))
                TempBattConfigArray(3, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 4)))

                ColumnToReadFrom += 1
                ArrayIndex += 1
            Loop

            'GET SYSTEM SCHEDULER SETTINGS
            ColumnToReadFrom += 1
            ArrayIndex = 0
            ' The scheduler section has no closing header and runs to the last row of the file.
            Do Until ColumnToReadFrom >= TempDataFromFile.GetLength(0)
                'Expand the array to accompany the new info being inserted into the array
                If ArrayIndex > UBound(TempSystSchedConfigArray, 1) Then
                    ReDim Preserve TempSystSchedConfigArray(0 To 3, 0 To ArrayIndex)
                End If
                TempSystSchedConfigArray(0, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 1)))
                TempSystSchedConfigArray(1, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 2)))
                TempSystSchedConfigArray(2, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 3)))
                TempSystSchedConfigArray(3, ArrayIndex) = CUShort(Val(TempDataFromFile(ColumnToReadFrom, 4)))

                ColumnToReadFrom += 1
                ArrayIndex += 1
            Loop

            'Dont show warning of settings being out of range 
            InteractWithUserRegardingConfigSettingChanges = False

            'eserve for storing combined config setting error
            SummaryOfAllConfigErrors = ""

            'DELAY SHOWING THE CONFIG ERRORS UNTIL THEY ARE ALL COLLECTED
            DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Collected

            'Update CONFIG Tab
            subLoadArrayToSettings_Common(TempConfigArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.File)

            subLoadArrayToSettings_AppType(TempAppConfigArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.File)

            'DELAY SHOWING THE CONFIG ERRORS UNTIL THEY ARE ALL COLLECTED
            DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Silent

            'Need to run this command again because the previous application type of running on emergency standby turns off this command
            subLoadArrayToSettings_Common(TempConfigArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.File)

            'DELAY SHOWING THE CONFIG ERRORS UNTIL THEY ARE ALL COLLECTED
            DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Collected

            subLoadArrayToSettings_BattType(TempBattConfigArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.File)

            subLoadArrayToSettings_SystemScheduler(TempSystSchedConfigArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.File)


            'DISPLAY ALL THE CONFIGURATION SETTING ERRORS
            DisplayAllConfigErrors()

            InteractWithUserRegardingConfigSettingChanges = True


            ' Values loaded from a file may differ from the inverter, so a warning is raised when
            ' the inverter is configured.
            ShowWarningOnConfigOfInverter = True


            'Display the Port Designations Sub-TAB data from the BELRAREX CONFIG data
            subDisplayData_PortDesignationSubTabFromBELRAREXConfig()

            'Save the changed FILE
            If OpenUpdatedFile = True Then
                subSaveConfigSettingsToFile(ConfigFileNameAndPath)
            End If

            'updated quick view tab
            subUpdateDataFieldNames_QuickViewTAb(False)

            'SETTING OPENED SUCCESSFULLY - RETURN TRUE
            Return True
        Catch ex As Exception
            fclsMain.GetRidOfSplashScreen()
            MessageBox.Show("The Configuration File Named: " + ConfigFileNameAndPath + vbCrLf + "appears to be corrupt and cannot be opened.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
            fclsMain.PutBackSplashScreen()
            'SETTING DID NOT OPEN SUCCESSFULLY -  RETURN FALSE
            Return False
        End Try

    End Function

End Module
