' Decides, once firmware images are loaded, whether the form may program the SP PRO and the Comms
' Card, by comparing header words of each loaded image with the connected unit's state held in
' shared fields. The single routine works in three stages. It checks the SP PRO image: header
' matching first, then a chain of downgrade and compatibility rules. It then checks the Comms Card
' image. In basic mode it finally drops updates whose versions are already installed or waiting
' for a restart. Results end up in AllowProgramSPPRO and AllowProgramACC, the program buttons, the
' update checkboxes and the status and version labels.
Imports BELRAREX.FirmwareGlobals


Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole compatibility pass. With SupressPopups set, the message boxes guarded by it
    ''' are skipped, but every flag, button and label is still set the same way, so the pass can be
    ''' repeated silently.
    ''' </summary>
    Private Sub CheckFirmwareDetailsMatchInverter(Optional SupressPopups As Boolean = False)
        ' Without a loaded SP PRO image no header can be read, so the Else branch refuses SP PRO
        ' programming and only the Comms Card part below is evaluated.
        If Not BinaryAsUShorts Is Nothing Then
            ' Header layout of the image: word 2 is the firmware version, word 3 the model, words
            ' 4 and 5 together the serial, word 6 the matching mode and word 7 the string inverter
            ' support mask.
            Dim SPPROVersion As UShort = BinaryAsUShorts(2)
            Dim BinaryMinimumStringInverter As UShort = BinaryAsUShorts(7)
            Dim ModelNumberOfSPPRO As UShort = BinaryAsUShorts(3)
            Dim SerialNumberOfSPPRO As UInt32 = fnConvert2UShortsInto1Uint(BinaryAsUShorts(4), BinaryAsUShorts(5))
            ' Mode 0 or 1 accepts any unit, 2 needs the serial to equal the control PCA serial, 3
            ' the model and 4 both. A failed match disables programming and writes the reason to
            ' the status label. Any other mode value leaves the buttons and flag as they were.
            Select Case BinaryAsUShorts(6)
                Case 0
                    'no matching required
                    btnProgramSPPRO.Enabled = True
                    chkAutoReset.Enabled = True
                    AllowProgramSPPRO = True
                Case 1
                    'no matching required
                    btnProgramSPPRO.Enabled = True
                    chkAutoReset.Enabled = True
                    AllowProgramSPPRO = True
                Case 2
                    If SerialNumberOfSPPRO = CurrentControlPCASerialNumber Then
                        btnProgramSPPRO.Enabled = True
                        chkAutoReset.Enabled = True
                        AllowProgramSPPRO = True
                    Else
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        lblFirmwareStatus.Text = "Serial Numbers do not match!"
                    End If
                Case 3 'match by MODEL only
                    If ModelNumberOfSPPRO = CurrentModelNumber Then
                        btnProgramSPPRO.Enabled = True
                        chkAutoReset.Enabled = True
                        AllowProgramSPPRO = True
                    Else
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        lblFirmwareStatus.Text = "Models do not match!"
                    End If
                Case 4 'match by MODEL + SERIAL
                    ' The four branches cover every combination of the two comparisons, so exactly
                    ' one runs and the label names just the fields that differ. For example, a
                    ' matching serial with a different model gives "Models do not match!".
                    If ModelNumberOfSPPRO = CurrentModelNumber And SerialNumberOfSPPRO = CurrentControlPCASerialNumber Then
                        btnProgramSPPRO.Enabled = True
                        chkAutoReset.Enabled = True
                        AllowProgramSPPRO = True
                    ElseIf ModelNumberOfSPPRO <> CurrentModelNumber And SerialNumberOfSPPRO = CurrentControlPCASerialNumber Then
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        lblFirmwareStatus.Text = "Models do not match!"
                    ElseIf ModelNumberOfSPPRO = CurrentModelNumber And SerialNumberOfSPPRO <> CurrentControlPCASerialNumber Then
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        lblFirmwareStatus.Text = "Serial Numbers do not match!"
                    ElseIf ModelNumberOfSPPRO <> CurrentModelNumber And SerialNumberOfSPPRO <> CurrentControlPCASerialNumber Then
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        lblFirmwareStatus.Text = "Model and Serial Numbers do not match!"
                    End If
            End Select
            ' Runs after the matching result is known and before the rules below, several of which
            ' switch btnProgramZmodem off again directly.
            EnableZmodemIfAllowed()

            ' Both the running and the selected version must be 815 or more before the support
            ' masks are compared. The warning appears when the masks share no bit: image mask 4
            ' against current 3 gives 4 And 3 = 0 and warns, while 6 against 2 gives 2 and stays
            ' silent. This check only informs and never blocks.
            If SPPROVersion >= 815 And CurrentVersionNumber >= 815 Then
                If (BinaryAsUShorts(7) And CurrentStringInverterSupport) = 0 Then
                    If Not SupressPopups Then MsgBox("WARNING: The new firmware supports Managed AC coupling to different grid inverters than the previous firmware. " & vbNewLine & "Ensure that the correct firmware is selected before continuing.", MsgBoxStyle.Information)
                End If
            End If

            'Mar, 2017, Newly identified possible downgrade issue with Advanced Multiphase Configuration
            If InverterMemoryMapVersionNumber < 24 And ActualSP_PROMultiPhaseStructure = 0 Then
                ' Every blocking rule from here on also tests btnProgramSPPRO.Enabled, so after
                ' one rule blocks, the later ones stay quiet and only the first reason is shown.
                ' This one applies to an upgrade across 1400 on the older memory map without a
                ' multiphase structure and with a legacy multiple phase value set. It blocks the
                ' update and switches to historical binaries.
                If CurrentVersionNumber < 1400 And SPPROVersion >= 1400 And LegacyMultiplePhaseSetting > 0 And btnProgramSPPRO.Enabled = True Then
                    btnProgramZmodem.Enabled = False
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    AllowProgramSPPRO = False
                    SelectHistoricalBinaries = True
                    If Not SupressPopups Then
                        Dim strMessage As String
                        strMessage = "This SP PRO is configured with a legacy setting under " & TidyLabelName(fclsMain.tabSystem.Text) & " > " & TidyLabelName(fclsMain.lblMultiplePhase.Text) & "." & vbNewLine & vbNewLine & "Upgrade has been prevented as the new firmware does not support this setting."
                        ' The advice added depends on hardware: revision below 20 gets no
                        ' alternative, a unit without a Comms Card is told it needs one, and
                        ' otherwise Powerchain is suggested.
                        If InverterHardwareRevision < 20 Then
                            strMessage = strMessage & vbNewLine & vbNewLine & "Advanced Multiphase is not available for the SP PRO Series I."
                        ElseIf InverterCommsCardAttached < 1 Then
                            strMessage = strMessage & vbNewLine & vbNewLine & "Multiple Phase support is available through the Powerchain feature, which first requires the Comms Card upgrade kit to be installed in all SP PRO members."
                        Else
                            strMessage = strMessage & vbNewLine & vbNewLine & "Multiple Phase support is available through the Powerchain feature." & vbNewLine & "For more information, please refer to the BELRAREX manual."
                        End If
                        MsgBox(strMessage, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If

            'Dec, 2016, SP PROs without comms card do not support V14x+ firmware, so always load historical binaries
            If CurrentVersionNumber < 1400 And InverterCommsCardAttached < 1 Then
                ' Running below 1400 without a Comms Card always forces historical binaries and
                ' clears the user-selected flag, so the version label later reports the choice as
                ' made by configuration. Nothing is disabled here.
                SelectHistoricalBinaries = True
                SelectHistoricalBinaries_UserSelected = False
            End If

            'June, 2018, Solar Hybrid firmware V1500 and above is required for Hybrid Inverters
            If CurrentVersionNumber < 1500 And UnitApplicationType = enUnitApp.SolarHybrid And InverterCommsCardAttached >= 1 Then
                ' A Solar Hybrid unit with a Comms Card running below 1500 switches to the unified
                ' binary the same way, again marking the choice as not made by the user.
                SelectUnifiedBinary = True
                SelectUnifiedBinary_UserSelected = False
            End If

            'April, 2017, Check for downgrade with Battery Management System (BMS)
            If CurrentVersionNumber < 1400 And SPPROVersion >= 1400 And BatteryTypeSetting = 7 And btnProgramSPPRO.Enabled = True Then
                btnProgramZmodem.Enabled = False
                btnProgramSPPRO.Enabled = False
                chkAutoReset.Enabled = False
                AllowProgramSPPRO = False
                SelectHistoricalBinaries = True
                If Not SupressPopups Then
                    MsgBox("The inverter is configured with " & TidyLabelName(fclsMain.lblBatteryType.Text) & " set to BMS - RedFlow ZBM2, which is not supported in the selected firmware.", MsgBoxStyle.Exclamation)
                End If
            End If

            'Feb, 2018, Nominal Frequency of 60Hz was removed in firmware V14x releases
            If CurrentVersionNumber < 1400 And SPPROVersion >= 1400 And SPPROVersion < 1430 And FrequencySetting > 0 And btnProgramSPPRO.Enabled = True Then
                btnProgramZmodem.Enabled = False
                btnProgramSPPRO.Enabled = False
                chkAutoReset.Enabled = False
                AllowProgramSPPRO = False
                SelectHistoricalBinaries = True
                If Not SupressPopups Then
                    MsgBox("The inverter is configured with the nominal frequency set to to 60Hz, which is not supported in the selected firmware.", MsgBoxStyle.Exclamation)
                End If
            End If

            ' Determines whether any configured string inverter maps to
            ' enStringInverterSupport.Powador. A multiphase structure scans every unit's entry,
            ' and one match is enough. A single unit checks only its own configuration value.
            If InverterMemoryMapVersionNumber < 24 Then
                Dim blnHasPowador As Boolean = False
                If ActualSP_PROMultiPhaseStructure > 0 Then
                    For intUnit = 0 To MultiPhaseListOfStringInverterConfigured.Length - 1
                        If fnConvertStringInverterConfigToStringInverterSupportToSelect(MultiPhaseListOfStringInverterConfigured(intUnit)) = enStringInverterSupport.Powador Then
                            blnHasPowador = True
                        End If
                    Next
                Else
                    If fnConvertStringInverterConfigToStringInverterSupportToSelect(CurrentStringInverterInConfig) = enStringInverterSupport.Powador Then
                        blnHasPowador = True
                    End If
                End If

                ' Applies to upgrades into 1400 to 1420. For example, running 1390 with image 1415
                ' triggers it, and image 1421 does not. Multiphase systems are blocked, while a
                ' single unit gets the same message but stays programmable.
                If CurrentVersionNumber < 1400 And SPPROVersion >= 1400 And SPPROVersion < 1421 And blnHasPowador = True And btnProgramSPPRO.Enabled = True Then
                    If ActualSP_PROMultiPhaseStructure > 0 Then
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        If Not SupressPopups Then
                            MsgBox("The current configuration includes Managed AC Coupling with Powador grid inverters, which is not supported by the new firmware. " & vbNewLine & "Ensure that the correct firmware is selected before continuing.", MsgBoxStyle.Exclamation)
                        End If
                    Else
                        If Not SupressPopups Then
                            MsgBox("The current configuration includes Managed AC Coupling with Powador grid inverters, which is not supported by the new firmware. " & vbNewLine & "Ensure that the correct firmware is selected before continuing.", MsgBoxStyle.Exclamation)
                        End If
                    End If
                End If
            End If

            ' With a factory batteryless flag or a factory export limit present, images below 707
            ' are blocked. In R&D mode only a warning is shown and the buttons keep their state.
            If ActualSP_PROFactoryBatterylessEnabled = TriBool.StateTrue Or ActualSP_PROFactoryExportLimitValue <> "" Then
                If SPPROVersion < 707 And btnProgramSPPRO.Enabled = True Then
                    If RAndDModeEnabled Then
                        If Not SupressPopups Then MsgBox("RED FACE WARNING: Downgrading firmware to version below " & fnConvertSoftwareVersionNumberValueToString(707, 2) & ", the minimum this model supports.", MsgBoxStyle.Exclamation, "Factory Mode Message")
                    Else
                        btnProgramZmodem.Enabled = False
                        btnProgramSPPRO.Enabled = False
                        chkAutoReset.Enabled = False
                        AllowProgramSPPRO = False
                        If Not SupressPopups Then MsgBox("The connected SP PRO has one or more Factory set limits that are not compatible with the selected firmware." & vbNewLine & vbNewLine & "Downgrading to a firmware version lower than " & fnConvertSoftwareVersionNumberValueToString(707, 2) & " has been prevented as it would cause the SP PRO to fail its startup tests.", MsgBoxStyle.Critical)
                    End If
                End If
            End If

            'Minimum versions supported has been added here
            If SPPROVersion < GetInvertersMinimumFirmwareVersion(CurrentInverterModel) And btnProgramSPPRO.Enabled = True Then
                btnProgramZmodem.Enabled = False
                btnProgramSPPRO.Enabled = False
                chkAutoReset.Enabled = False
                AllowProgramSPPRO = False
                If Not SupressPopups Then MsgBox("The selected firmware does not support the connected SP PRO." & vbNewLine & vbNewLine & "Downgrading the firmware to a version lower than " & fnConvertSoftwareVersionNumberValueToString(GetInvertersMinimumFirmwareVersion(CurrentInverterModel), 2) & " has been prevented as it would cause the SP PRO to fail its startup tests.", MsgBoxStyle.Critical)
            End If

            'Sep 2012 
            If InverterCommsCardAttached >= 1 Then
                If SPPROVersion < 911 And btnProgramSPPRO.Enabled = True Then
                    btnProgramZmodem.Enabled = False
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    AllowProgramSPPRO = False
                    If Not SupressPopups Then MsgBox("The connected SP PRO contains hardware that is not compatible with the selected firmware." & vbNewLine & vbNewLine & "Downgrading to firmware lower than " & fnConvertSoftwareVersionNumberValueToString(911, 2) & " has been prevented as it would prevent all communication with the SP PRO.", MsgBoxStyle.Critical)
                End If
            End If

            'May 2013
            If ActualSP_PROMultiPhaseStructure > 0 And fnGetMaximumSlaveCount() > 0 Then
                If SPPROVersion < 1400 And btnProgramSPPRO.Enabled = True Then
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    AllowProgramSPPRO = False
                    If Not SupressPopups Then
                        SelectHistoricalBinaries = False
                        SelectHistoricalBinaries_UserSelected = False
                        MsgBox("Powerchain is in use with workers." & vbNewLine & vbNewLine & "Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(1400, 2) & " has been prevented as it does not support Powerchain with workers.", MsgBoxStyle.Critical)
                    End If
                End If
            End If

            'May 2013
            If ActualSP_PROMultiPhaseStructure > 0 Then
                ' Any multiphase structure blocks images below 1100, whether or not workers are
                ' present.
                If SPPROVersion < 1100 And btnProgramSPPRO.Enabled = True Then
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    AllowProgramSPPRO = False
                    If Not SupressPopups Then MsgBox("Advanced Multiphase is in use." & vbNewLine & vbNewLine & "Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(1100, 2) & " has been prevented as it does not support Advanced Multiphase.", MsgBoxStyle.Critical)
                End If
            End If

            'May 2018
            If AEMORideThroughSetting = 1 Then
                ' A historical binary selection counts as too old here whatever its version
                ' number. The block clears both historical flags so the selection no longer
                ' stands.
                If (SPPROVersion < 1414 Or SelectHistoricalBinaries = True) And btnProgramSPPRO.Enabled = True Then
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    AllowProgramSPPRO = False
                    SelectHistoricalBinaries = False
                    SelectHistoricalBinaries_UserSelected = False
                    If Not SupressPopups Or 1 = 1 Then MsgBox(fclsMain.gbAemoRideThrough.Text & " is in use." & vbNewLine & vbNewLine & "Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(1414, 2) & " has been prevented as it does not support " & fclsMain.gbAemoRideThrough.Text & ".", MsgBoxStyle.Critical)
                End If
            End If

            'March 2021
            If CurrentApplicationTypeWhenScanningFirmware = 3 Then
                ' Application type value 3 blocks images below 1500 and any historical or unified
                ' selection, then resets all four selection flags.
                If (SPPROVersion < 1500 Or SelectHistoricalBinaries = True Or SelectUnifiedBinary = True) And btnProgramSPPRO.Enabled = True Then
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    AllowProgramSPPRO = False
                    SelectHistoricalBinaries = False
                    SelectHistoricalBinaries_UserSelected = False
                    SelectUnifiedBinary = False
                    SelectUnifiedBinary_UserSelected = False
                    If Not SupressPopups Or 1 = 1 Then MsgBox("Solar Hybrid (AS4777.2:2020) is in use." & vbNewLine & vbNewLine & "Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(1500, 2) & " has been prevented as it does not support Solar Hybrid (AS4777.2:2020).", MsgBoxStyle.Critical)
                End If
            End If

            ' Any installed fan type above 0 makes images below 1448 too old. In a multiphase
            ' system one unit is enough. Otherwise only InverterFanType is checked. For example,
            ' fan type 1 with image 1440 blocks, and with image 1448 passes.
            Dim bln_FanTypeSelectionTooOld As Boolean = False
            If ActualSP_PROMultiPhaseStructure > 0 AndAlso Not MultiPhaseListOfFanTypesInstalled Is Nothing Then
                For intIndex = 0 To MultiPhaseListOfFanTypesInstalled.Length - 1
                    If MultiPhaseListOfFanTypesInstalled(intIndex) > 0 And SPPROVersion < 1448 Then
                        bln_FanTypeSelectionTooOld = True
                    End If
                Next
            ElseIf InverterFanType > 0 And SPPROVersion < 1448 Then
                bln_FanTypeSelectionTooOld = True
            End If

            If bln_FanTypeSelectionTooOld And btnProgramSPPRO.Enabled Then
                btnProgramSPPRO.Enabled = False
                chkAutoReset.Enabled = False
                AllowProgramSPPRO = False
                SelectHistoricalBinaries = False
                SelectHistoricalBinaries_UserSelected = False
                If Not SupressPopups Or 1 = 1 Then MsgBox("A new Fan Type is installed." & vbNewLine & vbNewLine & "Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(1448, 2) & " has been prevented as it does not support the installed Fan Type.", MsgBoxStyle.Critical)
            End If

            If CurrentControlPCASerialNumber > 247531 And CurrentControlPCARevisionNumber = 24 Or _
               CurrentControlPCARevisionNumber = 25 And btnProgramSPPRO.Enabled = True Then
                ' Shown only when crossing 1523 upward. It warns but never disables anything.
                If CurrentVersionNumber < 1523 And SPPROVersion >= 1523 Then
                    If Not SupressPopups Then MsgBox("WARNING: Installing the new firmware may occasionally cause power interruptions in certain units with this hardware version." & vbNewLine & vbNewLine & _
                                                     "If you experience any issues, please contact Dalsalio for assistance", MsgBoxStyle.Exclamation)
                End If
            End If


            'display a message box if necessary
            If CurrentVersionNumber < 620 And SPPROVersion >= 620 And btnProgramSPPRO.Enabled = True Then
                'if the current firmware version is less than 6.2.0 and the new version is more than 6.2.0
                'display the firmware warning message

                If Not SupressPopups Then MsgBox("WARNING: The new firmware includes Solar Hybrid schedule with new settings not in previous firmware. Some previous settings may be lost." & vbNewLine _
                                                 & vbNewLine & "Be sure you have read the documentation in ""Help"", ""Migrating Legacy Settings"" before continuing.", MsgBoxStyle.Information)
            End If
            ' For string inverter configuration values 1 or 2, an upgrade crossing 708 shows a
            ' warning without blocking.
            If CurrentStringInverterInConfig = 1 Or CurrentStringInverterInConfig = 2 Then
                If CurrentVersionNumber < 708 And SPPROVersion >= 708 And btnProgramSPPRO.Enabled = True Then
                    'if the current firmware version is less than 7.0.8 and the new version is more than 7.0.8
                    'display the firmware warning message
                    If Not SupressPopups Then MsgBox("WARNING: The new firmware removes support for Managed AC Coupling of single Powador inverters over RS232 connections. " & vbNewLine _
                                                     & vbNewLine & "If you upgrade, you must migrate to the new method of Managed AC Coupling over RS485. See our website for details.", MsgBoxStyle.Information)
                End If
            End If
            ' AndAlso skips the version tests when no legacy Econo Mode value is set. Crossing
            ' 1115 upward then only warns.
            If LegacyEconoModeSetting > 0 AndAlso CurrentVersionNumber < 1115 And SPPROVersion >= 1115 And btnProgramSPPRO.Enabled = True Then
                'if the current firmware version is less than 11.15.0 and the new version is more than 11.15.0
                'display the firmware warning message
                If Not SupressPopups Then MsgBox("WARNING: The new firmware removes support for Econo Mode, which is currently configured. " & vbNewLine _
                                                 & vbNewLine & "If you upgrade, Econo Mode will be disabled.", MsgBoxStyle.Information)
            End If
            ' Crossing 1400 upward produces advisory messages only. Commissioned units get
            ' restore-and-resend advice worded for one unit or for every unit. The shutdown
            ' schedule warning depends on the main form's checkbox, not on commissioning.
            If SPPROVersion >= 1400 And CurrentVersionNumber < 1400 And btnProgramSPPRO.Enabled = True Then
                If ActualSP_PROIsCommissioned = enCommissionedState.StateTrue Then
                    Dim strNotice As String
                    strNotice = "NOTICE: After updating firmware from " & fnConvertSoftwareVersionNumberValueToString(CurrentVersionNumber, 2) & " to " & fnConvertSoftwareVersionNumberValueToString(SPPROVersion, 2) & ", it is recommended to:" & vbNewLine _
                    & vbNewLine & "-  Retrieve the current configuration," & vbNewLine
                    If ActualSP_PROMultiPhaseStructure > 0 Then
                        strNotice = strNotice & "-  Restore every SP PRO in the system"
                    Else
                        strNotice = strNotice & "-  Restore the SP PRO"
                    End If
                    strNotice = strNotice & " to Factory Default settings," & vbNewLine _
                    & "-  Send the configuration to the SP PRO again." & vbNewLine
                    strNotice = strNotice & vbNewLine & "Please refer to the SP PRO manual for instruction in Restoring Factory Default settings."
                    If Not SupressPopups Then
                        MsgBox(strNotice, MsgBoxStyle.Information)
                    End If
                End If
                'Alerting the user to a time schedule which has been removed in V14
                If fclsMain.cbShutdownTimeSchedule_Enabled Then
                    If Not SupressPopups Then
                        MsgBox("WARNING: The new firmware no longer supports the" & vbNewLine & TidyLabelName(fclsMain.gbFallBackSchedule.Text) _
                        & ", which is enabled under" & vbNewLine & TidyLabelName(fclsMain.tabAC_Source.Text) & " > " & TidyLabelName(fclsMain.tabGenScheduleStart.Text) & "." & vbNewLine _
                        & vbNewLine & "If you continue, the schedule will become disabled.", MsgBoxStyle.Information)
                    End If
                End If
            End If

            ' Suffix precedence for the version label: a user choice beats an automatic historical
            ' or unified choice, which beats a plain downgrade. For example, image 1500 against
            ' running 1520 with nothing selected becomes red "(Downgrade)". Labels are left alone
            ' when the firmware came from a file.
            If Not FirmwareIsLoadedFromFile Then
                If SelectHistoricalBinaries_UserSelected Or SelectUnifiedBinary_UserSelected Then
                    lblVersionInfo.ForeColor = SystemColors.ControlText
                    lblVersionInfo.Text &= " (Selected by user)"
                ElseIf SelectHistoricalBinaries Or SelectUnifiedBinary Then
                    lblVersionInfo.ForeColor = SystemColors.ControlText
                    lblVersionInfo.Text &= " (Highest supported by configuration)"
                ElseIf SPPROVersion < CurrentVersionNumber And btnProgramSPPRO.Enabled Then
                    lblVersionInfo.ForeColor = Color.Red
                    lblVersionInfo.Text &= " (Downgrade)"
                    If Not SupressPopups Then MsgBox("WARNING: The selected firmware is older than the current firmware.", MsgBoxStyle.Information)
                Else
                    lblVersionInfo.ForeColor = SystemColors.ControlText
                End If
            End If
        Else
            ' No SP PRO image means no SP PRO update. The buttons are settled by the final enable
            ' step.
            AllowProgramSPPRO = False
        End If

        ' The Comms Card image uses the same header positions: version in word 2, model in word 3,
        ' serial in words 4 and 5, matching mode in word 6.
        If Not AccBinaryAsUshorts Is Nothing Then
            Dim ComsCardVersion As UShort = AccBinaryAsUshorts(2)
            Dim ModelNumberOfSPPRO As UShort = AccBinaryAsUshorts(3)
            Dim SerialNumberOfSPPRO As UInt32 = fnConvert2UShortsInto1Uint(AccBinaryAsUshorts(4), AccBinaryAsUshorts(5))
            ' Without an attached Comms Card its image is refused regardless of content.
            If InverterCommsCardAttached > 0 Then
                ' Only mode 2 compares anything, checking the image serial against the Comms
                ' Card's own serial. Modes 0 and 1 accept.
                Select Case AccBinaryAsUshorts(6)
                    Case 0
                        'no matching required
                        AllowProgramACC = True
                    Case 1
                        'no matching required
                        AllowProgramACC = True
                    Case 2
                        If SerialNumberOfSPPRO = CurrentCommsCardSerialNumber Then
                            AllowProgramACC = True
                        Else
                            AllowProgramACC = False
                            lblFirmwareStatus.Text = "ACC Serial Numbers do not match!"
                        End If
                    Case 3

                    Case 4

                End Select
                ' A running Comms Card version below 5 refuses the update silently. An image below
                ' 5 refuses it with a message.
                If CurrentCommsCardVersionNumber < 5 Then
                    AllowProgramACC = False
                End If
                If ComsCardVersion < 5 Then
                    AllowProgramACC = False
                    If Not SupressPopups Then MsgBox("Downgrading to firmware lower than " & fnConvertSoftwareVersionNumberValueToString(5, 2) & " has been prevented as it could prevent proper communication with the SP PRO.", MsgBoxStyle.Critical)
                End If

                ' Refuses the Comms Card update over the FTDI USB connection while it is still
                ' allowed, so the message appears only if no earlier rule has refused.
                If UseFTDI_USB = True And AllowProgramACC = True Then
                    AllowProgramACC = False
                    If Not SupressPopups Then MsgBox("It appears that the SP PRO has multiple types of Comms Card attached,  and you are connected via a device that does not support update." & vbNewLine & vbNewLine _
                       & "Therefore firmware update of the Comms Card has been disallowed.", MsgBoxStyle.Critical)
                End If

                'May 2013
                If ActualSP_PROMultiPhaseStructure > 0 And fnGetMaximumSlaveCount() > 0 Then
                    ' Images below 400 are refused for Powerchain with workers, and those below
                    ' 200 for any multiphase structure. Both test AllowProgramACC, so only the
                    ' first refusal reports.
                    If ComsCardVersion < 400 And AllowProgramACC = True Then
                        AllowProgramACC = False
                        If Not SupressPopups Then MsgBox("Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(400, 2) & " has been prevented as it does not support Powerchain.", MsgBoxStyle.Critical)
                    End If
                End If

                'May 2013
                If ActualSP_PROMultiPhaseStructure > 0 Then
                    If ComsCardVersion < 200 And AllowProgramACC = True Then
                        AllowProgramACC = False
                        If Not SupressPopups Then MsgBox("Downgrading to firmware lower than V" & fnConvertSoftwareVersionNumberValueToString(200, 2) & " has been prevented as it does not support Advanced Multiphase.", MsgBoxStyle.Critical)
                    End If
                End If

                ' Same suffix precedence as the SP PRO label, driven by the same selection flags,
                ' with the downgrade test using the Comms Card versions.
                If Not FirmwareIsLoadedFromFile Then
                    If SelectHistoricalBinaries_UserSelected Or SelectUnifiedBinary_UserSelected Then
                        lblCommsVersionInfo.ForeColor = SystemColors.ControlText
                        lblCommsVersionInfo.Text &= " (Selected by user)"
                    ElseIf SelectHistoricalBinaries Or SelectUnifiedBinary Then
                        lblCommsVersionInfo.ForeColor = SystemColors.ControlText
                        lblCommsVersionInfo.Text &= " (Highest supported by configuration)"
                    ElseIf ComsCardVersion < CurrentCommsCardVersionNumber And AllowProgramACC Then
                        lblCommsVersionInfo.ForeColor = Color.Red
                        lblCommsVersionInfo.Text &= " (Downgrade)"
                        If Not SupressPopups Then MsgBox("WARNING: The selected Comms Card firmware is older than the current firmware.", MsgBoxStyle.Information)
                    Else
                        lblCommsVersionInfo.ForeColor = SystemColors.ControlText
                    End If
                End If

            Else
                AllowProgramACC = False
            End If
        Else
            AllowProgramACC = False
        End If

        ' Set when an installed image waiting for a restart already covers the selection. At the
        ' end it keeps the program button enabled even if neither update remains allowed.
        Dim SPPROWillBeUpdatedAfterPriorRestart As Boolean = False

        If (AllowProgramSPPRO Or AllowProgramACC) And lblAdvanced.Text = SWITCH_TO_ADVANCED Then
            'only enable these checks in basic user mode
            Dim SPPROVersionSameAsPrevious As Boolean = False
            Dim CommsVersionSameAsPrevious As Boolean = False

            ' With more than one unit, the per-version logic is replaced by asking whether any
            ' inverter still needs an update. With send-to-all checked, both parts stay marked as
            ' needing an update.
            If Not MultiPhaseListOfSerials Is Nothing AndAlso MultiPhaseListOfSerials.Length > 1 Then
                'allow for a multiphase system
                If Not chkSendToAll.Checked Then
                    If Not doAnyInvertersRequireUpdate() Then
                        SPPROVersionSameAsPrevious = True
                        CommsVersionSameAsPrevious = True
                    End If
                End If
            Else

                Dim CurrentMinimumStringInverter As UShort = CurrentStringInverterSupport
                ' Falls back to the current mask when no SP PRO image is loaded, so the mask
                ' comparisons below then hold.
                Dim BinaryMinimumStringInverter As UShort = If(BinaryAsUShorts Is Nothing, CurrentStringInverterSupport, BinaryAsUShorts(7))
                Dim StringInverterSelectedInConfig As UShort = fnConvertStringInverterConfigToStringInverterSupportRequired(CurrentStringInverterInConfig)


                ' With only a Comms Card image loaded, the SP PRO keeps the version it runs.
                Dim SPPROVersion As UShort = If(BinaryAsUShorts Is Nothing, CurrentVersionNumber, BinaryAsUShorts(2))
                Dim CommsVersion As UShort = 0

                Dim CurrentStringInverterSupportOK As Boolean = (CurrentMinimumStringInverter And StringInverterSelectedInConfig) = StringInverterSelectedInConfig

                ' Branch order matters. For example, stored 1520 against image 1510 counts as
                ' already up to date with a restart pending. Stored 1500 against image 1520 needs
                ' an update. With nothing stored, running 1530 against image 1520 counts as up to
                ' date, because a newer running version also satisfies the last test.
                If BinaryAsUShorts Is Nothing Then
                    'if no SP PRO firmware is loaded, then this is not applicable
                    SPPROVersionSameAsPrevious = True
                ElseIf (SelectHistoricalBinaries_UserSelected Or SelectUnifiedBinary_UserSelected) And CurrentStoredVersionNumber = SPPROVersion Then
                    SPPROVersionSameAsPrevious = True
                    SPPROWillBeUpdatedAfterPriorRestart = True
                    MustWaitToInstallFirmwareForSPPRO = True
                ElseIf SelectHistoricalBinaries_UserSelected Or SelectUnifiedBinary_UserSelected Then
                    ' A user selection is up to date only if both the version and the string
                    ' inverter mask equal what the unit runs.
                    SPPROVersionSameAsPrevious = (SPPROVersion = CurrentVersionNumber) And (BinaryMinimumStringInverter = CurrentStringInverterSupport)
                ElseIf CurrentStoredVersionNumber >= SPPROVersion Then
                    SPPROVersionSameAsPrevious = True
                    SPPROWillBeUpdatedAfterPriorRestart = True 'after restart bin will be same as ram, no need for another restart
                    MustWaitToInstallFirmwareForSPPRO = True
                ElseIf CurrentStoredVersionNumber > 0 Then
                    SPPROVersionSameAsPrevious = False
                Else
                    SPPROVersionSameAsPrevious = (SPPROVersion = CurrentVersionNumber And BinaryMinimumStringInverter = CurrentStringInverterSupport) Or (CurrentVersionNumber > SPPROVersion)
                End If


                ' Mirrors the SP PRO chain for the Comms Card, using its stored and running
                ' versions.
                If InverterCommsCardAttached >= 1 And Not AccBinaryAsUshorts Is Nothing Then
                    CommsVersion = AccBinaryAsUshorts(2)
                    If CurrentCommsCardStoredVersionNumber >= CommsVersion Then
                        CommsVersionSameAsPrevious = True
                        SPPROWillBeUpdatedAfterPriorRestart = True
                        MustWaitToInstallFirmwareForACC = True
                    ElseIf (CurrentCommsCardVersionNumber >= 522 Or CurrentCommsCardStoredVersionNumber >= 522) And SPPROVersion < 1600 Then
                        CommsVersionSameAsPrevious = False
                        SPPROWillBeUpdatedAfterPriorRestart = True
                        MustWaitToInstallFirmwareForACC = True
                    ElseIf CurrentCommsCardStoredVersionNumber > 0 Then
                        CommsVersionSameAsPrevious = False
                    Else
                        ' With no stored version, a running version at or above the image's counts
                        ' as up to date.
                        CommsVersionSameAsPrevious = InverterCommsCardSoftwareVersion >= CommsVersion
                    End If

                Else
                    'if the comms card is not installed, then this is not applicable
                    CommsVersionSameAsPrevious = True

                End If

            End If

            ' The status message is written only when both parts are up to date. A pending restart
            ' takes priority over the up-to-date wording.
            If SPPROVersionSameAsPrevious = True And CommsVersionSameAsPrevious = True Then
                If SPPROWillBeUpdatedAfterPriorRestart = True Then
                    lblFirmwareStatus.Text = "A restart is required to finish installing firmware."
                ElseIf Not MultiPhaseListOfSerials Is Nothing AndAlso MultiPhaseListOfSerials.Length > 1 Then
                    'if multiphase system
                    lblFirmwareStatus.Text = "The firmware for all inverters is already up to date."
                Else
                    lblFirmwareStatus.Text = "The firmware is already up to date."
                End If
            End If

            'adjust enable condition if request for sendtoall done already
            If chkSendToAll.Checked = True Then
                AllowProgramSPPRO = AllowProgramSPPRO
                AllowProgramACC = AllowProgramACC
            Else
                ' Without send-to-all, an allowed update is kept only for a part whose version
                ' differs from what is installed.
                AllowProgramSPPRO = AllowProgramSPPRO And (Not SPPROVersionSameAsPrevious)
                AllowProgramACC = AllowProgramACC And (Not CommsVersionSameAsPrevious)
            End If

        End If

        ' The checkboxes mirror the final flags but can be changed only when the embedded flash
        ' option is selected.
        chkUpdateSPPRO.Checked = AllowProgramSPPRO
        chkUpdateACC.Checked = AllowProgramACC
        chkUpdateSPPRO.Enabled = AllowProgramSPPRO And rbOpenSPPROFlashEmbedded.Checked
        chkUpdateACC.Enabled = AllowProgramACC And rbOpenSPPROFlashEmbedded.Checked

        Call UpdateIndexButtonsAndDisplay()

        btnIdentify.Enabled = InverterMemoryMapVersionNumber >= 20

        ' A pending restart keeps the program button usable even when both update flags ended up
        ' false.
        If AllowProgramSPPRO = True Or AllowProgramACC = True Or SPPROWillBeUpdatedAfterPriorRestart Then
            btnProgramSPPRO.Enabled = True
            chkAutoReset.Enabled = True
        Else
            btnProgramSPPRO.Enabled = False
            chkAutoReset.Enabled = False
        End If

        ' The warning label is made visible here but is not hidden when the condition does not
        ' hold.
        If chkUpdateSPPRO.Checked = True And ConnectedToZmodemOnlyFirmware Then
            lblFirmwareStep3.Text = "Once started, the update must not be cancelled, or damage may occur."
            lblFirmwareStep3.Visible = True
        End If

        ' Hides the alternate-firmware hint while its selector is shown or when historical
        ' binaries were chosen automatically.
        If cbSelectAlternateFirmware.Visible = True Or (SelectHistoricalBinaries = True And SelectHistoricalBinaries_UserSelected = False) Then
            lblSelectAlternateFirmware.Visible = False
        End If

    End Sub

End Class
