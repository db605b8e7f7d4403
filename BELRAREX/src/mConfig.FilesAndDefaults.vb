Imports BELRAREX.mGLOBALS
Partial Module mConfig

#Region " CONSTANTS "
    ' Constants for Updated BELRAREX Config File CSV 
#End Region ' CONSTANTS


    '   U S E   D E F A U L T   C O N F I G   S E T T I N G S   O N   F I L E   T O   H E L P   U P D A T E   A R R A Y   S O    I T   I S   N O W   ' V E R Y   M U C H   '   B A C K W A R D S  ( A N D   F O R W A R D S )   C O M P A T I B L E 
    ' ______________________________________________________________________________________________________________________________________________________
    Public Function MergeDefaultConfigSettingsFromFileToArray(ByVal NewConfigArray(,) As String, ByVal OldConfigArray(,) As String) As String(,)
        ' Copies values from OLD ARRAY TO NEW ARRAY, section by section: COMMAND, APPLICATION, then BATTERY AND SCHEDULER SETTINGS
        '
        ' Set LAST column to copy 
        Dim NumColumnsInArray As Integer = OldConfigArray.GetLength(1)
        ' Set FIRST row of NewConfigArray to begin saving settings to
        '   (Setting to row 4 because that is where the first default value is saved to the "New" default file.
        '       Also, the first three rows are the top three rows on the CSV file, which show the update and software version.
        '       Saving over the top of these rows is a Bad Idea)
        Dim BelraRex_Row_NewConfigArrays As Integer = 4
        ' Set FIRST row of OldConfigArray to copy settings from 
        Dim BelraRex_Row_OldConfigArray As Integer = 4

        '   C O P Y   C O M M A N D   I N T E R F A C E   S E T T I N G S
        While (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 0) = APPLICATION_TYPE_SETTINGS)) And (Not (NewConfigArray(BelraRex_Row_NewConfigArrays, 0) = APPLICATION_TYPE_SETTINGS)) ' while not at end of section
            ' check that the row has some data in it before trying to copy 
            '       column 1 to 4 data cells should have numeric data in them
            If (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 0) = "")) Or (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 1) = " 0")) Then 'IF NOT AT THE END OF THE LAST SETTING
                NewConfigArray(BelraRex_Row_NewConfigArrays, 1) = Val(OldConfigArray(BelraRex_Row_OldConfigArray, 1)).ToString
                If NumColumnsInArray >= 5 Then
                    NewConfigArray(BelraRex_Row_NewConfigArrays, 2) = Val(OldConfigArray(BelraRex_Row_OldConfigArray, 2)).ToString
                    NewConfigArray(BelraRex_Row_NewConfigArrays, 3) = Val(OldConfigArray(BelraRex_Row_OldConfigArray, 3)).ToString
                    NewConfigArray(BelraRex_Row_NewConfigArrays, 4) = Val(OldConfigArray(BelraRex_Row_OldConfigArray, 4)).ToString
                End If
            End If
            BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
            BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1
        End While

        ' Find start of APPLICATION TYPE SETTINGS
        While NewConfigArray(BelraRex_Row_NewConfigArrays, 0) <> APPLICATION_TYPE_SETTINGS
            BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
        End While
        While OldConfigArray(BelraRex_Row_OldConfigArray, 0) <> APPLICATION_TYPE_SETTINGS
            BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1
        End While
        ' ADVANCE TO FIRST row after header cell with the setting name
        BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
        BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1

        '   C O P Y   A P P L I C A T I O N   T Y P E   S E T T I N G S
        While (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 0) = BATTERY_TYPE_SETTINGS)) And (Not (NewConfigArray(BelraRex_Row_NewConfigArrays, 0) = BATTERY_TYPE_SETTINGS)) ' while not at end of section
            ' check that the row has some data in it before trying to copy 
            If (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 0) = "")) Or (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 1) = " 0")) Then 'IF NOT AT THE END OF THE LAST SETTING
                NewConfigArray(BelraRex_Row_NewConfigArrays, 1) = Val(OldConfigArray(BelraRex_Row_OldConfigArray, 1)).ToString
            End If
            BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
            BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1
        End While

        ' Find start of BATTERY TYPE SETTINGS, for both the new array and the Imported Config settings
        While NewConfigArray(BelraRex_Row_NewConfigArrays, 0) <> BATTERY_TYPE_SETTINGS
            BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
        End While
        While OldConfigArray(BelraRex_Row_OldConfigArray, 0) <> BATTERY_TYPE_SETTINGS
            BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1
        End While
        ' ADVANCE TO FIRST row after header cell with the setting name
        BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
        BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1

        '   C O P Y   B A T T E R Y   A N D   S C H E D U L E R   S E T T I N G S   T O   T H E   E N D   O F   T H E   A R R A Y S
        While (BelraRex_Row_OldConfigArray < OldConfigArray.GetLength(0)) And (BelraRex_Row_NewConfigArrays < NewConfigArray.GetLength(0))
            If (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 0) = "")) Or (Not (OldConfigArray(BelraRex_Row_OldConfigArray, 1) = " 0")) Then 'IF NOT AT THE END OF THE LAST SETTING
                NewConfigArray(BelraRex_Row_NewConfigArrays, 1) = Val(OldConfigArray(BelraRex_Row_OldConfigArray, 1)).ToString
            End If
            BelraRex_Row_NewConfigArrays = BelraRex_Row_NewConfigArrays + 1
            BelraRex_Row_OldConfigArray = BelraRex_Row_OldConfigArray + 1
        End While
        Return NewConfigArray
    End Function

    Public Function subCheckConfigArrayAgainstDefaults(ByVal DefaultConfigArray(,) As String, ByVal ConfigArrayToBeChecked(,) As String) As Boolean
        If DefaultConfigArray.GetLength(0) > ConfigArrayToBeChecked.GetLength(0) Then
            Return False
        ElseIf DefaultConfigArray.GetLength(1) > ConfigArrayToBeChecked.GetLength(1) Then
            Return False
        Else

            For BelraRex_Row_ConfigArrays As Integer = 4 To DefaultConfigArray.GetLength(0) - 1
                If String.Compare(DefaultConfigArray(BelraRex_Row_ConfigArrays, 0), ConfigArrayToBeChecked(BelraRex_Row_ConfigArrays, 0), False) <> 0 Then
                    Return False
                End If
            Next
            Return True
        End If

    End Function


    Public Function subSaveConfigSettingsToFile(ByVal FilenameAndPathOfFileToCreate As String) As Boolean
        ' First, load the four current setting value arrays from their repective input fields
        ' Lastly, create and write the config to file 
        '
        ' Create and initialise arrays to hold value arrangements 
        Dim InverterModel As String = fclsMain.cbInverterModel.Text
        Dim ValueArray_Common(,) As UShort
        Dim ValueArray_AppType(,) As UShort
        Dim ValueArray_BattType(,) As UShort
        Dim ValueArray_SchedType(,) As UShort
        'LOAD CONFIG VALUES FROM FORM INTO FOUR ARRAYS IN THE SAME FORMAT AS USED IN CSV FILE
        ValueArray_Common = fnLoadSettingsToArray_Common()
        ValueArray_AppType = fnLoadSettingsToArray_AppType(InverterModel)
        ValueArray_BattType = fnLoadSettingsToArray_BattType(InverterModel)
        ValueArray_SchedType = fnLoadSettingsToArray_SystemScheduler()
        'CREATE NEW CSV CONFIG USING THE FOUR VALUE ARRAYS
        If saveConfigSettingArraysToFile(ValueArray_Common, ValueArray_AppType, ValueArray_BattType, ValueArray_SchedType, FilenameAndPathOfFileToCreate) Then
        Else
            Return False
        End If

        fclsMain.btnReloadConfig.Enabled = True 'ENABLE RELOAD BUTTON NOW SOMETHING HAS BEEN SAVED TO FILE
        ConfigSettingChangeHasNotBeenSavedToFile = False
        CurrentConfigFileNameAndLoc = FilenameAndPathOfFileToCreate
        fclsMain.tbConfigFilePathInConfig.Text = FilenameAndPathOfFileToCreate 'UPDATE CONFIG PATH DISPLAY ON CONFIG TAB
        subUpdateDataFieldNames_QuickViewTAb(False)  'UPDATE PATH ON QUICK VIEW TAB
        Return True
    End Function


    Public Function saveConfigSettingArraysToFile(ByVal ValueArray_Common(,) As UShort, ByVal ValueArray_AppType(,) As UShort, ByVal ValueArray_BattType(,) As UShort, ByVal ValueArray_SchedType(,) As UShort, ByVal FilenameAndPathOfFileToCreate As String) As Boolean
        ' Write the values of the four value arrays into a copy of the default config file, then write it to file 
        '
        ' Copy template in use into a working array so contents can be modified
        Dim InverterConfigProfile_WorkingArray(,) As String = DefaultSettingsTemplate.DefaultConfigurationFile.Clone()
        ReDim Preserve InverterConfigProfile_WorkingArray(InverterConfigProfile_WorkingArray.GetLength(0) - 1, 4)
        ' Update with actual version number
        InverterConfigProfile_WorkingArray(0, 1) = "BELRAREX Ver. " & mGLOBALS.FullSoftwareVersion
        ' Setting 1,1 is the Config file version
        InverterConfigProfile_WorkingArray(1, 1) = CUShort(48).ToString

        'LOAD CONFIGARRAY WITH ALL CONFIG VALUES IN CORRECT DESIGNATIONS, AND IN THE RIGHT ORDER. ALL RDY TO BE COPIED TO NEW CSV CONFIG FILE
        '
        ' LOAD SETTINGS IN 4 PARTS (COMMON, APPLICATION, BATTERY AND SCHEDULER)
        '   Load common settings. See CSV template for zero base data
        ' ___________________________________________________________COMMAND INTERFACE SETTINGS_________________________________________________________
        Dim BelraRex_Row As Integer = 4   ' Initialise Checking the first default config setting  
        Dim BelraRex_Col As Integer = 0   ' Initialise copy the first setting value 
        While (Not (InverterConfigProfile_WorkingArray(BelraRex_Row, 0) = APPLICATION_TYPE_SETTINGS)) 'IF NOT AT THE END OF THE LAST SETTING
            InverterConfigProfile_WorkingArray(BelraRex_Row, 1) = Str$(ValueArray_Common(0, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 2) = Str$(ValueArray_Common(1, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 3) = Str$(ValueArray_Common(2, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 4) = Str$(ValueArray_Common(3, BelraRex_Col))
            BelraRex_Row = BelraRex_Row + 1
            BelraRex_Col = BelraRex_Col + 1
        End While
        '
        '   SAVE CURRENT SETTING UNDERNEATH APPLICATION SETTINGS HEADER                
        '       Load application settings. See CSV template for zero base data 
        BelraRex_Row = BelraRex_Row + 1
        BelraRex_Col = 0
        While (Not (InverterConfigProfile_WorkingArray(BelraRex_Row, 0) = BATTERY_TYPE_SETTINGS)) 'IF NOT AT THE END OF THE LAST SETTING
            InverterConfigProfile_WorkingArray(BelraRex_Row, 1) = Str$(ValueArray_AppType(0, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 2) = Str$(ValueArray_AppType(1, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 3) = Str$(ValueArray_AppType(2, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 4) = Str$(ValueArray_AppType(3, BelraRex_Col))
            BelraRex_Row = BelraRex_Row + 1
            BelraRex_Col = BelraRex_Col + 1
        End While

        '   SAVE CURRENT SETTING UNDERNEATH BATTERY TYPE SETTINGS HEADER                    
        BelraRex_Row = BelraRex_Row + 1
        BelraRex_Col = 0
        While (Not (InverterConfigProfile_WorkingArray(BelraRex_Row, 0) = SYSTEM_SCHEDULER_SETTINGS)) 'IF NOT AT THE END OF THE LAST SETTING
            InverterConfigProfile_WorkingArray(BelraRex_Row, 1) = Str$(ValueArray_BattType(0, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 2) = Str$(ValueArray_BattType(1, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 3) = Str$(ValueArray_BattType(2, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 4) = Str$(ValueArray_BattType(3, BelraRex_Col))
            BelraRex_Row = BelraRex_Row + 1
            BelraRex_Col = BelraRex_Col + 1
        End While

        BelraRex_Row = BelraRex_Row + 1
        BelraRex_Col = 0
        While (BelraRex_Row < InverterConfigProfile_WorkingArray.GetLength(0)) 'IF NOT AT THE END OF THE LAST SETTING
            InverterConfigProfile_WorkingArray(BelraRex_Row, 1) = Str$(ValueArray_SchedType(0, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 2) = Str$(ValueArray_SchedType(1, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 3) = Str$(ValueArray_SchedType(2, BelraRex_Col))
            InverterConfigProfile_WorkingArray(BelraRex_Row, 4) = Str$(ValueArray_SchedType(3, BelraRex_Col))
            BelraRex_Row = BelraRex_Row + 1
            BelraRex_Col = BelraRex_Col + 1
        End While

        ' Save the config array 
        If mCSVFileInteraction.subCreateAndWriteToCSVFile(FilenameAndPathOfFileToCreate, InverterConfigProfile_WorkingArray) Then
            Return True
        Else
            Return False    'exit before write to config if file has not been made yet
        End If
    End Function


    Friend Sub ReloadAConfigThatWasChangedDueToIncompatibility()
        If (fclsMain.InverterDoesNotSupportConfig = True) And (FirmwareTempConfigSettings_IsStored = True) Then
            LoadConfigSettingsFromFirmwareTempBuffer(True, enConfigSource.FirmwareTemp)
        End If
        fclsMain.InverterDoesNotSupportConfig = False
        FirmwareTempConfigSettings_IsStored = False
    End Sub

    Friend Sub LoadConfigSettingsFromFirmwareTempBuffer(ByVal HighlightChanges As Boolean, ByVal ConfigSource As enConfigSource)
        If FirmwareTempConfigSettings_IsStored = False Then Exit Sub

        InteractWithUserRegardingConfigSettingChanges = False 'TURN OFF USER INTERACTION ON CONFIG CHANGES
        SummaryOfAllConfigErrors = ""
        DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Collected  ' Turn ON CONFIG ERROR COLLECTION
        subLoadArrayToSettings_Common(FirmwareTempConfigSettings_AllCommon, HighlightChanges, fclsMain.cbInverterModel.Text, ConfigSource)
        subLoadArrayToSettings_AppType(FirmwareTempConfigSettings_Application, HighlightChanges, fclsMain.cbInverterModel.Text, ConfigSource)
        DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Silent ' Means errors returned will be reported without acknowledgement
        subLoadArrayToSettings_Common(FirmwareTempConfigSettings_AllCommon, HighlightChanges, fclsMain.cbInverterModel.Text, ConfigSource)
        DisplayAllConfigErrorsAtOnce = enDisplayConfigErrors.Collected  ' Turn CONFIG ERROR COLLECTION back ON
        subLoadArrayToSettings_BattType(FirmwareTempConfigSettings_Battery, HighlightChanges, fclsMain.cbInverterModel.Text, ConfigSource)
        subLoadArrayToSettings_SystemScheduler(FirmwareTempConfigSettings_SystemScheduler, HighlightChanges, fclsMain.cbInverterModel.Text, ConfigSource)
        DisplayAllConfigErrors()  ' Display any errors collected  
        FirmwareTempConfigSettings_IsStored = False  'TELL PROGRAM THERE IS NO LONGER A SETTINGS BUFFER THAT CONTAINS UNSAVED CONFIG SETTINGS 
        InteractWithUserRegardingConfigSettingChanges = True   'TURN ON USER INTERACTION ON CONFIG CHANGES
        ShowWarningOnConfigOfInverter = True
        mDataDisplay.subDisplayData_PortDesignationSubTabFromBELRAREXConfig()   'REFRESH PORT DESGINATIONS ON COMMAND INTERFACE TAB
        subUpdateDataFieldNames_QuickViewTAb(False) 'READ COMMAND AND SCHEDULER VALUES FROM FORM AND PLACE ON QUICK TAB VIEW

    End Sub

    Public Sub subSaveConfigSettingsToFirmwareTempConfigSettings()
        ' First, load the current setting value arrays from their repective input fields
        ' Lastly, save values to a temporary buffer so the application settings can be modified temporarilly 
        If FirmwareTempConfigSettings_IsStored = True Then Exit Sub 'EXIT SUB IF A TEMORARRY CONFIG BUFFER ALREADY EXISTS

        Dim InverterModel As String = fclsMain.cbInverterModel.Text  'LOAD VARIABLE WITH INVERTER MODEL AND PASS TO FUNCTION
        '
        ' Saving configuration settings  
        FirmwareTempConfigSettings_AllCommon = fnLoadSettingsToArray_Common
        FirmwareTempConfigSettings_Application = fnLoadSettingsToArray_AppType(InverterModel)
        FirmwareTempConfigSettings_Battery = fnLoadSettingsToArray_BattType(InverterModel)
        FirmwareTempConfigSettings_SystemScheduler = fnLoadSettingsToArray_SystemScheduler
        ' Set flag to indicate that the firmwaretempConfigSettings holds a copy of the inverter configuration retrieved 
        '   immediatley prior to a config change that Application needs to write to the unit for duration of test 
        '   When test is stopped, this copy is used to restore the unit to it's initial configuration
        FirmwareTempConfigSettings_IsStored = True

    End Sub

    Public Sub subLoadUnitAppDefaultsFromFile(ByVal UnitApp As String, ByVal HighlightChanges As Boolean)
        ' Load values of indivdual settings to the Application Defaults Array
        '   before loading settings from the array to the applciable inputs
        '   and central processing variables
        '
        ' Read contents of Application settings defaults array 
        Dim AppTypeIndex As Byte   'INDEX TO CORRECT APPTYPE SETTING VALUE COLUMN IN APPLICATION DEFAULT ARRAY                   
        Dim ApplicationSettings_WorkingArray(3, DefaultSettingsTemplate.ApplicationSettingDefaults.GetLength(0)) As UShort 'WORKING ARRAY TO HOLD VALUES
        Dim AvailableConfigFileIndex As Integer 'INDEX TO ROW IN APPLICATION DEFAULT ARRAY

        ' WORK OUT WHICH APPTYPEINDEX TO USE
        Select Case UnitApp
            Case "Off Grid"
                AppTypeIndex = 1
            Case "Mobile"
                AppTypeIndex = 2
            Case "Solar Hybrid (On Grid)"
                AppTypeIndex = 3
            Case "Solar Hybrid (AS4777.2:2020)"
                AppTypeIndex = 4
        End Select

        ' Load the Application Default Array with Default Values 
        '       Based on the application type selected
        For AvailableConfigFileIndex = 0 To DefaultSettingsTemplate.ApplicationSettingDefaults.GetLength(0) - 1
            ApplicationSettings_WorkingArray(0, AvailableConfigFileIndex) = Val(DefaultSettingsTemplate.ApplicationSettingDefaults(AvailableConfigFileIndex, AppTypeIndex))
        Next

        ' LOAD CURRENT MODEL APPLICATION VALUE SETTINGS ONTO FORM INPUTS
        '   Setting flag will allow user to be warned if they are attempting to upload settings that are into an inverter that will not accept them
        InteractWithUserRegardingConfigSettingChanges = True
        subLoadArrayToSettings_AppType(ApplicationSettings_WorkingArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.Defaults)
        InteractWithUserRegardingConfigSettingChanges = True

    End Sub
    Public Sub subLoadRegionDefaults(ByVal Region As String, ByVal HighlightChanges As Boolean)
        ' Start with common settings
        With fclsMain
            Select Case .cbRegion.Text
                Case "None"

                Case Else
                    .nudACVMin.Value = -14
                    .nudACVMax.Value = 6
                    .nudACFreqMin.Value = -2
                    .nudACFreqMax.Value = 4
                    .nudACVMinConnect.Value = -14
                    .nudACVMaxConnect.Value = 6
                    .nudACFreqMinConnect.Value = -0.3D
                    .nudACFreqMaxConnect.Value = 2
            End Select
            Select Case .cbRegion.Text
                Case "None"
                    '
                Case "Australia A"
                    SafelySetNudValue(.nudVacBatteryCharging100Percent, 215)
                    SafelySetNudValue(.nudVacBatteryCharging0Percent, 207)
                    SafelySetNudValue(.nudVoltWattVoltageStart, 253)
                    SafelySetNudValue(.nudVoltWattVoltageStop, 260)

                Case "Australia B"
                    SafelySetNudValue(.nudVacBatteryCharging100Percent, 215)
                    SafelySetNudValue(.nudVacBatteryCharging0Percent, 195)
                    SafelySetNudValue(.nudVoltWattVoltageStart, 250)
                    SafelySetNudValue(.nudVoltWattVoltageStop, 260)


                Case "Australia C"
                    SafelySetNudValue(.nudVacBatteryCharging100Percent, 215)
                    SafelySetNudValue(.nudVacBatteryCharging0Percent, 207)
                    SafelySetNudValue(.nudVoltWattVoltageStart, 253)
                    SafelySetNudValue(.nudVoltWattVoltageStop, 260)

                Case "New Zealand"
                    SafelySetNudValue(.nudVacBatteryCharging100Percent, 224)
                    SafelySetNudValue(.nudVacBatteryCharging0Percent, 216)
                    SafelySetNudValue(.nudVoltWattVoltageStart, 242)
                    SafelySetNudValue(.nudVoltWattVoltageStop, 250)
            End Select


            Select Case .cbRegion.Text
                Case "Australia B"
                    ProcessTextBoxChanges(.tbChargePowerEndPercent, "0 %", True)
                Case Else
                    ProcessTextBoxChanges(.tbChargePowerEndPercent, "20 %", True)
            End Select

            'VOLT-VAR DEFAULTS FOR SPECIFIC REGIONS
            Select Case .cbRegion.Text
                Case "None"
                Case "Australia A"
                    SafelySetNudValue(.nudVoltVarLowVoltageStop, 207)
                    SafelySetNudValue(.nudVoltVarLowVoltageStart, 220)
                    SafelySetNudValue(.nudVoltVarHighVoltageStart, 240)
                    SafelySetNudValue(.nudVoltVarHighVoltageStop, 258)

                    SafelySetNudValue(.nudLeadingVarMax, 44)
                    SafelySetNudValue(.nudLaggingVarMax, 60)

                Case "Australia B"
                    SafelySetNudValue(.nudVoltVarLowVoltageStop, 205)
                    SafelySetNudValue(.nudVoltVarLowVoltageStart, 220)
                    SafelySetNudValue(.nudVoltVarHighVoltageStart, 235)
                    SafelySetNudValue(.nudVoltVarHighVoltageStop, 255)

                    SafelySetNudValue(.nudLeadingVarMax, 30)
                    SafelySetNudValue(.nudLaggingVarMax, 40)

                Case "Australia C"
                    SafelySetNudValue(.nudVoltVarLowVoltageStop, 215)
                    SafelySetNudValue(.nudVoltVarLowVoltageStart, 230)
                    SafelySetNudValue(.nudVoltVarHighVoltageStart, 240)
                    SafelySetNudValue(.nudVoltVarHighVoltageStop, 255)

                    SafelySetNudValue(.nudLeadingVarMax, 44)
                    SafelySetNudValue(.nudLaggingVarMax, 60)

                Case "New Zealand"
                    SafelySetNudValue(.nudVoltVarLowVoltageStop, 207)
                    SafelySetNudValue(.nudVoltVarLowVoltageStart, 220)
                    SafelySetNudValue(.nudVoltVarHighVoltageStart, 235)
                    SafelySetNudValue(.nudVoltVarHighVoltageStop, 244)

                    SafelySetNudValue(.nudLeadingVarMax, 60)
                    SafelySetNudValue(.nudLaggingVarMax, 60)

            End Select
        End With
    End Sub

    Public Sub subLoadBatteryTypeDefaultsFromFile(ByVal BattType As String, ByVal HighlightChanges As Boolean)
        ' Load values of indivdual settings to the Battery Default Settings Array
        '   before loading settings from the array to the applciable inputs
        '   and central processing variables
        '
        ' Read contents of Battery settings defaults array 
        Dim BattSetDefaultsArrayTypeIndex As Byte   'INDEX TO CORRECT BATTERY TYPE SETTING VALUE COLUMN IN BATTERY DEFAULT ARRAY                   
        Dim BatterySettings_WorkingArray(3, DefaultSettingsTemplate.BatterySettingDefaults.GetLength(0)) As UShort 'WORKING ARRAY TO HOLD VALUES
        Dim AvailableConfigFileIndex As Integer 'INDEX TO ROW IN BATTERY DEFAULT ARRAY

        ' WORK OUT WHICH BATT SETTINGS TYPEindex TO USE
        BattSetDefaultsArrayTypeIndex = 2 '"Lead Acid Sealed"   'set as default to be changed if battery type found

        Select Case BattType
            Case "Lead Acid Sealed"
                BattSetDefaultsArrayTypeIndex = 2
            Case "Lead Acid Flooded"
                BattSetDefaultsArrayTypeIndex = 1
            Case "Batteryless"
                BattSetDefaultsArrayTypeIndex = 2
            Case "Lithium LiFePO4"
                BattSetDefaultsArrayTypeIndex = 3
            Case "Custom"
                BattSetDefaultsArrayTypeIndex = 4
            Case "BMS - LG Energy Solutions"
                BattSetDefaultsArrayTypeIndex = 5
            Case "BMS - BYD"
                BattSetDefaultsArrayTypeIndex = 6
            Case "BMS - Sonnenschein"
                BattSetDefaultsArrayTypeIndex = 7
            Case "BMS - RedFlow ZBM2"
                BattSetDefaultsArrayTypeIndex = 8
            Case "BMS - Pylontech"
                BattSetDefaultsArrayTypeIndex = 9
            Case "Lithium genZ"
                BattSetDefaultsArrayTypeIndex = 10
            Case "Lithium PowerPlus"
                BattSetDefaultsArrayTypeIndex = 11
            Case "BMS - Cegasa 48V"
                BattSetDefaultsArrayTypeIndex = 12
            Case "BMS - Cegasa/SelectCell 144V"
                BattSetDefaultsArrayTypeIndex = 13
            Case "BMS - Ecoult"
                BattSetDefaultsArrayTypeIndex = 14
            Case "BMS - Murata"
                BattSetDefaultsArrayTypeIndex = 15
            Case "BMS - ZYC"
                BattSetDefaultsArrayTypeIndex = 16
            Case "BMS - Dyness"
                BattSetDefaultsArrayTypeIndex = 17
            Case "BMS - Discover"
                BattSetDefaultsArrayTypeIndex = 18
            Case Else
                BattSetDefaultsArrayTypeIndex = 2
        End Select

        For AvailableConfigFileIndex = 0 To DefaultSettingsTemplate.BatterySettingDefaults.GetLength(0) - 1
            BatterySettings_WorkingArray(0, AvailableConfigFileIndex) = Val(DefaultSettingsTemplate.BatterySettingDefaults(AvailableConfigFileIndex, BattSetDefaultsArrayTypeIndex))
        Next

        'LOAD CURRENT MODEL BATTERY VALUE SETTINGS ONTO FORM INPUTS
        InteractWithUserRegardingConfigSettingChanges = False
        subLoadArrayToSettings_BattType(BatterySettings_WorkingArray, HighlightChanges, fclsMain.cbInverterModel.Text, enConfigSource.Defaults)
        InteractWithUserRegardingConfigSettingChanges = True

    End Sub

End Module
