Option Explicit On

Imports Microsoft.Win32

Partial Module mConfig

#Region "Constants and Enumerations"
    Friend Const ConfigFileExtension As String = "SPLC"
    Friend Const DefaultFileNameForNewConfigFile As String = "NewConfigurationFile"
    ''' <summary>
    ''' Voltage used to turn kW limits into amps below.
    ''' </summary>
    Friend Const ACSourcePowerACVoltage As Integer = 240
    Friend Const BatteryVolts120 As Integer = 120
    Friend Const GenerationManagementExportPowerFactor As Single = 1.2F
    Friend Const ACSourceImportExportMinSeparationkW As Single = 0F
#End Region

#Region "GLOBAL ENUMERATIONS & TYPES"
    Friend Enum enConfigTabViewMode
        GetConfig                       ' The Tabs are currently being used to display config received from unit
        ConfigControlsAllAvailable      ' The Tabs are currently being used to configure the unit, currently no Application or Battery Type defined
        ConfigControlsRestricted        ' The Tabs are currently being used to configure the unit, currently Application Nad or Battery Type defined but sub menus are not locked
        ConfigControlsLockedForUser     ' The Tabs are currently being used to configure the unit, currently Application and Battery Type defined and sub menus are     locked
        'Enumeration to store the three Views on the Configuration Tab
        QuickStart
        Settings
        AdvancedSettings
    End Enum
#End Region

#Region "GLOBAL VARIABLES"
    ' NOTE: Keep Variable in the same order that they appear in the Site Config XML and on the Configuration form
    ' Case does not matter in XML but in VB it creates confusion if it is not consistent.
    '
    ' Make all global variables used by the configuration function in this one Module
    '
    Friend CurrentApplicationType As String
    Friend CurrentMultiPhaseStructure As String
    Friend CurrentBatterylessMode As String
    Friend CurrentBatteryType As String
    Friend CurrentRegion As String
    Friend CurrentDigitalControlOutput As String
    Friend CurrentAnalogControlOutput As String
    Friend CurrentAnalogControlOutput_L2 As String
    Friend CurrentAnalogControlOutput_L3 As String
    Friend CurrentAnalogControlOutput_L4 As String
    Friend CurrentGeneratorRunOutput As String
    Friend CurrentGeneratorStartOutput As String
    Friend CurrentAlarmOutput As String
    Friend CurrentAcLoadKwhCtrlOutput As String
    Friend CurrentAcLoadKwhCtrlOutput_L2 As String
    Friend CurrentAcLoadKwhCtrlOutput_L3 As String
    Friend CurrentAcLoadKwhCtrlOutput_L4 As String
    Friend CurrentAcLoadKwCtrlOutput As String
    Friend CurrentAcLoadKwCtrlOutput_L2 As String
    Friend CurrentAcLoadKwCtrlOutput_L3 As String
    Friend CurrentAcLoadKwCtrlOutput_L4 As String
    Friend CurrentExternalRegulatorBypass As String
    Friend CurrentExternalRegulatorControl As String
    Friend CurrentAcCoupledInverterControl As String
    Friend CurrentZeroPercentAcCoupledControl As String
    Friend CurrentZeroPercentAcCoupledControl_L2 As String
    Friend CurrentZeroPercentAcCoupledControl_L3 As String
    Friend CurrentZeroPercentAcCoupledControl_L4 As String
    Friend CurrentExternalMaximumPowerPoint As String
    Friend CurrentRemoteAcInputContactor As String
    Friend CurrentRemoteAcInputContactor_L2 As String
    Friend CurrentRemoteAcInputContactor_L3 As String
    Friend CurrentRemoteAcInputContactor_L4 As String
    Friend CurrentAcSourceInToleranceOutput As String
    Friend CurrentAcSourceInToleranceOutput_L2 As String
    Friend CurrentAcSourceInToleranceOutput_L3 As String
    Friend CurrentAcSourceInToleranceOutput_L4 As String
    Friend CurrentHighBatteryAlert As String
    Friend CurrentHighBatteryAlert_L2 As String
    Friend CurrentHighBatteryAlert_L3 As String
    Friend CurrentHighBatteryAlert_L4 As String
    Friend CurrentInitialOutput As String
    Friend CurrentInitialOutput_L2 As String
    Friend CurrentInitialOutput_L3 As String
    Friend CurrentInitialOutput_L4 As String
    Friend CurrentBulkOutput As String
    Friend CurrentBulkOutput_L2 As String
    Friend CurrentBulkOutput_L3 As String
    Friend CurrentBulkOutput_L4 As String
    Friend CurrentAbsorbOutput As String
    Friend CurrentAbsorbOutput_L2 As String
    Friend CurrentAbsorbOutput_L3 As String
    Friend CurrentAbsorbOutput_L4 As String
    Friend CurrentFloatOutput As String
    Friend CurrentFloatOutput_L2 As String
    Friend CurrentFloatOutput_L3 As String
    Friend CurrentFloatOutput_L4 As String
    Friend CurrentEqualiseOutput As String
    Friend CurrentEqualiseOutput_L2 As String
    Friend CurrentEqualiseOutput_L3 As String
    Friend CurrentEqualiseOutput_L4 As String
    Friend CurrentSoCOutput As String
    Friend CurrentSoCOutput_L2 As String
    Friend CurrentSoCOutput_L3 As String
    Friend CurrentSoCOutput_L4 As String
    Friend CurrentBatteryVoltageOutput As String
    Friend CurrentBatteryVoltageOutput_L2 As String
    Friend CurrentBatteryVoltageOutput_L3 As String
    Friend CurrentBatteryVoltageOutput_L4 As String
    Friend CurrentTimedAssertOutput As String
    Friend CurrentTimedAssertOutput_L2 As String
    Friend CurrentTimedAssertOutput_L3 As String
    Friend CurrentTimedAssertOutput_L4 As String
    Friend CurrentBackupSelectOutput As String
    Friend CurrentBackupSelectOutput_L2 As String
    Friend CurrentBackupSelectOutput_L3 As String
    Friend CurrentBackupSelectOutput_L4 As String
    Friend CurrentAcCoupledAlarmOutput As String
    Friend CurrentAcCoupledAlarmOutput_L2 As String
    Friend CurrentAcCoupledAlarmOutput_L3 As String
    Friend CurrentAcCoupledAlarmOutput_L4 As String

    Friend cbBatteryType_textChangedIsRunning As Boolean  ' the cbBatteryType_textChanged sub gets unwanted event when the Batt Type is changed via Download

    Friend TextOfHeadingLabel As String   ' Used in the Get and Set Config Data to print on the main sitxting windonw

    Friend gConfigTabViewMode As enConfigTabViewMode ' Global Variable to keep track of the config tab mode that the user is configuring in
    Friend UserConfigFileLoadedOk As Boolean
#End Region

#Region "GLOBAL CONSTANTS - USED IN DECISION MAKING AND SETUP STAGES"

#Region "Setup"
    Friend ChangeHighlightingEnabled As Boolean = True
    Friend Const APPLICATION_TYPE_SETTINGS As String = "APPLICATION TYPE SETTINGS:"
    Friend Const BATTERY_TYPE_SETTINGS As String = "BATTERY TYPE SETTINGS:"
    Friend Const SYSTEM_SCHEDULER_SETTINGS As String = "SYSTEM SCHEDULER SETTINGS:"
    Friend Const SYSTEM_SCHEDULER_NAMES As String = "SYSTEM SCHEDULER NAMES:"
    Friend Const PRIORITY_ As String = "Priority "
#End Region

    '********************************************************************************************
#Region "User Safety - For the most part these two are the users mist trusted safety values until one determined that it is SAFE to increase them"
    ' "USER SAFTY" Max and Min AC source input power values to the inverter, actual is the maximum shipped value, extreme is the maximum that the inverter can manufacturely take
    ' This top section is for normal limits as shipped
    Friend Const ACSourcePowerPowerFactor As Decimal = 0.8
    Friend Const ACSourcePowerMaxKW As Decimal = 50
    ''' <summary>
    ''' 50 kW at 240 V is 208.33 A, rounded to 208.3. 62.5 kVA is 50 kW divided by the 0.8 power
    ''' factor.
    ''' </summary>
    Friend Const ACSourcePowerMaxA As Decimal = 208.3
    Friend Const ACSourcePowerMaxKVA As Decimal = 62.5

    ' This bottom section is for extreme use cases where a customer has extreme Load and a conservative AC Source Power needs
    Friend ACSourcePowerMaxExtremeKW As Decimal = 250

    ' These are the current transfer limitations at 240Vac
    Friend MaxTransferKW As Decimal = ACSourcePowerMaxKW
    ''' <summary>
    ''' Module fields are initialised in the order they are declared, so MaxTransferKW must stay
    ''' above this line. With 50 kW this gives 1000 * 50 / 240 = 208.33 A, and 50 / 0.8 = 62.5 kVA
    ''' below. These are worked out once at start and do not follow later changes to MaxTransferKW.
    ''' </summary>
    Friend MaxTransferA As Decimal = 1000 * MaxTransferKW / ACSourcePowerACVoltage
    Friend MaxTransferKVA As Decimal = MaxTransferKW / ACSourcePowerPowerFactor

    ' These are the extensible defaults that the real values are set to which the transfer limits may be raised to
    Friend ACSourcePowerCTExtensibleMaxKW As Decimal = 50
    Friend ACSourcePowerCTExtensibleMaxA As Decimal = 208.3
    Friend ACSourcePowerCTExtensibleMaxKVA As Decimal = 62.5

    ' These are the current island limitations at 240Vac
    Friend MaxIslandingKW As Decimal = ACSourcePowerMaxKW
    ''' <summary>
    ''' Same order rule as the transfer limits: 50 kW gives 208.33 A at 240 V and 62.5 kVA at 0.8
    ''' power factor.
    ''' </summary>
    Friend MaxIslandingA As Decimal = 1000 * MaxIslandingKW / ACSourcePowerACVoltage
    Friend MaxIslandingKVA As Decimal = MaxIslandingKW / ACSourcePowerPowerFactor

    ' Minimum values
    Friend Const ACSourcePowerMinA As Decimal = 0.4
    Friend Const ACSourcePowerMinKW As Decimal = 0.1
    Friend Const ACSourcePowerMinKVA As Decimal = 0.1

    Friend ShowWarningOnConfigOfInverter As Boolean = True

#End Region

    '********************************************************************************************
#Region "SAFTY MARGINS (COMMON ACROSS APP TYPES)"

    'Safety Margin to try and stop the software from selecting HI DC Volts High as the user tries to setup the high battery voltage alarm
    Friend Const SafetyMargin_HiDCVolts As Decimal = 1.3333                             ' Points (not percent), relative to nominal float voltage

    '#################################################################################
    'Safety Margin to try and stop the software from accidently selecting HI DC Volts High as the user tries to clear it
    ' this value is percent (not points) and is relative to HI DC Volts High trip point (Not nominal float voltage)
    Friend Const SafetyMargin_HiDCVoltsClear As Decimal = 1.32

    '#################################################################################
    ' The following two constants are to push the inverter up by a small amount so that the following scenario in AGS does not occur
    Friend Const SafetyMargin_InitialReturnToFloat As Decimal = 0.995                        ' Fraction of restart SoC ( Restart SoC for Initial return to Float selection)
    Friend Const SafetyMargin_InitialReturnToFloat_LeadAcidWarning As Decimal = 0.95         ' Volts/Cell
    Friend Const SafetyMargin_InitialReturnToFloat_LithiumCustomWarning As Decimal = 0.98    ' SoC %

    '#################################################################################
    Friend Const SatefyMargin_ChargeOverrideMinSoCSeparationPercent As Decimal = 0          ' Percent normalised for  . Modifies the shutdown SoC
    Friend Const SafetyMargin_GeneratorAutoStartMinSoCSeparationPercent As Decimal = 1      ' Percent normalised for  . Modifies the shutdown SoC
    Friend Const SafetyMargin_SupportSoCOverShutdownSoCSeparationPercent As Decimal = 2     ' Percent normalised for  . Modifies the shutdown SoC
#End Region

    '********************************************************************************************
    Friend Const SafetyMargin_MaxRecommendedChargeVoltage As Decimal = 162                  ' Volts.
#End Region

#Region "MODULE LEVEL VARIABLES"

    ' NOTE: we let the compiler initialise numeric, boolean, date and string variables to zero, False, 1/1/0001 and "" by default.

    Friend InteractWithUserRegardingConfigSettingChanges As Boolean = True
    Friend OutputSelectionMethodIsRunning As Boolean = False    ' To prevent runing the Subs when configuring from downloaded settings, as opposed to direct user input
    Friend cbApplicationType_textchangedIsRunning As Boolean = False
    Friend cbBatterylessMode_textChangedIsRunning As Boolean = False
    Friend cbAdvancedMultiPhaseStructure_textChangedIsRunning As Boolean = False    ' the cbApplicationType_textChanged sub gets unwanted event when the App Type is changed via Download
    Friend cbRegion_textchangedIsRunning As Boolean = False
    Friend GetTextOfLabelSucceeded As Boolean = False

    ''' <summary>
    ''' A new session counts as not yet sent to the inverter but with nothing unsaved to file.
    ''' </summary>
    Friend ConfigSettingChangeHasNotBeenSavedToFile As Boolean = False
    Friend ConfigSettingChangeHasNotBeenSavedToInverter As Boolean = True
    Friend CurrentConfigFileNameAndLoc As String = ""
#End Region

#Region "MODULE LEVEL LOCAL VARIABLES"
    ' private variables used by only one function, though the value is kept over subsequent
    ' Calls to the function
    Private InverterConfiguredWithCommonSettings As Boolean = False
    Private InverterConfiguredWithAppTypeSettings As Boolean = False
    Private InverterConfiguredWithBattTypeSettings As Boolean = False
    Private InverterPartiallyConfigured As Boolean = False
    Private HighlightsIntabInverter As Integer = 0
    Private HighlightsIntabBattery As Integer = 0
    Private HighlightsIntabCharger As Integer = 0
    Private HighlightsIntabAC_Source As Integer = 0
    Private HighlightsIntabACInput As Integer = 0
    Private HighlightsIntabGenControllerSettings As Integer = 0
    Private HighlightsIntabGenAutoRun As Integer = 0
    Private HighlightsIntabSystem As Integer = 0
    Private HighlightsIntabIO As Integer = 0
    Private HighlightsIntabShunts As Integer = 0
    Private HighlightsIntabUnExposedSettings As Integer = 0
#End Region

    ' Thses are dummy slaves config, they are used to prevent an ever increasing ammount of 
    ' code that gets and sets the slave config as the number increaases over time
    Dim DefaultSlaveConfig_Common(223) As UInt16
    Dim DefaultSlaveConfig_App(127) As UInt16

    Friend ConfigFeatureIsDropped As Boolean = False     ' used so that when the config tab is dropped from BELRAREX then 
    Dim DisplayAllConfigErrorsAtOnce As enDisplayConfigErrors = enDisplayConfigErrors.Singles
    Dim SummaryOfAllConfigErrors As String = ""

    Sub SetState(ByVal state As Byte)
        ' Only these three states change the buttons. Any other state leaves their enabled state
        ' as it was.
        If state = enBelraRexState.eBelraRex_connected_offline_RIU_Is_Ready Then ' Set config button enabled
            fclsMain.btnGetInvertersConfig.Enabled = True
            fclsMain.btnConfigureInverter.Enabled = True
            ' These two strip menu items will show the same status as the global Get Config and Sell Config buttons.
            fclsMain.GetConfigurationToolStripMenuItem.Enabled = True
            fclsMain.SetConfigurationToolStripMenuItem.Enabled = True
        ElseIf state = enBelraRexState.RIU_Is_NOT_Present Then ' Set config button disabled
            fclsMain.btnGetInvertersConfig.Enabled = False
            fclsMain.btnConfigureInverter.Enabled = False
            ' These two strip menu items will show the same status as the global Get Config and Sell Config buttons.
            fclsMain.GetConfigurationToolStripMenuItem.Enabled = False
            fclsMain.SetConfigurationToolStripMenuItem.Enabled = False
        ElseIf state = enBelraRexState.Error1_StateChange_Critical_Communication_Timeout_within_in_Set_Mode Then ' Set config button disabled
            fclsMain.btnGetInvertersConfig.Enabled = False
            fclsMain.btnConfigureInverter.Enabled = False
            ' These two strip menu items will show the same status as the global Get Config and Sell Config buttons.
            fclsMain.GetConfigurationToolStripMenuItem.Enabled = False
            fclsMain.SetConfigurationToolStripMenuItem.Enabled = False
        End If
    End Sub

    Sub InitConfig()

        ' Initialise the flags used for tracking if each tab has been used for download or configure
        ' Threee states:
        '   enConfigTabViewMode.GetConfig
        '   enConfigTabViewMode.ConfigControlsAllAvailable
        '   enConfigTabViewMode.ConfigControlsLockedForUser
        fclsMain.tabInverter.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabBattery.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabCharger.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabAC_Source.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabACInput.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabGenControllerSettings.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabGenAutoStart.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabSystem.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabIO.Tag = enConfigTabViewMode.GetConfig
        fclsMain.TabShunts.Tag = enConfigTabViewMode.GetConfig
        fclsMain.tabUnExposedSettings.Tag = enConfigTabViewMode.GetConfig

        ' Highlighting stays off for the whole load and is turned back on only after whichever
        ' config was chosen has loaded.
        ChangeHighlightingEnabled = False

        Dim LoadDefaultConfig As Boolean = True          ' Assume load default, thsi may set to false
        ' The last config is only looked for on a start that is not normal, or when loading the
        ' last site on startup is set. Otherwise defaults are loaded.
        If Not NormalBelraRexStart Or LoadLastSiteOnStartup Then
            ' Determine the last config used (most similar to the last site used)
            If fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text <> "" And System.IO.File.Exists(fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text) Then
                CurrentConfigFileNameAndLoc = fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text
                subSaveCurrentConfigFileNameAndLocToRegistry()
            End If
            ' Defaults are loaded here, and LoadDefaultConfig is still True, so they are loaded
            ' again at the end of this sub.
            If CurrentSiteFileNameAndLoc <> "" And fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = "" Then ' Site has license to use this feature but there is no saved link
                LoadDefaultConfigSettings()
            Else
                CurrentConfigFileNameAndLoc = GetRegistryValueString("CurrentConfig", "", "")
                If CurrentConfigFileNameAndLoc <> "" Then ' if it has not been set then it is not worth checking the file as it will fail and report accordingly
                    If System.IO.File.Exists(CurrentConfigFileNameAndLoc) Then
                        ' Cleared before the load is tried, so a failed load falls back to
                        ' defaults once here and not again at the end.
                        LoadDefaultConfig = False
                        If LoadUserDefinedConfigSettings(CurrentConfigFileNameAndLoc, False) Then
                            fclsMain.tbConfigFileWhichIsAssociatedToCurrentSite.Text = CurrentConfigFileNameAndLoc
                        Else
                            LoadDefaultConfigSettings()
                        End If
                    End If
                End If
            End If
        End If
        If LoadDefaultConfig Then
            CurrentConfigFileNameAndLoc = ""
            LoadDefaultConfigSettings()
        End If

        ChangeHighlightingEnabled = True


    End Sub

    Sub subSaveCurrentConfigFileNameAndLocToRegistry()
        ' Save CurrentConfigFileAndWorkBookNameDuringLastShutdown to Registry ..CurrentUser\Software\VB and VBA Program Settings\BELRAREX\MRU
        '
        '   Name:       CurrentConfig,                                  Type       "REG_SZ"'
        '   Data:       CurrentConfigFileNameAndLoc,                    Value     <string>
        '
        Try
            ' Any registry failure ends up in the empty Catch, so callers get no error and the
            ' stored name may be left unchanged.
            Dim pRegKey As RegistryKey
            pRegKey = My.Computer.Registry.CurrentUser.CreateSubKey(RegistryPathUser)
            If pRegKey IsNot Nothing Then
                If CurrentConfigFileNameAndLoc <> "" Then
                    pRegKey.SetValue("CurrentConfig", CurrentConfigFileNameAndLoc, RegistryValueKind.String)
                ElseIf CurrentSiteFileNameAndLoc <> "" And NormalBelraRexStart Or Not NormalBelraRexStart Then
                    pRegKey.SetValue("CurrentConfig", "", RegistryValueKind.String)
                Else ' No need to do anything
                End If
            End If
            pRegKey.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on (saved, or the user chose No) and False when the save
    ''' failed or the user cancelled.
    ''' </summary>
    Function fnWouldYouLikToSaveConfigChanges() As Boolean

        Dim ErrMsg As String

        ' When running from the command line to fetch a site file from the config, pending changes
        ' are dropped so the user is never prompted.
        If FoundCLI_Download_SiteFile Then  ' if we are the CLI and going to get a site definition file from the config file then we don't care if there was a change or not when setting the new config
            ConfigSettingChangeHasNotBeenSavedToFile = False
        End If

        If ConfigSettingChangeHasNotBeenSavedToFile Then             ' At this stage they have already made their selection
            ErrMsg = "Do you want to save the changes to the current Unit Configuration?"
            ' MsgBoxResult and DialogResult share the values for Yes, No and Cancel, so the
            ' comparison holds. Closing the box with the window button returns Cancel.
            Select Case MessageBox.Show(ErrMsg, "BELRAREX", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                Case MsgBoxResult.Yes
                    ' save and save to Inverter
                    If fnSaveConfigOrSaveConfigAs(False, False) Then
                        Return True
                    Else
                        Return False
                    End If
                Case MsgBoxResult.No
                    ' Don't save now
                    Return True
                Case MsgBoxResult.Cancel
                    ' Abort Configuration, don't save and don't set to the inverter
                    Return False
            End Select
        Else
            Return True
        End If
        ' All three buttons return above, so this line only gives False if reached.
        Return Nothing
    End Function

    Function fnLoadNewConfigForUser() As Boolean
        ' Defaults are only loaded when the user did not cancel the save prompt.
        If Not fnWouldYouLikToSaveConfigChanges() Then Return False
        LoadDefaultConfigSettings()
        Return True

    End Function

    Function fnAllowUserToSelectConfigAndLoadIt() As Boolean
        If Not fnWouldYouLikToSaveConfigChanges() Then Return False
        ' Now we have covered the change if any since the last file save

        Dim newDialog As New OpenFileDialog

        ' Now we have covered the change if any since the last file save if any, get new config from what the user selects
        If CurrentSiteFileNameAndLoc <> "" Then
            newDialog.InitialDirectory = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc)
        ElseIf CurrentSiteFolderRootDirectory <> "" Then
            newDialog.InitialDirectory = CurrentSiteFolderRootDirectory
        Else ' launch the OpenFileDialog in the user's documents folder
            newDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If

        ' If they then select a new
        newDialog.Title = "Please Select A Configuration File To Load"
        ' The extension matches ConfigFileExtension, so a change to one needs the other changed
        ' too.
        newDialog.Filter = "BELRAREX Configuration Files (*.SPLC)|*.SPLC"
        newDialog.FilterIndex = 1
        newDialog.FileName = ""
        ' Anything but Cancel loads the chosen file. The result of the load is not passed back.
        If newDialog.ShowDialog <> DialogResult.Cancel Then
            LoadUserDefinedConfigSettings(newDialog.FileName, True)
        End If
        newDialog.Dispose()

        ' True only means the save prompt was not cancelled, not that a new file was loaded.
        Return True

    End Function

    Public Sub LoadDefaultSlaveConfigSettings()
        ' This Sub Create a new config file based on teh default file Parts. it then extracts the correct 
        ' type of settings for the unit selected.

        ' If information is extracted from the default Settings Template then buffers for the slave config are assumed to be the correct size


        Dim Index As Integer = 4
        Dim CopyTo As Integer = 0

        ' Copies common settings until the APPLICATION TYPE SETTINGS header row is reached. The
        ' template must hold that header and then the BATTERY TYPE SETTINGS header after it, or
        ' the index runs past the table.
        While DefaultSettingsTemplate.DefaultConfigurationFile(Index, 0) <> APPLICATION_TYPE_SETTINGS
            ' Grows the buffer when the template holds more than the 224 common entries it was
            ' sized for, keeping what was already copied.
            If CopyTo > UBound(DefaultSlaveConfig_Common) Then
                ReDim Preserve DefaultSlaveConfig_Common(CopyTo)
            End If
            ' Val gives 0 for text that is not a number, and CUShort rounds the result to a whole
            ' number.
            DefaultSlaveConfig_Common(CopyTo) = CUShort(Val(DefaultSettingsTemplate.DefaultConfigurationFile(Index, 1)))
            Index += 1
            CopyTo += 1
        End While

        ' Steps over the APPLICATION TYPE SETTINGS header row itself before copying the
        ' application settings from zero.
        Index += 1
        CopyTo = 0
        While DefaultSettingsTemplate.DefaultConfigurationFile(Index, 0) <> BATTERY_TYPE_SETTINGS
            If CopyTo > UBound(DefaultSlaveConfig_App) Then
                ReDim Preserve DefaultSlaveConfig_App(CopyTo)
            End If
            DefaultSlaveConfig_App(CopyTo) = CUShort(Val(DefaultSettingsTemplate.DefaultConfigurationFile(Index, 1)))
            Index += 1
            CopyTo += 1
        End While

        ' These fixed positions are written after both copy loops so the loops cannot overwrite
        ' them. The buffers start at 224 and 128 entries, so every index used below exists even if
        ' the template is shorter.
        DefaultSlaveConfig_Common(70) = 0   ' Bit Oriented Control, particularly DCVoltsSafetyMarginNotAchieved (i.e. keep this at zero as the value is used in the AGS code to prevent the state change slipping to Sync)
        DefaultSlaveConfig_Common(71) = 0   ' Bit Oriented Control 2.
        DefaultSlaveConfig_Common(100) = 0
        DefaultSlaveConfig_Common(105) = 0  ' Transformers, particularly SetpointIsZero (i.e. keep this at zero as the value is used in the AGS code to prevent the state change slipping to Sync)
        DefaultSlaveConfig_Common(106) = 0  ' Transformers 2 (i.e. keep this at zero as the value is used in the AGS code to prevent the state change slipping to Sync)
        DefaultSlaveConfig_Common(109) = 0  ' Temp Compensation, particularly SetpointIsZero (i.e. keep this at zero as the value is used in the AGS code to prevent the state change slipping to Sync)

        ' Takes the site's multi-phase structure instead of the template value.
        DefaultSlaveConfig_Common(205) = CurrentMultiPhaseSiteStructure  ' Generally the AdvancedMultiPhaseStructure is zero but Needs to be corRECTED FOR SYSTEMS LEFT OPEN AFTER A CRASHED

        DefaultSlaveConfig_App(1) = 0        ' LIButtonControl, particularly SetpointIsZero (i.e. keep this at zero as the value is used in the AGS code to prevent the state change slipping to Sync)
        DefaultSlaveConfig_App(5) = 0        ' Assert, particularly SetpointIsZero          (i.e. keep this at zero as the value is used in the AGS code to prevent the state change slipping to Sync)

        With fclsMain  ' to reduce object qualification
            '
            ' Map Single Decimal Places
            DefaultSlaveConfig_Common(0) = fnGetComboBoxValue(.cbApplicationType)
            DefaultSlaveConfig_Common(113) = fnGetNumericalValue(.nudStatOfChargeShutdownSoC)
            DefaultSlaveConfig_Common(133) = fnGetCTRatioValue(.nudExternalCTRatio)
            DefaultSlaveConfig_Common(2) = fnGetComboBoxValue(.cbBeeperControl)
            DefaultSlaveConfig_Common(3) = fnGetTimeValue(.dtpBeeperLockoutStartTime)
            DefaultSlaveConfig_Common(4) = fnGetTimeValue(.dtpBeeperLockoutStopTime)
            DefaultSlaveConfig_Common(155) = fnGetDayFromDayMonthDTPWBC(.dtpYearToDateRollOverDate)
            DefaultSlaveConfig_Common(156) = fnGetMonthFromDayMonthDTPWBC(.dtpYearToDateRollOverDate)
            DefaultSlaveConfig_Common(54) = fnGetDetailedDataLogInterval(.cbDetailedDataLogInterval)
            DefaultSlaveConfig_Common(128) = fnGetComboBoxValue(.cbSystemFaultRecovery)
            DefaultSlaveConfig_Common(129) = fnGetComboBoxValue(.cbNominalFrequency)

            ' The unit stores the worker count minus one, so 4 workers in the control is written
            ' as 3.
            DefaultSlaveConfig_Common(208) = CUShort(fnGetNumericalValue(.nudAdvancedMultiphaseNumberOfWorkers) - 1)
            DefaultSlaveConfig_Common(209) = fnGetNumericalValue(.nudExternalContactorPullInTime)
            DefaultSlaveConfig_Common(210) = fnGetNumericalValue(.nudExternalContactorReleaseTime)
            DefaultSlaveConfig_App(65) = fnGetComboBoxValue(.cbGridFailBeeper)
            DefaultSlaveConfig_App(16) = fnGetComboBoxValue(.cbUnitFaultRecovery)

        End With

    End Sub

    ' Provides read only access to the default slave config.
    Public Function GetDefaultCommonConfigValue(ByVal Setting As UInt32) As UInt16
        ' Setting is expected to be at or above &HC000; the offset from that base picks the
        ' template row. Offsets above 197 sit 32 rows lower, so &HC005 reads row 9 and &HC0D0
        ' (offset 208) reads row 180 after the 32 row shift and the 4 header rows.
        Dim Index As UInt32 = Setting - &HC000UI
        If (Index > 197UI) Then
            Index -= 32UI
        End If

        ' Skips the same four leading template rows that LoadDefaultSlaveConfigSettings skips by
        ' starting at Index 4, so both read the same row for the same setting.
        Index += 4UI
        ' Reads the template directly, not DefaultSlaveConfig_Common, so the zeroed entries and
        ' the values taken from the form controls are not reflected here.
        Return CUShort(Val(DefaultSettingsTemplate.DefaultConfigurationFile(CInt(Index), 1)))
    End Function

End Module
