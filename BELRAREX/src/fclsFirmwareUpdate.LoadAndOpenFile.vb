Imports System.IO
Imports System.Reflection

Imports BELRAREX.mGLOBALS
Imports BELRAREX.FirmwareGlobals
Imports BELRAREX.mLowLevelDataManipulation

Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    Private Sub fclsFirmwareUpdate_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lblFirmwareFileName.Text = ""
        lblFirmwareStatus.Text = "" ' SL-747 : Remove all select firmware messages
        ConnectedToZmodemOnlyFirmware = False
        ProgramFirmwareButtonWasPressed = False
        IsNowProgrammingByZmodem = False
        CurrentVersionNumber = 0
        CurrentStringInverterSupport = 0
        CurrentVersionBuildDate = ""
        StringInverterToSupportInLoadedFirmware = 4 ' Assume 24V to begin with
        MustUpdateFirmware = False
        CurrentStringInverterInConfig = 0

        Me.Text = ADVANCED_TITLE
        btnResetInverterNow.Text = RESET_TEXT
        btnResetInverterScheduled.Text = EnableResetScheduleText
        gbOldFirmwareDetails.Text = "Current SP PRO Firmware Information"
        chkAutoReset.Text = "Automatically restart SP PRO if firmware update is successful"
        lblEmbeddedSisLocked.Text = "Selection is defined by current SP PRO configuration"
        Me.chkUpdateSPPRO.Text = "Update SP PRO"   ' Ver 1.228 change
        Me.chkUpdateACC.Text = "Update Comms Card"
        lblFirmwareStep2.Text = "Step 2: Program SP PRO" ' This label must match slightly differently in basic controls to version < 1.153
        lblFirmwareStep3.Text = "Step 3: Restart SP PRO for Firmware to take effect" ' This label is tidied up below


        ' FormIsLoaded guards these adds, so a repeated load does not duplicate the menu entries.
        If Not FormIsLoaded Then cbSelectAlternateFirmware.Items.Add(SplitFirmwareMenuName)
        If Not FormIsLoaded Then cbSelectAlternateFirmware.Items.Add(UnifiedFirmwareMenuName)

        ClearOldFirmwareDetailsFromScreen()
        ClearNewFirmwareDetailsFromScreen()

        pbFirmwareProgress.Value = 0
        pbFirmwareProgress.Step = 4
        lblTransferPercent.Text = ""
        btnProgramZmodem.Enabled = False
        btnProgramZmodem.Visible = RAndDModeEnabled
        chkSimulate.Visible = RAndDModeEnabled
        chkDoNotVerify.Visible = RAndDModeEnabled
        chkSprayAndPray.Visible = RAndDModeEnabled

        ' The status is put back to Connected when the form closes, unless the connection has
        ' dropped by then.
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading) ' May need to pause this or stop again later

        If Not FormIsLoaded Then
            If Not MultiPhaseListOfSerials Is Nothing Then
                If MultiPhaseListOfSerials.Length > 1 Then
                    ' Although there are other checks (PINS, commisioned state, etc), I think it is actually safer to ignore those because this section is just about ensuring the gateway is set to always.
                    If ((sender Is Nothing) And (e Is Nothing)) Then
                        ' OK to open this screen
                    Else
                        ' It will be OK to open this screen AS LONG AS the desired SPPRO has had focus set true
                        If CurrentMultiPhaseBelrarexGatewayID > 0 Then
                            ' The gateway ID is saved before the destination is changed.
                            ' FormClosing uses it to restore the same unit.
                            MultiPhaseGatewayIdOnFormLoad = CurrentMultiPhaseBelrarexGatewayID
                            ChangeDestinationSPProByID(0, False)
                            TXBuffer.Open = True 'SL-1222
                        End If
                        UpdateIndexButtonsAndDisplay()
                    End If
                End If
            End If
        End If


        ' CurrentVersionNumber was zeroed above. Unless this call sets it, the unit counts as
        ' below 153 and is treated as ZMODEM-only.
        Call GetSPPROConfigurationDetails()

        btnProgramSPPRO.Enabled = False
        chkAutoReset.Enabled = False
        btnProgramZmodem.Enabled = False

        lblFirmwareStatus.Text = "" ' SL-747 : Remove all select firmware messages

        ' Versions below 153 allow only ZMODEM. All others get the embedded/file choices and the
        ' restart controls.
        If CurrentVersionNumber < 153 Then
            ConnectedToZmodemOnlyFirmware = True
        Else
            rbOpenSPPROFlashEmbedded.Enabled = True
            ReadyToLoadEmbeddedFW = True
            rbOpenSPPROFlashFile.Enabled = True

            lblFirmwareStep3.Visible = True
            btnResetInverterNow.Visible = True
            lblFirmwareResetTime.Visible = True
            lblFirmwareResetTimeRange.Visible = True
            dtpFirmwareResetTime.Visible = True
            btnResetInverterScheduled.Visible = True
            lblTransferPercent.Visible = True ' Although I know that ZMODEM will fail with MDB implementation of SP PRO, this message is harmlessly incorrect
            lblStep3Or.Visible = True
        End If

        If ConnectedToZmodemOnlyFirmware = False Then
            btnProgramSPPRO.Text = PROGRAM_TEXT_ADVANCED
        Else
            btnProgramSPPRO.Text = ZMODEM_PROGRAM_TEXT
        End If

        ' This 100 ms timer keeps comms alive while the screen is open. FormClosing stops it.
        tmrKeepCommsAliveTimer.Interval = 100
        tmrKeepCommsAliveTimer.Enabled = True

        If Not FormIsLoaded Then ' Can be called by lblAdvanced_click, which should avoid this "FormIsLoaded section"
            If ConnectedToZmodemOnlyFirmware Then
                SwitchToZmodem()
            ElseIf RAndDModeEnabled Then
                SwitchToAdvanced()
            Else
                SwitchToBasic()
                ' Basic mode loads the embedded firmware straight away, so it is on screen before
                ' the user chooses to program.
                LoadEmbeddededFirmware(False) ' Switching to basic automatically means updating to latest version and loading firmware onto screen, ready to update (except ZMODEM), but there are user choices before actually starting the update
            End If
        Else
            ' On re-entry, the current mode is kept by reading the text of the advanced/basic
            ' toggle.
            If lblAdvanced.Text = SWITCH_TO_BASIC Then
                SwitchToAdvanced()
            Else
                SwitchToBasic()
            End If
        End If

        ' This is set last, so every "Not FormIsLoaded" block runs only on the first load.
        FormIsLoaded = True
    End Sub



    ' ======================================================================================================
    Private Sub fclsFirmwareUpdate_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SlowDownPacingWithModemAndFirmwareUpdate = False

        ' The changed configuration is reloaded only when the connection has dropped.
        If ConnectionStatus = enConnectionStatus.Disconnected Then
            ReloadAConfigThatWasChangedDueToIncompatibility()
        End If

        If ConnectionStatus = enConnectionStatus.Disconnected Then

        Else
            ' Stop spraying and praying. we don't want to hog the SPPRO during its quiet time
            MultiPhaseSprayAndPray = False  ' if thsi screen was loaded whilst digest was spraying and praying, we want to stop that when we finish

            ' When closing this screen, restore uninterrupted comms by changing the request list for the SPPRO that has been updating
            If ChangeDestinationSPProByID(MultiPhaseGatewayIdOnFormLoad, True) Then
                TXBuffer.AddReadRequestToEnd(49390, 0, enFrom.Read_PhaseLabel)
            End If

            TXBuffer.Open = True 'SL-1222
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
        End If

        ' OK, someone has got here FAST!! the destination may not be supporting ZMODEM. (Advanced) But part of switching to the BASIC firmware screen with a ZMODEM-ONLY firmware download has disconnected us.
        ' It is not likely that this software got installed on a PC WITHOUT a serial port, so if we are ZMODEM we are connected via serial port.
        If ConnectedToZmodemOnlyFirmware And ProgramFirmwareButtonWasPressed Then

            ' The user has pressed, or is pressing the program button, AND the Baudrate was getting changed, so now x does not match y. Stop program and end comms.

            ' Changed to sub for SuperKey (most of the things done here are done there)
            fclsMain.subCleanUpSerialDisconnect()

        End If

        tmrKeepCommsAliveTimer.Enabled = False

        ' Pending messages are processed before the flag below is cleared and the form is
        ' destroyed.
        Application.DoEvents() ' This is necessary, to allow the final status to settle BEFORE the form is actually closed and destroyed
        StopReadingNetwork = False

    End Sub
    ' ======================================================================================================

    ' ======================================================================================================
    Private Sub rbOpenSPPROFlashFile_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbOpenSPPROFlashFile.CheckedChanged
        If rbOpenSPPROFlashFile.Checked = True Then
            Call ClearNewFirmwareDetailsFromScreen()
            ' Choosing file mode clears any image shown before, and the status stays as "No File
            ' Selected" until a file is loaded.
            lblFirmwareStatus.Text = "No File Selected"
        End If
    End Sub
    ' ======================================================================================================

    ' This Sub actually does all the open file stuff - OR should
    ' ======================================================================================================
    Private Sub btnOpenSPPROFlashFile_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenSPPROFlashFile.Click
        ' Called when user selects "Specify own file", or by code that sends selected firmware to ALL phases due to update/spray and pray modes
        rbOpenSPPROFlashFile.Checked = True
        ' Clearing the path makes OpenFlashFile show the file dialog.
        FirmwareFileAndPath = Nothing
        ' False lets OpenFlashFile show popups.
        OpenFlashFile(False) 'This causes an extra CLEAR screen (or two) ' Not from here, but from rbOpenSPPROFlashFile_CheckedChanged
    End Sub
    ' ======================================================================================================
    Private Sub OpenFlashFile(SuppressPopups As Boolean)
        Dim FirmwareFile As FileInfo ' Used ONLY to check filesize
        Dim FlashFileImageStream As FileStream = Nothing
        Dim FlashFileImageBinaryReader As BinaryReader = Nothing
        Dim OpenFileInUse As Boolean = False
        Dim FileSelector As New OpenFileDialog

        ' The path is kept only while send-to-all is both checked and visible. The same file is
        ' then reused for each phase without showing the dialog again.
        If chkSendToAll.Checked = False Or chkSendToAll.Visible = False Then
            ' This is a blatant free cheat, re-using this function that associates a binary with all SPPROs to repopulate FirmwareFileAndPath
            FirmwareFileAndPath = Nothing
        End If

        Call ClearNewFirmwareDetailsFromScreen()

        ' ========= If the user currently has a site with firmware stored, point them in that direction ========== '
        If CurrentSiteFileNameAndLoc <> "" Then
            FileSelector.InitialDirectory = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc)
        ElseIf CurrentSiteFolderRootDirectory <> "" Then
            FileSelector.InitialDirectory = CurrentSiteFolderRootDirectory
        Else
            FileSelector.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        ' This assignment is the one that takes effect. The dialog opens in the Resources folder
        ' next to the executable.
        FileSelector.InitialDirectory = Application.StartupPath + "\" + "Resources" 'Move for 1.218
        ' ========================================================================================================= '

        FileSelector.Title = "Please Select A Firmware File To Load"
        FileSelector.Filter = "BELRAREX Firmware Files (*.bin)|*.bin"
        FileSelector.FilterIndex = 1
        FileSelector.FileName = ""
        FirmwareIsLoadedFromFile = True

        ' With send-to-all active and a path already set, the dialog is skipped.
        If chkSendToAll.Checked = False Or FirmwareFileAndPath = "" Then
            If FileSelector.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                lblFirmwareStatus.Text = "No File Selected"
                ' Cancelling also turns off send-to-all, so the next phase does not go on with no
                ' file.
                chkSendToAll.Checked = False
                FileSelector.Dispose()
                Exit Sub ' No firmware to load, so end this procedure
            Else
                FirmwareFileAndPath = FileSelector.FileName
                FileSelector.Dispose()
            End If
        End If

        FirmwareFile = New System.IO.FileInfo(FirmwareFileAndPath)
        ' These are the only two image lengths accepted. The length that fits the destination is
        ' checked again once word 8 has been read: 262400 for the inverter and 254976 for the
        ' comms card.
        If FirmwareFile.Length = 262400 Or FirmwareFile.Length = 254976 Then
            ' OK, this is the expected file size
        Else
            ' Same error whether length is too long or short. Probably chose the wrong file.
            lblFirmwareStatus.Text = ERROR_FAILED_LENGTH
            Exit Sub ' Wrong file size must mean it is the wrong type of file.
        End If

        ' ========================================================
        ' CRC Check Firmware, and load known structure from it
        ' ========================================================
        Try

            FlashFileImageStream = New IO.FileStream(FirmwareFileAndPath, IO.FileMode.Open, IO.FileAccess.Read)
            FlashFileImageBinaryReader = New BinaryReader(FlashFileImageStream)
            ' CInt cannot overflow here, because the length has already been limited to one of the
            ' two accepted values.
            FirmwareBinary = FlashFileImageBinaryReader.ReadBytes(CInt(FirmwareFile.Length)) ' Populates the entire array as read from file, without allowing for unused locations
        Catch ex As Exception
            Call ClearNewFirmwareDetailsFromScreen()
            If Not SuppressPopups Then MsgBox("The file cannot be opened")
            lblFirmwareStatus.Text = "File is in use by another program"
            OpenFileInUse = True
        Finally
            ' Both objects are closed whether the read worked or not.
            If FlashFileImageStream IsNot Nothing Then FlashFileImageStream.Close()
            If FlashFileImageBinaryReader IsNot Nothing Then FlashFileImageBinaryReader.Close()
        End Try

        If OpenFileInUse Then Exit Sub ' No where to go from here if we failed to open the file, so just exit

        FirmwareIsLoadedFromFile = True
        rbOpenSPPROFlashFile.Checked = True
        lblFirmwareFileName.Text = GetTruncatedFilename(FirmwareFileAndPath, 55, False) ' was fnRemoveAllButFilenameFromPath

        LoadedBinaryAsUShorts = fnConvertByteArrayToUShortArray_LittleEndian(FirmwareBinary)

        ' ========= Check CRC over entire file ========== '
        If Not LoadedBinaryAsUShorts Is Nothing AndAlso fnConvert2UShortsInto1Uint(LoadedBinaryAsUShorts(0), LoadedBinaryAsUShorts(1)) = System.BitConverter.ToUInt32(System.BitConverter.GetBytes(GetCRC32(FirmwareBinary)), 0) Then
            ' CRC is correct

            ' ========= Populate Known variables from the freshly loaded file ========== '
            UnifiedSpproVersion = CurrentVersionNumber ' ver 1.222 - allow the user to technically wipe one binary by loading another ON TOP of it!
            UnifiedSis = CurrentStringInverterSupport  ' ver 1.222 - allow the user to technically wipe one binary by loading another ON TOP of it!
            UnifiedAccVersion = CurrentCommsCardVersionNumber
            ' ======================================================================================= '

            ' ========= Update Information Displayed About Loaded Firmware ========== '
            Call UpdateNewFirmwareDetailsToScreen(LoadedBinaryAsUShorts)
            Refresh()
            ' ======================================================================================= '

            ' Check space is present in the flash file for the target device to receive
            Select Case LoadedBinaryAsUShorts(8)
                Case 0 ' Data goes to Inverter Processor


                    ' This sort of works, but the problem is it finds a file of the WRONG length (or at least the wrong file size in store) and therefore cannont load one that exists
                    If FirmwareFile.Length = 262400 Then

                        lblFirmwareStatus.Text = "Firmware loaded. Ready to send to SP PRO."
                        ' Only one target image is kept at a time. Loading an inverter image drops
                        ' any comms card image and its version.
                        BinaryAsUShorts = LoadedBinaryAsUShorts
                        AccBinaryAsUshorts = Nothing
                        UnifiedAccVersion = 0
                        Call CheckFirmwareDetailsMatchInverter(SuppressPopups)
                    Else
                        ' Else stop because the file was wrong length (usually too long) . (lblFirmwareStatus.Text could already have been set by previous sections, but length should be first problem to report.)
                        lblFirmwareStatus.Text = ERROR_FAILED_LENGTH
                    End If


                Case 1 ' Data goes to comms card processor

                    ' This sort of works, but the problem is it finds a file of the WRONG length (or at least the wrong file size in store) and therefore cannont load one that exists
                    If FirmwareFile.Length = 254976 Then
                        AccBinaryAsUshorts = LoadedBinaryAsUShorts
                        BinaryAsUShorts = Nothing
                        ' This check runs before UnifiedSpproVersion is zeroed, so it still sees
                        ' the unit's current version copied above.
                        Call CheckFirmwareDetailsMatchInverter(SuppressPopups)
                        UnifiedSpproVersion = 0
                        If InverterCommsCardAttached = 0 Then
                            ' The image is kept even when no comms card is attached. Only the
                            ' status message tells the user that it cannot be sent.
                            lblFirmwareStatus.Text = "Comms Card not present. Firmware cannot be sent to SP PRO."
                        Else
                            lblFirmwareStatus.Text = "Firmware loaded. Ready to send to Comms Card."
                        End If
                    Else
                        ' Else stop because the file was wrong length (usually too long) . (lblFirmwareStatus.Text could already have been set by previous sections, but length should be first problem to report.)
                        lblFirmwareStatus.Text = ERROR_FAILED_LENGTH
                    End If
                Case Else
                    ' Stop becuase the file purports to belong to no known SPPRO location
                    lblFirmwareStatus.Text = "ERROR: Firmware file has unknown destination index."  ' (Filename and length previously set)
            End Select

            ' OK, if we were able to load a firmware file, and the GUI shows choices of Update SPPRO and/or Update Comms Card (even if they are ticked and locked because a configuration/download specified) then only then, and only for DEV code
            If ((AllowProgramSPPRO Or AllowProgramACC) And (lblAdvanced.Text = SWITCH_TO_BASIC) And RAndDModeEnabled And Not (MultiPhaseListOfSerials Is Nothing)) Then
                chkSendToAll.Visible = True
                If MultiPhaseListOfSerials.Length > 1 Then
                    chkSendToAll.Enabled = rbOpenSPPROFlashFile.Enabled
                Else
                    chkSendToAll.Enabled = False
                    chkSendToAll.Checked = False
                End If
            End If


        Else
            ' CRC is wrong
            lblFirmwareStatus.Text = ERROR_FAILED_CRC32
        End If
    End Sub

    Private Sub LoadEmbeddedFirmwareResourceNames()
        Dim ThisAssembly As Assembly

        Dim strResourceNames() As String
        Dim ResourceName As String

        Dim FlashFileImageBinaryReader As BinaryReader = Nothing
        Dim FlashFileImageStream As FileStream = Nothing
        Dim OpenFileInUse As Boolean = False

        ' Both results are cleared before rescanning, so stale names do not survive. The other
        ' resource names are only overwritten when a match is found.
        SplitFirmwareResourceNames = Nothing
        AccFirmwareResourceName = Nothing

        ThisAssembly = System.Reflection.Assembly.GetExecutingAssembly

        strResourceNames = ThisAssembly.GetManifestResourceNames
        For Each ResourceName In strResourceNames
            If ResourceName.ToLower.Contains("SP_PRO_V12_25_".ToLower) Then
                If SplitFirmwareResourceNames Is Nothing Then
                    ReDim SplitFirmwareResourceNames(0)
                Else
                    ' The array grows by one slot for each matching resource. Each new name goes
                    ' into the last slot.
                    ReDim Preserve SplitFirmwareResourceNames(SplitFirmwareResourceNames.Length)
                End If
                SplitFirmwareResourceNames(SplitFirmwareResourceNames.Length - 1) = ResourceName
            End If
            ' Matching is a case-insensitive substring test. If several resources match, the last
            ' one found wins.
            If ResourceName.ToLower.Contains(AccFirmwareTargetName.ToLower) Then
                AccFirmwareResourceName = ResourceName
            End If
            If ResourceName.ToLower.Contains(NonCsipAccFirmwareTargetName.ToLower) Then
                NonCsipAccFirmwareResourceName = ResourceName
            End If
            If ResourceName.ToLower.Contains(UnifiedFirmwareTargetName.ToLower) Then
                UnifiedFirmwareResourceName = ResourceName
            End If
            If ResourceName.ToLower.Contains(StandaloneFirmwareTargetName.ToLower) Then
                StandaloneFirmwareResourceName = ResourceName
            End If
        Next


    End Sub

    Private Function FindAnEmbeddedFirmwareVersionToMatchSIS(ByVal Target_SIS_Value As UShort) As UShort
        ' This function will eventually locate an embedded firmware set, and then extract the highest version one for the requested SIS value

        ' SL-507 -
        ' see SL-169 as reference - Only load the firmware if the embedded resource exists!!

        If SplitFirmwareResourceNames Is Nothing Then LoadEmbeddedFirmwareResourceNames()
        If SplitFirmwareResourceNames Is Nothing Then Return 0 ' No split firmware can be found

        Dim ThisAssembly As Assembly = Assembly.GetExecutingAssembly
        Dim ResourceStream As IO.Stream
        Dim FlashFileImageBinaryReader As BinaryReader = Nothing
        Dim FlashFileImageStream As FileStream = Nothing
        Dim OpenFileInUse As Boolean = False
        Dim TargetFirmware As String = Nothing
        Dim strResourceName As String

        Dim NewLoadedBinaryAsUShorts() As UShort = Nothing

        Dim TestSisValue As UShort
        Dim SisValueInBinary As UShort
        Dim VersionNumberInBinary As UShort


        ' *1*== Is a Comms Card attached?
        If InverterCommsCardAttached < 1 Or SelectHistoricalBinaries Then ' (Changed from != to < because FF features in RC160 have reaqueaned the !=
            ' Do NOT Search for a version of Split, or Unified firmware that matches target SIS
            For Each strResourceName In SplitFirmwareResourceNames
                ' Mid is 1-based, so this reads from the first character after the
                ' "SP_PRO_V12_25_" prefix, wherever the name has it. Val takes the leading digits
                ' there and gives 0 when none are found.
                TestSisValue = Val(Mid(strResourceName, InStr(strResourceName, "SP_PRO_V12_25_") + "SP_PRO_V12_25_".Length))
                ' A target of 0 could never share a bit in the And test below, so it is raised to
                ' 4 before testing.
                If Target_SIS_Value = 0 Then Target_SIS_Value = 4 ' Pre RC157 this must have been left unattended. Until PIN screen is completely implemented for ALL SPPROs, a zero SIS should be allowed to be upgraded to at least 4.
                ' A resource matches when its name value shares at least one bit with the target
                ' SIS. For example, a name value of 6 with a target of 4 gives 6 And 4 = 4, which
                ' matches, while a target of 1 gives 0, which does not. The first match in the
                ' resource list wins.
                If (CInt(TestSisValue) And Target_SIS_Value) > 0 Then
                    ' TargetFirmware is suitable for target SIS selected
                    TargetFirmware = strResourceName ' Put here because this check comes first
                    Exit For
                End If
            Next
        ElseIf (SelectUnifiedBinary Or (CurrentApplicationTypeWhenScanningFirmware = 2 And ActualSP_PROIsCommissioned = enCommissionedState.StateTrue)) Then '1.415 deals with an issue seen when SPOOL was stand alone with old firmware, and switching to a later RC where (if sis_jump was frame 50 not frame 20) the firmware suddenly thinks the SP is in UNIFIED firmware yet NOT commissioned
            TargetFirmware = UnifiedFirmwareResourceName
        Else ' SL-1073 : Prevend regression SL-1070 -  Use CurrentApplicationTypeWhenScanningFirmware
            TargetFirmware = StandaloneFirmwareResourceName
        End If

        ' *2*== Return 0 in AccVersion if no firmware is found AT ALL with target SIS
        If TargetFirmware Is Nothing Then
            rbOpenSPPROFlashEmbedded.Enabled = False
            rbOpenSPPROFlashEmbedded.Text = "No included SP PRO firmware found to match configuration."
            rbOpenSPPROFlashFile.Select()
            Return 0
        End If

        ResourceStream = ThisAssembly.GetManifestResourceStream(TargetFirmware)
        ' ========================================================
        ' CRC Check Firmware, and load known structure from it
        ' ========================================================
        If ResourceStream.Length <> 262400 Then Return 0 ' Only length based error that we can ignore, and look for another embedded firmware of the correct length
        Try

            FlashFileImageBinaryReader = New BinaryReader(ResourceStream)
            FirmwareBinary = FlashFileImageBinaryReader.ReadBytes(ResourceStream.Length) ' Populates the entire array as read from file, without allowing for unused locations
        Catch ex As Exception
            Call ClearNewFirmwareDetailsFromScreen()
            lblFirmwareStatus.Text = "Included SP PRO firmware cannot be accessed"
            OpenFileInUse = True
        Finally
            If FlashFileImageStream IsNot Nothing Then FlashFileImageStream.Close()
            ' Closing the BinaryReader also closes the resource stream it wraps.
            If FlashFileImageBinaryReader IsNot Nothing Then FlashFileImageBinaryReader.Close()
        End Try

        ' Exit Function returns the UShort default of 0, which callers cannot tell apart from "no
        ' suitable firmware".
        If OpenFileInUse Then Exit Function ' No where to go from here if we failed to open the file, so just exit

        NewLoadedBinaryAsUShorts = fnConvertByteArrayToUShortArray_LittleEndian(FirmwareBinary)

        ' ========= Check CRC over entire file ========== '
        If fnConvert2UShortsInto1Uint(NewLoadedBinaryAsUShorts(0), NewLoadedBinaryAsUShorts(1)) = System.BitConverter.ToUInt32(System.BitConverter.GetBytes(GetCRC32(FirmwareBinary)), 0) Then
            ' CRC is correct

            ' Check destination of the binary suggests it is for SPPRO NOT the ACC card
            If NewLoadedBinaryAsUShorts(8) = 0 Then ' Data goes to Inverter Processor

                ' Word 2 holds the version and word 7 holds the SIS bits.
                VersionNumberInBinary = NewLoadedBinaryAsUShorts(2)
                SisValueInBinary = NewLoadedBinaryAsUShorts(7)
                ' Check the SIS Value indicates support for the target SIS
                ' OR if the target SIS request is bypassed because the Acc card version is too low (searching for Non-Flash features firmware) but unless the ACC has a faulty flash, ACC firmware is a known full length (against
                If (Target_SIS_Value And SisValueInBinary) > 0 Or VersionNumberInBinary >= 1421 Then
                    Return VersionNumberInBinary '1.420
                End If
            Else
                ' Binary was in CRC correct file but was obviously for the Acc card, not this firmware
                lblFirmwareStatus.Text = "Included SP PRO Firmware is not marked for SP PRO destination."
            End If
        Else
            ' CRC is wrong. This is serious, and will prevent SPOOL loading anyway!
            lblFirmwareStatus.Text = "Included SP PRO Firmware failed CRC check."
        End If

        ' 0 tells the caller that no suitable embedded firmware was found.
        Return 0 ' End of background check, without detecting a BETTER embedded firmware. Return 0 so casing code can detect no better version has been found.
    End Function

    Private Function FindAnEmbeddedFirmwareVersionToSuitACC() As UShort
        ' The scan is repeated when either comms card name is missing. The function gives up with
        ' 0 if either is still missing afterwards.
        If AccFirmwareResourceName Is Nothing Or NonCsipAccFirmwareResourceName Is Nothing Then LoadEmbeddedFirmwareResourceNames()
        If AccFirmwareResourceName Is Nothing Then Return 0 ' No acc firmware can be found
        If NonCsipAccFirmwareResourceName Is Nothing Then Return 0 ' No historical acc firmware can be found
        Dim MustPullVersionToMatchNonCsipTarget As Boolean = False

        Dim ThisAssembly As Assembly = Assembly.GetExecutingAssembly
        Dim ResourceStream As IO.Stream = Nothing

        Dim FlashFileImageBinaryReader As BinaryReader = Nothing
        Dim FlashFileImageStream As FileStream = Nothing
        ' Every return before the conversion below leaves AccBinaryAsUshorts as Nothing.
        AccBinaryAsUshorts = Nothing

        ' Do not continue looking for acc firmware in case the Acc card, which does not support insulation monitoring or any impedence reporting or other nastiness in 1.135, is NOT ATTACHED and the current embedded firmware is too high.
        If InverterCommsCardAttached < 1 Then Return 0
        ' Historical or unified selection uses the non-CSIP comms card image. Otherwise the
        ' current one is used.
        If SelectHistoricalBinaries = True Or SelectUnifiedBinary = True Then ' OR ver 1.14x has not occured
            ResourceStream = ThisAssembly.GetManifestResourceStream(NonCsipAccFirmwareResourceName)
        Else
            ResourceStream = ThisAssembly.GetManifestResourceStream(AccFirmwareResourceName)
        End If


        ' ========================================================
        ' CRC Check Firmware, and load known structure from it
        ' ========================================================
        If ResourceStream.Length <> 254976 Then
            ' Ignore the fact that this resource has been situation, but no known acc binary is of this length. Repetition should give the answer
            Return 0
        End If
        Dim LengthErrorEncountered As Boolean = False
        Try
            FlashFileImageBinaryReader = Nothing : FlashFileImageBinaryReader = New BinaryReader(ResourceStream)
            FirmwareBinary = FlashFileImageBinaryReader.ReadBytes(ResourceStream.Length) ' Populates the entire array as read from file, without allowing for unused locations
        Catch ex As Exception
            ' We do not want to walk all over the screen, while we are busy just trying to find firmware details to compare
            lblFirmwareStatus.Text = "Included Comms Card firmware cannot be accessed"
            LengthErrorEncountered = True
        Finally
            If FlashFileImageStream IsNot Nothing Then FlashFileImageStream.Close()
            If FlashFileImageBinaryReader IsNot Nothing Then FlashFileImageBinaryReader.Close()
        End Try
        If LengthErrorEncountered = True Then Return 0

        AccBinaryAsUshorts = fnConvertByteArrayToUShortArray_LittleEndian(FirmwareBinary)

        ' ========= Check CRC over entire file ========== '
        If fnConvert2UShortsInto1Uint(AccBinaryAsUshorts(0), AccBinaryAsUshorts(1)) = System.BitConverter.ToUInt32(System.BitConverter.GetBytes(GetCRC32(FirmwareBinary)), 0) Then

            ' The CRC can pass while the file still targets the inverter, so word 8 must be 1
            ' here.
            If AccBinaryAsUshorts(8) = 1 Then ' Data goes to Comms Card processor

                Dim AccVersionNumberInBinary As UShort = AccBinaryAsUshorts(2)

                'Selection is now based on the acc card version and does not now consider a configured SI value

                ' Return version number of firmware even if it suitable for the connected acc flash version

                Return AccVersionNumberInBinary
            Else
                ' Binary was in CRC correct file but was obviously for the main SPPRO firmware, not the ACC card
                lblFirmwareStatus.Text = "Included Comms Card Firmware is not marked for Comms Card destination."
            End If
        Else
            ' ACC CRC is wrong. This is serious, and will prevent SPOOL loading anyway!
            lblFirmwareStatus.Text = "Included Comms Card Firmware failed CRC check."
        End If
        Return 0 ' End of background check, without detecting a BETTER embedded firmware. Return 0 so casing code can detect no better version has been found.
    End Function



End Class
