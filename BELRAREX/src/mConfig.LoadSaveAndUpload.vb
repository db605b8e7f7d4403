Partial Module mConfig

    '**************************************************
    '*************  CONFIG CONSTANTS  *****************
    '**************************************************

    '******************************************************************************************************************
    '*************  Common Config Setting Value Variables (Last known state, and Settings)  ***************************
    '******************************************************************************************************************

    'NOTE: the last known state is the last inverter state recorded while browsing the inverter.
    '      The settings, on the other hand, may or may not have been sent to the SP PRO.

    'Boolean to specify whether a user configuration file loaded successfully or not.

    '*******************************************************
    '*************  MESSAGES TAGS  *****************
    '*******************************************************

    'Configration File Heading tags.
    ' - These are used when searching and loading the configuration file.

    '******************************************************************************************************************
    '*************  Config Tab USER Buttons, Text Boxes and Flags ***************************************************
    '******************************************************************************************************************

    Public Sub LoadDefaultConfigSettings()

        'Create arrays to handle each size of settings.
        Dim ConfigSettingSize_Common(3, 223) As UShort
        Dim ConfigSettingSize_AppType(3, 127) As UShort
        Dim ConfigSettingSize_BatteryType(3, 127) As UShort
        Dim ConfigSettingSize_SystemScheduler(3, 255) As UShort

        Dim DynamicConfigSettingSize(3, 255) As UShort

        Dim SettingIndex As Integer = 4  'Start at index 4 because the first four indices [0-3] in "DefaultConfigurationFile" refer to the slave settings for each inverter and not the config.

        'First, Load the Common Config Settings Portion of the DefaultConfigurationFile array into the ConfigSettingSize_Common Variable.
        'Note the original message begins with a heading and the actual settings begin at index 1.
        Dim IndexOfLastSetting As Integer = 0
        ' The common section ends at the first row whose column 0 equals APPLICATION_TYPE_SETTINGS
        ' exactly. If the heading is missing, the loop reads past the template and throws. Val
        ' gives 0 for text that does not start with a number, and a value below 0 or above 65535
        ' throws OverflowException on conversion to UShort.
        Do Until DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 0) = APPLICATION_TYPE_SETTINGS

            'resize the CommonConfigSettingSize array if necessary
            If IndexOfLastSetting > UBound(ConfigSettingSize_Common, 1) Then
                ' ReDim Preserve can only grow the last dimension, so the four rows stay fixed and
                ' the columns grow one setting at a time. The arrays start with 224, 128, 128 and
                ' 256 columns, and unused trailing columns stay 0 and are passed on with the
                ' array.
                ReDim Preserve ConfigSettingSize_Common(3, IndexOfLastSetting)
            End If

            'Add the setting to the array of all SP PRO models.
            ConfigSettingSize_Common(0, IndexOfLastSetting) = Val(DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 1))
            ' All four rows get the same default. The row index is the phase later passed to
            ' Get1DimConfigArrayFrom2DimConfigArray, so each phase starts from identical values.
            ConfigSettingSize_Common(1, IndexOfLastSetting) = ConfigSettingSize_Common(0, IndexOfLastSetting)
            ConfigSettingSize_Common(2, IndexOfLastSetting) = ConfigSettingSize_Common(0, IndexOfLastSetting)
            ConfigSettingSize_Common(3, IndexOfLastSetting) = ConfigSettingSize_Common(0, IndexOfLastSetting)

            'increment the counters
            SettingIndex += 1
            IndexOfLastSetting += 1
        Loop

        'Second, Load the App Type Config Settings Portion of the DefaultConfigurationFile array into the ConfigSettingSize_AppType Variable
        SettingIndex += 1 'Go to the first setting in the AppType section.
        IndexOfLastSetting = 0
        Do Until DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 0) = BATTERY_TYPE_SETTINGS

            'resize the ConfigSettingSize_AppType array if necessary
            If IndexOfLastSetting > UBound(ConfigSettingSize_AppType, 1) Then
                ReDim Preserve ConfigSettingSize_AppType(3, IndexOfLastSetting)
            End If

            'Add the setting to the array of all SP PRO models.
            ConfigSettingSize_AppType(0, IndexOfLastSetting) = Val(DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 1))
            ConfigSettingSize_AppType(1, IndexOfLastSetting) = ConfigSettingSize_AppType(0, IndexOfLastSetting)
            ConfigSettingSize_AppType(2, IndexOfLastSetting) = ConfigSettingSize_AppType(0, IndexOfLastSetting)
            ConfigSettingSize_AppType(3, IndexOfLastSetting) = ConfigSettingSize_AppType(0, IndexOfLastSetting)

            'increment the counters
            SettingIndex += 1
            IndexOfLastSetting += 1
        Loop

        'Third, Load the Battery Type Config Settings Portion of the DefaultConfigurationFile array into the ConfigSettingSize_BatteryType Variable
        SettingIndex += 1 'Go to the first setting in the Battery Section.
        IndexOfLastSetting = 0
        Do Until DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 0) = SYSTEM_SCHEDULER_SETTINGS

            'resize the ConfigSettingSize_BatteryType array if necessary
            If IndexOfLastSetting > UBound(ConfigSettingSize_BatteryType, 1) Then
                ReDim Preserve ConfigSettingSize_BatteryType(3, IndexOfLastSetting)
            End If

            'Add the setting to the array of all SP PRO models.
            ConfigSettingSize_BatteryType(0, IndexOfLastSetting) = Val(DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 1))
            ConfigSettingSize_BatteryType(1, IndexOfLastSetting) = ConfigSettingSize_BatteryType(0, IndexOfLastSetting)
            ConfigSettingSize_BatteryType(2, IndexOfLastSetting) = ConfigSettingSize_BatteryType(0, IndexOfLastSetting)
            ConfigSettingSize_BatteryType(3, IndexOfLastSetting) = ConfigSettingSize_BatteryType(0, IndexOfLastSetting)

            'increment the counters
            SettingIndex += 1
            IndexOfLastSetting += 1
        Loop

        'Fourth, Load the System Scheduler Config Settings Portion of the DefaultConfigurationFile array into the ConfigSettingSize_SystemScheduler Variable
        SettingIndex += 1 'Go to the first setting in the System Scheduler Section.
        IndexOfLastSetting = 0
        ' Column 0 is not checked here, so every remaining row is read as a schedule value.
        Do Until SettingIndex >= DefaultSettingsTemplate.DefaultConfigurationFile.GetLength(0)
            'By definition, the "system scheduler" is the last section in the configuration file.
            'By searching for the end of the file, this code will load all the schedules regardless if the file format(message length) changes

            'resize the ConfigSettingSize_SystemScheduler array if necessary
            If IndexOfLastSetting > UBound(ConfigSettingSize_SystemScheduler, 1) Then
                ReDim Preserve ConfigSettingSize_SystemScheduler(3, IndexOfLastSetting)
            End If

            'Add the setting to the array of all SP PRO models.
            ConfigSettingSize_SystemScheduler(0, IndexOfLastSetting) = Val(DefaultSettingsTemplate.DefaultConfigurationFile(SettingIndex, 1))
            ConfigSettingSize_SystemScheduler(1, IndexOfLastSetting) = ConfigSettingSize_SystemScheduler(0, IndexOfLastSetting)
            ConfigSettingSize_SystemScheduler(2, IndexOfLastSetting) = ConfigSettingSize_SystemScheduler(0, IndexOfLastSetting)
            ConfigSettingSize_SystemScheduler(3, IndexOfLastSetting) = ConfigSettingSize_SystemScheduler(0, IndexOfLastSetting)

            'increment the counters
            SettingIndex += 1
            IndexOfLastSetting += 1
        Loop

        ' The four load calls below run with this flag False, and it is set back to True right
        ' after them.
        InteractWithUserRegardingConfigSettingChanges = False

        'Fifth, Load the Default Config Settings Array into the Config Settings Tab on the BELRAREX Interface
        subLoadArrayToSettings_Common(ConfigSettingSize_Common, False, fclsMain.cbInverterModel.Text, enConfigSource.Defaults)
        subLoadArrayToSettings_AppType(ConfigSettingSize_AppType, False, fclsMain.cbInverterModel.Text, enConfigSource.Defaults)
        subLoadArrayToSettings_BattType(ConfigSettingSize_BatteryType, False, fclsMain.cbInverterModel.Text, enConfigSource.Defaults)
        subLoadArrayToSettings_SystemScheduler(ConfigSettingSize_SystemScheduler, False, fclsMain.cbInverterModel.Text, enConfigSource.Defaults)

        InteractWithUserRegardingConfigSettingChanges = True


        'Sixth, set the other needed fields and display config changes
        ShowWarningOnConfigOfInverter = True
        subDisplayData_PortDesignationSubTabFromBELRAREXConfig()
        subUpdateDataFieldNames_QuickViewTAb(False)

        'Disable the ability to reload the config, since no config file has been loaded into BELRAREX
        fclsMain.btnReloadConfig.Enabled = False

        ' Defaults have no file to save but have not been sent to the inverter. The empty path
        ' sends the next save through Save As and matches the disabled Reload button.
        ConfigSettingChangeHasNotBeenSavedToFile = False
        ConfigSettingChangeHasNotBeenSavedToInverter = True
        CurrentConfigFileNameAndLoc = ""
        fclsMain.tbConfigFilePathInConfig.Text = ""

    End Sub

    ''' <summary>
    ''' On failure only UserConfigFileLoadedOk changes. The current path, flags and Reload button
    ''' keep their previous state.
    ''' </summary>
    Public Function LoadUserDefinedConfigSettings(ConfigFileNameAndPathToLoad As String, HighlightChanges As Boolean) As Boolean

        'This function is used in two instances;
        '1. to reload the last loaded config
        '2. to load the selected config in the config tab
        'in effect, the only difference what will be displayed to the user.

        If LoadConfigSettingsFromFile(ConfigFileNameAndPathToLoad, HighlightChanges) Then
            fclsMain.btnReloadConfig.Enabled = True
            ConfigSettingChangeHasNotBeenSavedToFile = False
            ConfigSettingChangeHasNotBeenSavedToInverter = True
            CurrentConfigFileNameAndLoc = ConfigFileNameAndPathToLoad
            fclsMain.tbConfigFilePathInConfig.Text = ConfigFileNameAndPathToLoad

            'Disable Communication Tabs according to Configuration Settings Until Configured.
            fclsMain.EnableOrDisableInverterDisconnect()
            fclsMain.EnableOrDisableSettingsAndReadingsByBatterylessMode()


            UserConfigFileLoadedOk = True

        Else
            UserConfigFileLoadedOk = False
        End If

        Return UserConfigFileLoadedOk
    End Function

    Public Function fnSaveConfigOrSaveConfigAs(ForceSaveAsFunctionality As Boolean, ForceBlindSave As Boolean) As Boolean

        'This function:
        'Saves the config setting into the CurrentConfigFileNameAndLoc file
        '  -OR-
        'Saves the config setting in to a new file.
        If Not ForceBlindSave Then
            ' ForceBlindSave skips both this check and the dialog.
            If Not fclsMain.CheckConfigurationIsOkBeforeSavingToArray() Then
                Return False
            End If
        End If

        'Save to File:
        If Not CurrentConfigFileNameAndLoc = "" And Not ForceSaveAsFunctionality Then

            'Save the settings to the CurrentConfigFileNameAndLoc Location
            If subSaveConfigSettingsToFile(CurrentConfigFileNameAndLoc) Then
                Return True
            Else
                Return False
            End If

        Else 'Save As:

            'display user-friendly dialog to select a directory/file.
            Dim SaveAsFileLocation As New SaveFileDialog()
            SaveAsFileLocation.Title = "Save Configuration As"
            SaveAsFileLocation.Filter = "BELRAREX Configuration Files (*.SPLC)|*.SPLC"
            SaveAsFileLocation.FilterIndex = 1
            'If there's a current config location, try using that uname file name, otherwise use this site folder.
            If CurrentConfigFileNameAndLoc <> "" Then
                SaveAsFileLocation.InitialDirectory = fnRemoveLastNameFromPath(CurrentConfigFileNameAndLoc)
                Dim CurrentConfigName As String = fnLastNameOfPath(CurrentConfigFileNameAndLoc)
                Dim HasNumber As Boolean = False
                If CurrentConfigName.StartsWith("New Config") Then
                    Dim CharIndex As Integer = 0
                    ' The extension is taken as four characters. For "New Config12.SPLC", 17 - 10
                    ' - 1 - 4 = 2, so characters 10 and 11 are checked. A result of 0 or less
                    ' skips the loop.
                    Dim LengthOfNumber As Integer = CurrentConfigName.Length - "New Config".Length - ".".Length - mConfig.ConfigFileExtension.Length
                    Dim IndexOfNumber As Integer = "New Config".Length
                    Dim IsAllNumbers = True
                    'Check to see if there are any digits in the name.
                    For CharIndex = "New Config".Length To "New Config".Length + LengthOfNumber - 1
                        If Char.IsDigit(CurrentConfigName(CharIndex)) Then
                            HasNumber = True
                        End If
                    Next

                End If
                ' A name of the form New Config followed by digits is replaced by a generated name
                ' based on New Config1.SPLC. Any other name is offered unchanged, so accepting it
                ' saves over the current file.
                If HasNumber Then
                    'Get Default FileName
                    SaveAsFileLocation.FileName = fclsMain.GenerateUsableConfigName(SaveAsFileLocation.InitialDirectory, "New Config1.SPLC")
                Else
                    'Do not need to set the file name.
                    SaveAsFileLocation.FileName = fnLastNameOfPath(CurrentConfigFileNameAndLoc)
                End If
            ElseIf CurrentSiteFileNameAndLoc <> "" Then
                SaveAsFileLocation.InitialDirectory = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc)
                'Get Default FileName
                SaveAsFileLocation.FileName = fclsMain.GenerateUsableConfigName(SaveAsFileLocation.InitialDirectory, "New Config1.SPLC")
            ElseIf CurrentSiteFolderRootDirectory <> "" Then
                SaveAsFileLocation.InitialDirectory = CurrentSiteFolderRootDirectory
                'Get Default FileName
                SaveAsFileLocation.FileName = fclsMain.GenerateUsableConfigName(SaveAsFileLocation.InitialDirectory, "New Config1.SPLC")
            Else
                SaveAsFileLocation.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                'Get Default FileName
                SaveAsFileLocation.FileName = fclsMain.GenerateUsableConfigName(SaveAsFileLocation.InitialDirectory, "New Config1.SPLC")
            End If

            If ForceBlindSave Then
                ' With no dialog shown, InitialDirectory is never applied, so a bare file name is
                ' prefixed with the directory. Otherwise it would resolve against the working
                ' directory.
                If Not SaveAsFileLocation.FileName.Contains("\") Then
                    SaveAsFileLocation.FileName = SaveAsFileLocation.InitialDirectory & "\" & SaveAsFileLocation.FileName
                End If
                If Not subSaveConfigSettingsToFile(SaveAsFileLocation.FileName) Then
                    Return False
                Else
                    Return True
                End If
            Else
                ' Any result other than Cancel saves to the chosen file.
                If SaveAsFileLocation.ShowDialog() <> DialogResult.Cancel Then
                    'if the user selected a new config name and directory to save-as,
                    'Save the settings to specified Location.
                    If Not subSaveConfigSettingsToFile(SaveAsFileLocation.FileName) Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    'The user cancelled the save-as dialog.
                    Return False
                End If
            End If

        End If
    End Function

    Public Function ConfigureInverter() As Boolean

        ' This must be set before uploading, because UploadOneInvertersConfig treats any other
        ' connection status as a lost connection.
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)

        Dim ConfigWasCommucatedToSPPRO As Boolean = False

        'Setup a splash which will verify stepwise progress.
        Dim ConfigureInverterSplash As New splashShowProgress

        'Setup the splash screen to show progress.
        ConfigureInverterSplash.pbProgressBar.Hide()
        ConfigureInverterSplash.tbPassword.Visible = False
        ConfigureInverterSplash.pbProgressBar.Visible = False
        ConfigureInverterSplash.chkbCheckbox.Visible = False

        ConfigureInverterSplash.Show(fclsMain)
        InverterPartiallyConfigured = False

        'UNLOCK Selected Sentinel value.
        If InverterConfigurationSettingsVersionNumber >= 38 Then

            fnWriteServiceSetting(51732, New UShort() {0}, enFrom.Write_ConfigSentinel)
        End If

        'Configure the Inverter
        Dim Phase As UShort
        Dim Slave As Integer
        ' A multi-phase run needs both version 38 or later and a structure above 0. Otherwise only
        ' one upload, as master 0,0 in L1, is made.
        If InverterConfigurationSettingsVersionNumber >= 38 And CurrentMultiPhaseSiteStructure > 0 Then
            'NOTES: When multi-phase is enabled:
            '   1. The SPPRO_GwID (for DTUP) is no longer the gatewayID of the master SP Pro
            '   2. When configuring, the Gateway ID Changes Depending on the Inverter that is being Configured
            'SOLUTION: Store the current SPPRO_GwID, Change it to the ID of the master adn set it back when done configuring.
            PreviousMultiPhaseBelraRexGatewayID = CurrentMultiPhaseBelrarexGatewayID
            Dim FailueToChangDestinationSPPro As Boolean = False

            LoadDefaultSlaveConfigSettings()


            ' The outer loop is the slave index, so all masters (Slave 0, L1 to L4) are configured
            ' first, then worker 1 of each phase, and so on. Slave n uses item n - 1 of that
            ' phase's worker list.
            For Slave = 0 To 3
                For Phase = 0 To 3
                    If Phase = 0 Then
                        If Slave = 0 Then
                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL1.Items(0).ToString) Then
                                'Change the destination SP PRO to the master in L1
                                FailueToChangDestinationSPPro = True
                            End If
                            ' The L1 master must end up at gateway ID 0. A non-zero ID is treated
                            ' as a failed switch even when the serial was reached.
                            If CurrentMultiPhaseBelrarexGatewayID <> 0 Then
                                FailueToChangDestinationSPPro = True
                            End If
                        Else
                            ' Missing or blank worker entries are skipped and are not reported as
                            ' failures.
                            If Slave > fclsMain.ListBoxSlaveL1.Items.Count Then
                                Continue For
                            End If
                            If fclsMain.ListBoxSlaveL1.Items(Slave - 1).ToString = "" Then
                                Continue For
                            Else
                                If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxSlaveL1.Items(Slave - 1).ToString) Then
                                    'if the SP PRO is not at that serial number, Change the destination SP PRO to slave (Slave -1) in L1
                                    FailueToChangDestinationSPPro = True
                                End If
                            End If
                        End If
                    End If
                    If Phase = 1 Then
                        ' The in-use flags for L2 to L4 are refreshed after the L1 master is
                        ' configured, so later phases follow the structure that was just sent.
                        If Not MultiPhase_L2InUse Then Continue For

                        If fclsMain.ListBoxMasterL2.Items.Count = 0 Then Continue For
                        If Slave = 0 Then
                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL2.Items(0).ToString) Then
                                'Change the destination SP PRO to the master in L2
                                FailueToChangDestinationSPPro = True
                            End If
                        Else
                            If Slave > fclsMain.ListBoxSlaveL2.Items.Count Then
                                Continue For
                            End If
                            If fclsMain.ListBoxSlaveL2.Items(Slave - 1).ToString = "" Then
                                Continue For
                            End If
                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxSlaveL2.Items(Slave - 1).ToString) Then
                                'if the SP PRO is not at that serial number, Change the destination SP PRO to slave (Slave -1) in L2
                                FailueToChangDestinationSPPro = True
                            End If
                        End If
                    End If
                    If Phase = 2 Then
                        If Not MultiPhase_L3InUse Then Continue For

                        If fclsMain.ListBoxMasterL3.Items.Count = 0 Then Continue For
                        If Slave = 0 Then
                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL3.Items(0).ToString) Then
                                'Change the destination SP PRO to the master in L3
                                FailueToChangDestinationSPPro = True
                            End If
                        Else
                            If Slave > fclsMain.ListBoxSlaveL3.Items.Count Then
                                Continue For
                            End If
                            If fclsMain.ListBoxSlaveL3.Items(Slave - 1).ToString = "" Then
                                Continue For
                            End If
                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxSlaveL3.Items(Slave - 1).ToString) Then
                                'if the SP PRO is not at that serial number, Change the destination SP PRO to slave (Slave -1) in L3
                                FailueToChangDestinationSPPro = True
                            End If
                        End If
                    End If
                    If Phase = 3 Then
                        If Not MultiPhase_L4InUse Then Continue For

                        If fclsMain.ListBoxMasterL4.Items.Count = 0 Then Continue For
                        If Slave = 0 Then
                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxMasterL4.Items(0).ToString) Then
                                'Change the destination SP PRO to the master in L4
                                FailueToChangDestinationSPPro = True
                            End If
                        Else
                            If Slave > fclsMain.ListBoxSlaveL4.Items.Count Then
                                Continue For
                            End If

                            If fclsMain.ListBoxSlaveL4.Items(Slave - 1).ToString = "" Then
                                Continue For
                            End If

                            If Not ChangeDestinationSPProBySerial(fclsMain.ListBoxSlaveL4.Items(Slave - 1).ToString) Then
                                'if the SP PRO is not at that serial number, Change the destination SP PRO to slave (Slave -1) in L4
                                FailueToChangDestinationSPPro = True
                            End If
                        End If
                    End If


                    ' The flag is never cleared, so the first unreachable inverter stops the whole
                    ' run. Inverters already configured keep their new settings.
                    If FailueToChangDestinationSPPro Then

                        'Verification Failed.  Could not reach the intended SP PRO by it's serial number
                        ConfigureInverterSplash.ReportGenericFailure("Configuration failed", "Could not reach the intended SP PRO by its serial number.")
                        ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                        TXBuffer.Open = True
                        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
                        Return False

                    End If


                    'Configure Phase/Slave
                    CurrentMultiPhaseConfigPhase = Phase
                    If Not UploadOneInvertersConfig(Phase, Slave, ConfigureInverterSplash) Then
                        'If Configuration failed, Send the Connect Command
                        ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)
                        TXBuffer.Open = True

                        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)

                        Return False
                    End If

                    ' Every Phase 0 pass refreshes these, not only the master's, always from the
                    ' multi-phase combo box.
                    If Phase = 0 Then
                        'When Configuring is complete, the ActualSP_PROMultiPhaseStructure Variable holds is the value that was last sent to the
                        'inverteregarless of which is inverter is the master.
                        'Since the actual multiphase structure is what matters, set it to the master's multi-phase setting.
                        'ActualSP_PROMultiPhaseStructure also contains the actualy value that the multiphase values, should equal in order for 
                        'the inverter to be communicated with.
                        ActualSP_PROMultiPhaseStructure = fnGetComboBoxValue(fclsMain.cbAdvancedMultiPhaseStructure)
                        UpdateWhichPhasesAreInUse(ActualSP_PROMultiPhaseStructure)
                    End If
                Next Phase
            Next Slave

            'Change the Dsstination SP PRO back to it's original setting.
            ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID, False)

            'Send the Connect Command
            TXBuffer.Open = True

            ConfigWasCommucatedToSPPRO = True

        Else ' Configure a single inverter.
            ' The single inverter is always uploaded as phase 0, slave 0, so it gets no worker
            ' number.
            If Not UploadOneInvertersConfig(0, 0, ConfigureInverterSplash) Then  'single inverter 0,0
                fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)

                Return False
            Else
                ConfigWasCommucatedToSPPRO = True
            End If
        End If

        'LOCK Selected Sentinel value.
        If ConfigWasCommucatedToSPPRO And InverterConfigurationSettingsVersionNumber >= 38 Then

            fnWriteServiceSetting(51732, New UShort() {65535}, enFrom.Write_ConfigSentinel)
        End If


        'Close the splash form and Set the appropriate flags
        If ConfigWasCommucatedToSPPRO Then
            ConfigureInverterSplash.Close()
        End If

        ' Reached only on success, so the inverter now matches the settings and no warning is
        ' shown before the next configure.
        ShowWarningOnConfigOfInverter = False
        ConfigSettingChangeHasNotBeenSavedToInverter = False
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)


        Return ConfigWasCommucatedToSPPRO

    End Function

    Public Function UploadOneInvertersConfig(ByVal Phase As Integer, ByVal Slave As Integer, ByRef ConfigureInverterSplash As splashShowProgress) As Boolean

        'PASSCODE Section
        If CurrentMultiPhaseBelrarexGatewayID = 0 Then
            If Not fclsMain.fnAskForAndVerifyPasscode(ConfigureInverterSplash) Then
                Return False
            End If
        End If

        'CONFIG SETTINGS SECTION
        Dim SlaveToConfigure As UShort = 0
        If Slave > 0 Then
            'Calculate the slave setting only if the inverter is a slave
            SlaveToConfigure = CUShort(Slave * 4 + Phase + 1) 'The first slave is a [1] and not [0] on SP PRO.
        End If

        Dim SlaveString As String = ""
        Dim IsSlaveFlag As Boolean = False
        If fclsMain.cbAdvancedMultiPhaseStructure.Text <> "Disabled" Then
            Select Case Phase
                Case 0
                    SlaveString = "L1 "
                Case 1
                    SlaveString = "L2 "
                Case 2
                    SlaveString = "L3 "
                Case 3
                    SlaveString = "Split "
            End Select
            Select Case Slave
                Case 0
                Case Else
                    SlaveString = SlaveString & "Worker " & Slave.ToString & " "
                    IsSlaveFlag = True
            End Select
        End If


        Dim GenericDownloadMessage As String = "Programming Configuration Settings into the SP PRO"

        ConfigureInverterSplash.ReportConfigOrServiceSettingProgress(GenericDownloadMessage, SlaveString, 20)


        'CONFIG SETTINGS SECTION part 2
        'CREATE WRITE REQUESTS 

        Dim RequestString As String = ""


        'Create Request Variables
        Dim WriteCommonConfigSettingsPartA As New clsMessage
        Dim WriteCommonConfigSettingsPartB As New clsMessage
        Dim WriteCommonConfigSettingsPartC As New clsMessage
        Dim WriteBulkConfigSettingsAppType As New clsMessage
        Dim WriteBulkConfigSettingsBattType As New clsMessage
        Dim WriteBulkConfigSettingsSystemSch As New clsMessage
        Dim SpareMessage As New clsMessage

        'Initialize the arrays required to hold the config data.
        Dim CommonConfigSettings() As UShort
        Dim DefaultApp() As UShort
        Dim DefaultCommon() As UShort
        Dim DefaultSys() As UShort
        Dim DefaultSize() As UShort

        'initialize dynamic arrays.
        ReDim DefaultCommon(196)
        ReDim DefaultSys(8)
        ReDim DefaultSize(7)

        Dim ConfigArray(,) As UShort

        'Load the Global config and adjust the size
        ConfigArray = fnLoadSettingsToArray_Common()


        CommonConfigSettings = Get1DimConfigArrayFrom2DimConfigArray(ConfigArray, Phase)

        If IsSlaveFlag Then 'If the config is for a slave, then route up the factory Common defaults, except for the slave setting
            ' This takes the module-level array itself, not a copy, so the next line writes
            ' SlaveToConfigure into DefaultSlaveConfig_Common, and each worker overwrites the
            ' value left by the previous one.
            CommonConfigSettings = DefaultSlaveConfig_Common
            CommonConfigSettings(206) = SlaveToConfigure
        End If

        'Sort the Common Data
        Array.Copy(CommonConfigSettings, DefaultCommon, 197) '197 settings
        Array.Copy(CommonConfigSettings, 197, DefaultSys, 0, 9) '9 settings
        Array.Copy(CommonConfigSettings, 207, DefaultSize, 0, 8) '8 settings



        'Load the App type config
        If IsSlaveFlag Then 'If the config is for a slave, then route up the factory default App type settings 
            ' This shares the module-level array. The ReDim Preserve below builds a new array, so
            ' DefaultSlaveConfig_App keeps its own length.
            DefaultApp = DefaultSlaveConfig_App
        Else  'set to app typeloaded by user
            ConfigArray = fnLoadSettingsToArray_AppType(fclsMain.cbInverterModel.Text)
            DefaultApp = Get1DimConfigArrayFrom2DimConfigArray(ConfigArray, Phase)
        End If

        'Load the Battery Type config
        ConfigArray = fnLoadSettingsToArray_BattType(fclsMain.cbInverterModel.Text)



        Dim DefaultBatt() As UShort = Get1DimConfigArrayFrom2DimConfigArray(ConfigArray, Phase)

        'Load the System Scheduler config
        ConfigArray = fnLoadSettingsToArray_SystemScheduler()

        Dim SystemSch() As UShort = Get1DimConfigArrayFrom2DimConfigArray(ConfigArray, Phase)

        'Pad block to proper length
        ReDim Preserve DefaultApp(124) '125 length
        ReDim Preserve DefaultBatt(59) '60 length
        ReDim Preserve SystemSch(192) '193 length

        'Adjust for number of settings currently being sent
        If InverterConfigurationSettingsVersionNumber = 39 Then


            ReDim Preserve DefaultSize(0) '1 length 'Variable used to contain the slave setting. Only slave setting is needed to identify the slave being edited.
            ReDim Preserve DefaultApp(BatteryVolts120 - 1) '120 length (adds to this value).  
            ReDim Preserve DefaultBatt(56) '57 length

            'No common or Variables need to be modified because their length did not change.
            ReDim Preserve SystemSch(192) '193 length (adds to this value this value).  
        End If

        'Establish Upload Messages
        WriteCommonConfigSettingsPartA.SetWithCreatedWriteRequest(49152, DefaultCommon, enFrom.Write_ConfigTab_CommonConfigSettings_PartA) 'Doesn't include byte count, so a length of 197
        WriteCommonConfigSettingsPartB.SetWithCreatedWriteRequest(49381, DefaultSys, enFrom.Write_ConfigTab_CommonConfigSettings_PartB) 'Doesn't include byte count, so a length of 9 
        WriteCommonConfigSettingsPartC.SetWithCreatedWriteRequest(49391, DefaultSize, enFrom.Write_ConfigTab_CommonConfigSettings_PartC) 'Doesn't include byte count, so a length of 8
        WriteBulkConfigSettingsAppType.SetWithCreatedWriteRequest(49408, DefaultApp, enFrom.Write_ConfigTab_AppTypeConfigSettings)
        WriteBulkConfigSettingsBattType.SetWithCreatedWriteRequest(49536, DefaultBatt, enFrom.Write_ConfigTab_BattTypeConfigSettings)
        WriteBulkConfigSettingsSystemSch.SetWithCreatedWriteRequest(51200, SystemSch, enFrom.Write_ConfigTab_SystemSchedulerConfigSettings)

        'Send Upload Messages
        TXBuffer.AddRequestToEnd(WriteCommonConfigSettingsPartA)
        WaitAWhile(200, False)
        TXBuffer.AddRequestToEnd(WriteCommonConfigSettingsPartB)
        WaitAWhile(200, False)
        TXBuffer.AddRequestToEnd(WriteCommonConfigSettingsPartC)
        WaitAWhile(200, False)
        TXBuffer.AddRequestToEnd(WriteBulkConfigSettingsAppType)
        WaitAWhile(200, False)

        TXBuffer.AddRequestToEnd(WriteBulkConfigSettingsBattType)
        WaitAWhile(200, False)

        ' Workers never get the schedule request, so it never enters the buffer, and the
        ' completion check below still passes for them.
        If Not IsSlaveFlag AndAlso InverterConfigurationSettingsVersionNumber >= 22 Then
            'Don't Configure the basic schedule for an SP_PRO Slave
            TXBuffer.AddRequestToEnd(WriteBulkConfigSettingsSystemSch)
            WaitAWhile(200, False)
        End If

        'Verify that Upload Messages were received
        Dim WriteBulkConfigSettingsAppTypeIsInBuffer As Boolean
        Dim WriteBulkConfigSettingsBattTypeIsInBuffer As Boolean
        Dim PartAIsInBuffer As Boolean
        Dim PartBIsInBuffer As Boolean
        Dim PartCIsInBuffer As Boolean
        Dim WriteBulkConfigSettingsSystemSchIsInBuffer As Boolean
        Dim SpareMessageIsInBuffer As Boolean
        Dim SPPROIsNotCommissionedByAdvancedMultiPhase As Boolean
        ' This loop ends only through a Return or the Exit While below. It has no time limit, so
        ' it waits until every request has left the buffer or ConnectionStatus changes.
        While True

            PartAIsInBuffer = TXBuffer.IsInBuffer(WriteCommonConfigSettingsPartA.GetRequest)
            PartBIsInBuffer = TXBuffer.IsInBuffer(WriteCommonConfigSettingsPartB.GetRequest)
            PartCIsInBuffer = TXBuffer.IsInBuffer(WriteCommonConfigSettingsPartC.GetRequest)
            WriteBulkConfigSettingsAppTypeIsInBuffer = TXBuffer.IsInBuffer(WriteBulkConfigSettingsAppType.GetRequest)
            WriteBulkConfigSettingsBattTypeIsInBuffer = TXBuffer.IsInBuffer(WriteBulkConfigSettingsBattType.GetRequest)

            WriteBulkConfigSettingsSystemSchIsInBuffer = TXBuffer.IsInBuffer(WriteBulkConfigSettingsSystemSch.GetRequest)

            SpareMessageIsInBuffer = False

            ' ConfigureInverter sets Connected_BusyDownloading before any upload, so any other
            ' status here is taken as a lost connection.
            If Not ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
                'Check to make sure that all requests were sent or all were not sent
                If Not InverterPartiallyConfigured And (PartAIsInBuffer And PartBIsInBuffer And WriteBulkConfigSettingsAppTypeIsInBuffer And WriteBulkConfigSettingsBattTypeIsInBuffer And
                          ((WriteBulkConfigSettingsSystemSchIsInBuffer And SpareMessageIsInBuffer) Or InverterConfigurationSettingsVersionNumber < 22)) Then
                    ConfigureInverterSplash.ReportConfigOrServiceSettingFailure("The Connection has been lost", "None of the configuration settings were programed into the " & SlaveString & "SP PRO")
                ElseIf InverterPartiallyConfigured Then
                    'When partially configured and connection is lost, display a larger warning and ask the user to reconnect and reconfigure
                    ConfigureInverterSplash.ReportConfigOrServiceSettingFailure("The Connection has been lost", "WARNING: The " & SlaveString & "SP PRO did not receive any configuration settings." & vbNewLine & vbNewLine &
                                                                                "It is important to reconnect and retransmit the configuration settings," & vbNewLine &
                                                                                "as the SP PRO system could now be in an unstable state.")
                Else
                    'When partially configured and connection is lost, display a larger warning and ask the user to reconnect and reconfigure
                    ConfigureInverterSplash.ReportConfigOrServiceSettingFailure("The Connection has been lost", "WARNING: The " & SlaveString & "SP PRO received only part of the configuration settings." & vbNewLine &
                                                                                "It is important to reconnect and retransmit the configuration settings," & vbNewLine &
                                                                                "as the SP PRO could now be in an unstable state.")
                End If

                Return False
            End If

            ' Success means every queued request has left the buffer. PartC is required here, and
            ' the schedule is ignored below version 22.
            If Not PartAIsInBuffer And Not PartBIsInBuffer And Not PartCIsInBuffer And Not WriteBulkConfigSettingsAppTypeIsInBuffer And Not WriteBulkConfigSettingsBattTypeIsInBuffer And
               (Not WriteBulkConfigSettingsSystemSchIsInBuffer Or InverterConfigurationSettingsVersionNumber < 22) Then
                If OneOrMoreConfigSettingWasOutOfRange Then
                    'Only Stalled due to some config settings that were out of range, display a warning message
                    ConfigureInverterSplash.ReportConfigOrServiceSettingFailure("Programming of Configuration Settings Failed", "WARNING:" & vbNewLine & SlaveString & "SP PRO deemed one or more settings out of range." & vbNewLine & "Get SP PRO's Configuration to highlight rejected settings.")

                    ' Cleared so that the next upload starts without a stale out-of-range result.
                    OneOrMoreConfigSettingWasOutOfRange = False
                    Return False
                End If

                ConfigureInverterSplash.ReportConfigOrServiceSettingProgress(GenericDownloadMessage, SlaveString & "Success", 400)
                ' Once set, this stays True for the following inverters of a multi-phase run, and
                ' only ConfigureInverter resets it.
                InverterPartiallyConfigured = True 'This is only set when the config has been fully set.

                If InverterConfigurationSettingsVersionNumber >= 21 Then
                    'if successful, check to see if we need to commision the inverter
                    SPPROIsNotCommissionedByAdvancedMultiPhase = False
                    ' The commissioned list is indexed by the current gateway ID, so it must have
                    ' an entry for that ID whenever the multi-phase structure is above 0.
                    If fnGetComboBoxValue(fclsMain.cbAdvancedMultiPhaseStructure) > 0 And Not MultiPhaseListOfInverterIsCommisioned Is Nothing Then
                        If MultiPhaseListOfInverterIsCommisioned(CurrentMultiPhaseBelrarexGatewayID) <> enCommissionedState.StateTrue Then
                            SPPROIsNotCommissionedByAdvancedMultiPhase = True
                        End If
                    End If

                    If ActualSP_PROIsCommissioned <> enCommissionedState.StateTrue Or SPPROIsNotCommissionedByAdvancedMultiPhase Then
                        'if the inverter is not commissioned, commission it.
                        If Not fnCommissionInverter() Then

                            'Verification Failed.  Unable to commission the SP PRO.
                            ConfigureInverterSplash.ReportConfigOrServiceSettingFailure("Commissioning the " & SlaveString & "SP PRO failed", "The Connection has been lost")

                            Return False

                        Else
                            ConfigureInverterSplash.ReportConfigOrServiceSettingProgress(GenericDownloadMessage, SlaveString & "Allowed to start", 400)

                            'The reason why the MultiPhaseListOfInverterIsCommisioned is not set when fnCommissionInverter is called from within ConfiureInverter
                            'is because under all circumstances at the time of configuring, the inverter needs push the change of the button to turn the inverter on.
                            'This only occurs when the button changes from off to on.  Therefore, commision state needs to be changed here rather than in fnCommisionInverter so that fnCommisioninverter can be called multiple times.

                            If MultiPhaseListOfInverterIsCommisioned IsNot Nothing Then
                                MultiPhaseListOfInverterIsCommisioned(CurrentMultiPhaseBelrarexGatewayID) = enCommissionedState.StateTrue
                            End If
                        End If
                    End If
                End If
                Exit While
            End If

            ' DoEvents lets the form process pending messages while polling, so the user can still
            ' act on the UI during the wait. Sleep(10) keeps the loop from spinning at full CPU.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            Application.DoEvents()
        End While

        'PASSCODE Section part 2
        '1. Reset the passcode if it's active.
        If CurrentMultiPhaseBelrarexGatewayID = 0 Then
            TXBuffer.AddWriteRequestToEnd(40962, New UShort() {0}, enFrom.PasscodeDeactivation)
        End If

        Return True
    End Function


End Module
