' Loads and checks the firmware images embedded as manifest resources, and drives the programming
' of one or several connected units from this form. LoadEmbeddededFirmware picks a resource from
' comms-card presence, application type and a string-inverter bitmask. It then checks each image's
' exact size, stored CRC32 and destination word, and leaves the images in FirmwareBinary,
' BinaryAsUShorts and AccBinaryAsUshorts. The radio-button handlers change that selection and
' reload. btnProgramSPPRO_Click backs up settings through DownloadConfigAndServiceSettings and may
' commission the unit. It then calls FullyProgramOneSPPRO and FullyProgramOneACC per unit; these
' blank, write and verify flash, and all three share OperationsCount, OperationsQty and the
' progress bar.
Imports System.Threading
Imports System.IO
Imports System.Math


Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills FirmwareBinary, BinaryAsUShorts and AccBinaryAsUshorts from embedded resources and
    ''' updates the form. It has no return value: success or failure shows only through control
    ''' states and lblFirmwareStatus. SuppressPopups is passed on only to
    ''' CheckFirmwareDetailsMatchInverter at the very end.
    ''' </summary>
    Private Sub LoadEmbeddededFirmware(Optional ByVal SuppressPopups As Boolean = False)
        ' Cleared first so that every exit path, including the early ones below, leaves the form
        ' marked as not using a file.
        FirmwareIsLoadedFromFile = False
        ' With ZModem-only firmware connected the embedded option is never loaded; the text just
        ' names the minimum version, built from the value 153 by
        ' fnConvertSoftwareVersionNumberValueToString.
        If ConnectedToZmodemOnlyFirmware Then
            rbOpenSPPROFlashEmbedded.Text = "Included firmware option requires at least V" & fnConvertSoftwareVersionNumberValueToString(153, 2).ToString() & " be installed."
            Exit Sub
        End If

        Dim GoodSplitLoaded, GoodACCLoaded As Boolean

        Dim ExecutingAssembly As System.Reflection.Assembly
        Dim SplitFirmwareStream As System.IO.Stream
        Dim AccFirmwareStream As System.IO.Stream
        Dim StringToLookFor As String

        Dim LoadFWerror As Boolean
        Dim br As System.IO.BinaryReader
        GoodSplitLoaded = False
        Dim fs As System.IO.FileStream = Nothing

        br = Nothing
        LoadFWerror = False

        ' Sending to all units is turned off on every load, and nothing later in this method turns
        ' it back on.
        chkSendToAll.Enabled = False
        chkSendToAll.Checked = False

        ExecutingAssembly = System.Reflection.Assembly.GetExecutingAssembly()

        StringToLookFor = Nothing

        ' Both image arrays are cleared before selection, so after an early exit no image from a
        ' previous load remains in them.
        BinaryAsUShorts = Nothing
        AccBinaryAsUshorts = Nothing

        ' Resource names are looked up lazily; if any of the three is still Nothing,
        ' LoadEmbeddedFirmwareResourceNames is called to fill them.
        If SplitFirmwareResourceNames Is Nothing Or AccFirmwareResourceName Is Nothing Or UnifiedFirmwareResourceName Is Nothing Then
            LoadEmbeddedFirmwareResourceNames()
        End If

        ' The unified image is chosen only when a comms card is attached, historical binaries are
        ' not requested, a unified resource exists and UnitRegionType is 0. On top of that, the
        ' application type must be 2, the unit SolarHybrid, or the unified image already chosen.
        ' This method never clears SelectUnifiedBinary, so the choice sticks on later calls. It
        ' also makes the comms-card stage below use NonCsipAccFirmwareResourceName.
        If InverterCommsCardAttached >= 1 And SelectHistoricalBinaries = False And UnifiedFirmwareResourceName IsNot Nothing And UnitRegionType = 0 And _
        (CurrentApplicationTypeWhenScanningFirmware = 2 Or UnitApplicationType = enUnitApp.SolarHybrid Or SelectUnifiedBinary = True) Then

            StringToLookFor = UnifiedFirmwareResourceName
            SelectUnifiedBinary = True
        ElseIf InverterCommsCardAttached >= 1 And SelectHistoricalBinaries = False And StandaloneFirmwareResourceName IsNot Nothing And _
        (CurrentApplicationTypeWhenScanningFirmware = 0 Or CurrentApplicationTypeWhenScanningFirmware = 1 Or _
        CurrentApplicationTypeWhenScanningFirmware = 3 Or ActualSP_PROIsCommissioned = enCommissionedState.StateFalse) Then

            ' Otherwise, with a comms card and a standalone resource, the standalone image is used
            ' for application types 0, 1 and 3, or whenever the unit is not commissioned.
            StringToLookFor = StandaloneFirmwareResourceName
        ElseIf SplitFirmwareResourceNames IsNot Nothing Then
            ' Only the first split resource whose mask shares a bit with
            ' StringInverterToSupportInLoadedFirmware is kept; later matches are ignored because
            ' StringToLookFor is then already set.
            For Each CandidateResourceName As String In SplitFirmwareResourceNames
                Dim StringInverterFWtypeFromResourceName As Integer

                ' Mid is 1-based, so the type mask is read from the first character after the
                ' name prefix (the manifest name puts the namespace before it), and Val stops at
                ' the first non-digit. For example, if the text there begins "5_", the mask is 5,
                ' which matches Powador (1) and Fronius (4).
                StringInverterFWtypeFromResourceName = CInt(Val(Mid(CandidateResourceName, InStr(CandidateResourceName, "SP_PRO_V12_25_") + "SP_PRO_V12_25_".Length)))

                If (StringInverterFWtypeFromResourceName And StringInverterToSupportInLoadedFirmware) > 0 Then
                    If StringToLookFor = Nothing Then
                        StringToLookFor = CandidateResourceName
                    End If
                End If
            Next

        End If


        ' Runs whichever image was chosen above and only changes which string-inverter radio
        ' buttons can be picked.
        Select Case CurrentStringInverterInConfig
            Case 0 ' config says we are unlimited
                ' With an unlimited configuration, a button is enabled when any split resource
                ' carries its bit (1, 2, 4 or 8). Buttons are never disabled in this case. For
                ' example, masks 5 and 2 enable rbPowador, rbFronius and rbABB and leave
                ' rbSelectSun as it was.
                If SplitFirmwareResourceNames IsNot Nothing Then
                    For Each CandidateResourceName As String In SplitFirmwareResourceNames
                        Dim StringInverterFWtypeFromResourceName As Integer

                        StringInverterFWtypeFromResourceName = CInt(Val(Mid(CandidateResourceName, InStr(CandidateResourceName, "SP_PRO_V12_25_") + "SP_PRO_V12_25_".Length)))
                        If (StringInverterFWtypeFromResourceName And 1) > 0 Then
                            rbPowador.Enabled = True
                        End If
                        If (StringInverterFWtypeFromResourceName And 2) > 0 Then
                            rbABB.Enabled = True
                        End If
                        If (StringInverterFWtypeFromResourceName And 4) > 0 Then
                            rbFronius.Enabled = True
                        End If
                        If (StringInverterFWtypeFromResourceName And 8) > 0 Then
                            rbSelectSun.Enabled = True
                        End If
                    Next
                End If
                lblEmbeddedSisLocked.Visible = False
            ' Any non-zero configured type locks the choice: all four buttons are disabled and the
            ' lock label is shown.
            Case Else ' config says we are locked to a particular string inverter type
                rbPowador.Enabled = False
                rbABB.Enabled = False
                rbFronius.Enabled = False
                rbSelectSun.Enabled = False

                lblEmbeddedSisLocked.Visible = True
        End Select

        ' No resource matched, so the embedded option is disabled and the file option selected
        ' instead; BinaryAsUShorts stays Nothing.
        If StringToLookFor Is Nothing Then
            rbOpenSPPROFlashEmbedded.Enabled = False
            rbOpenSPPROFlashEmbedded.Text = "No included SP PRO firmware found to match configuration."
            rbOpenSPPROFlashFile.Select()
            Exit Sub
        End If
        SplitFirmwareStream = ExecutingAssembly.GetManifestResourceStream(StringToLookFor)

        ' The main image must be exactly 262400 bytes. Any other length is reported as invalid,
        ' and the method stops before the comms-card stage.
        If SplitFirmwareStream.Length = 262400 Then
            Try
                ' ReadBytes takes the whole stream in one call; the Finally closes the reader
                ' whether or not the read failed.
                br = New BinaryReader(SplitFirmwareStream)
                FirmwareBinary = br.ReadBytes(CInt(SplitFirmwareStream.Length))
            Catch ex As Exception
                ClearNewFirmwareDetailsFromScreen()
                lblFirmwareStatus.Text = "Included SP PRO firmware cannot be accessed"
                LoadFWerror = True
            Finally
                If fs IsNot Nothing Then
                    fs.Close()
                End If
                If br IsNot Nothing Then
                    br.Close()
                End If
            End Try

            ' check that the file can be accessed properly
            If Not LoadFWerror Then
                '   extract the firmware related details from the binary
                BinaryAsUShorts = fnConvertByteArrayToUShortArray_LittleEndian(FirmwareBinary)

                ' The first two 16-bit words hold the stored CRC32 and word 8 names the
                ' destination. GetBytes followed by ToUInt32 gives GetCRC32's result as a UInt32
                ' with the same bytes, so the match is bit for bit. A CRC mismatch stops the
                ' method. A wrong destination only clears the details and leaves GoodSplitLoaded
                ' False, so the success block at the end is skipped.
                If fnConvert2UShortsInto1Uint(BinaryAsUShorts(0), BinaryAsUShorts(1)) = BitConverter.ToUInt32(BitConverter.GetBytes(GetCRC32(FirmwareBinary)), 0) Then
                    If BinaryAsUShorts(8) = FirmwareDestination.SPPRO Then
                        'Yes, got the CRC32 value stored in the right place
                        UpdateNewFirmwareDetailsToScreen(BinaryAsUShorts)
                        GoodSplitLoaded = True
                    Else
                        'Nope but give a reason
                        lblFirmwareStatus.Text = "Included SP PRO Firmware is not marked for SP PRO destination."
                        ClearNewFirmwareDetailsFromScreen()
                    End If
                Else
                    'Nope but give a reason
                    lblFirmwareStatus.Text = "Included SP PRO Firmware failed CRC check."
                    ClearNewFirmwareDetailsFromScreen()
                    Exit Sub
                End If
            Else
                ' some problem reading the included file - well this should never happen in released production code!
            End If
        Else
            'we have the wrong size file - this could presumably happen in real life when updating firmware or similar
            lblFirmwareStatus.Text = "Included SP PRO Firmware is invalid."
            ' The stream is closed here because on this path no reader was created to close it.
            SplitFirmwareStream.Close()
            ClearNewFirmwareDetailsFromScreen()
            Exit Sub
        End If


        'Look at ACC
        lblFirmwareFileName.Text = ""
        ' The comms-card stage needs both comms-card resource names and an attached card;
        ' otherwise it is skipped and GoodACCLoaded stays False.
        If AccFirmwareResourceName IsNot Nothing And NonCsipAccFirmwareResourceName IsNot Nothing Then
            If InverterCommsCardAttached >= 1 Then
                ' only do this if we have an accessory card

                If SelectHistoricalBinaries = True Or SelectUnifiedBinary = True Then
                    ' Historical or unified selection takes NonCsipAccFirmwareResourceName;
                    ' otherwise AccFirmwareResourceName is used.
                    AccFirmwareStream = ExecutingAssembly.GetManifestResourceStream(NonCsipAccFirmwareResourceName)
                Else
                    AccFirmwareStream = ExecutingAssembly.GetManifestResourceStream(AccFirmwareResourceName)
                End If

                ' The comms-card image must be exactly 254976 bytes. A wrong size ends the method,
                ' so the final success message is not shown.
                If AccFirmwareStream.Length = 254976 Then
                    Try
                        br = Nothing

                        br = New BinaryReader(AccFirmwareStream)
                        ' FirmwareBinary is overwritten with the comms-card bytes. After a full
                        ' load it holds this image, while BinaryAsUShorts still holds the main
                        ' image's words.
                        FirmwareBinary = br.ReadBytes(CInt(AccFirmwareStream.Length))
                    Catch ex As Exception
                        ClearNewFirmwareDetailsFromScreen()
                        lblFirmwareStatus.Text = "Included Comms Card firmware cannot be accessed"
                        LoadFWerror = True

                    Finally
                        If fs IsNot Nothing Then
                            fs.Close()
                        End If
                        If br IsNot Nothing Then
                            br.Close()
                        End If
                    End Try

                    ' check that the file can be accessed properly
                    If Not LoadFWerror Then
                        '   extract the firmware related details from the binary
                        AccBinaryAsUshorts = fnConvertByteArrayToUShortArray_LittleEndian(FirmwareBinary)

                        ' Same header rules as the main image, but the destination word must be
                        ' CommsCard. Unlike the main image, a CRC failure here does not exit; it
                        ' only leaves GoodACCLoaded False.
                        If fnConvert2UShortsInto1Uint(AccBinaryAsUshorts(0), AccBinaryAsUshorts(1)) = BitConverter.ToUInt32(BitConverter.GetBytes(GetCRC32(FirmwareBinary)), 0) Then
                            If AccBinaryAsUshorts(8) = FirmwareDestination.CommsCard Then
                                'Yes, got the CRC32 value stored in the right place
                                UpdateNewFirmwareDetailsToScreen(AccBinaryAsUshorts)
                                GoodACCLoaded = True
                            Else
                                'Nope but give a reason
                                lblFirmwareStatus.Text = "Included Comms Card Firmware is not marked for Comms Card destination."
                                ClearNewFirmwareDetailsFromScreen()
                            End If
                        Else
                            'Nope but give a reason
                            lblFirmwareStatus.Text = "Included Comms Card Firmware failed CRC check."
                            ClearNewFirmwareDetailsFromScreen()
                        End If
                    Else
                        ' some problem reading the included file - well this should never happen in released production code!
                    End If
                Else
                    'we have the wrong size file - this could presumably happen in real life when updating firmware or similar
                    lblFirmwareStatus.Text = "Included Comms Card Firmware is invalid."
                    AccFirmwareStream.Close()
                    ClearNewFirmwareDetailsFromScreen()
                    Exit Sub
                End If
            End If
        End If


        ' so did we get any good files?
        If (InverterCommsCardAttached = 0 Or AccFirmwareResourceName Is Nothing Or GoodACCLoaded = True) And GoodSplitLoaded = True Then
            ' Yes we got at least one good file, so update appropriately

            rbOpenSPPROFlashEmbedded.Text = "Use the firmware included in BELRAREX"
            ' Success needs a good main image plus either no comms card, no comms-card resource,
            ' or a good comms-card image. Example: card attached, both names present, comms-card
            ' CRC failed. GoodACCLoaded is False, so these labels are not set and
            ' CheckFirmwareDetailsMatchInverter is not called.
            lblFirmwareStatus.Text = "Firmware loaded. Ready to send to SP PRO."

            CheckFirmwareDetailsMatchInverter(SuppressPopups)

        End If
    End Sub
    ''' <summary>
    ''' Reacts only when the embedded option becomes checked. The details are cleared every time,
    ''' but loading waits until FormIsLoaded is set, and popups are always suppressed on this path.
    ''' </summary>
    Private Sub rbOpenSPPROFlashEmbedded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpenSPPROFlashEmbedded.CheckedChanged
        If rbOpenSPPROFlashEmbedded.Checked Then
            ClearNewFirmwareDetailsFromScreen()
            If FormIsLoaded Then
                LoadEmbeddededFirmware(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' All four string-inverter handlers work alike. Each acts only when the configuration is
    ''' unlocked (0) and its own button is turning checked, since unchecking a button raises the
    ''' same event. It stores the type as the bitmask the loader tests, then reloads, passing
    ''' FormIsLoaded as SuppressPopups.
    ''' </summary>
    Private Sub rbPowador_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPowador.CheckedChanged
        If CurrentStringInverterInConfig = 0 Then 'not locked
            If rbPowador.Checked Then
                StringInverterToSupportInLoadedFirmware = enInverterType.Powador
                LoadEmbeddededFirmware(FormIsLoaded)
            End If
        End If
    End Sub
    Private Sub rbABB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbABB.CheckedChanged
        If CurrentStringInverterInConfig = 0 Then 'not locked
            If rbABB.Checked Then
                StringInverterToSupportInLoadedFirmware = enInverterType.ABB
                LoadEmbeddededFirmware(FormIsLoaded)
            End If
        End If
    End Sub
    Private Sub rbFronius_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFronius.CheckedChanged
        If CurrentStringInverterInConfig = 0 Then 'not locked
            If rbFronius.Checked Then
                StringInverterToSupportInLoadedFirmware = enInverterType.Fronius
                LoadEmbeddededFirmware(FormIsLoaded)
            End If
        End If
    End Sub
    Private Sub rbSelectSun_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSelectSun.CheckedChanged
        If CurrentStringInverterInConfig = 0 Then 'not locked
            If rbSelectSun.Checked Then
                StringInverterToSupportInLoadedFirmware = enInverterType.SelectSun
                LoadEmbeddededFirmware(FormIsLoaded)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the whole programming pass: backup and optional commissioning first. Then comes either
    ''' a ZModem reflash or flash programming of one or several units. Last come re-enabling
    ''' controls and an optional reset. A failure exits early, leaving the controls disabled here as
    ''' the failing helper set them.
    ''' </summary>
    Private Sub btnProgramSPPRO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgramSPPRO.Click
        'Need to flash embedded SP_PRO file
        If chkUpdateACC.Checked = False And chkUpdateSPPRO.Checked = False Then
            ' Having nothing to program aborts only when lblAdvanced shows SWITCH_TO_BASIC;
            ' otherwise the click carries on with neither box checked.
            If lblAdvanced.Text = SWITCH_TO_BASIC Then
                Exit Sub
            End If
        End If

        ' Simulation is read once per click. When set, FullyProgramOneSPPRO and FullyProgramOneACC
        ' add 500 ms waits around WriteFlash.
        Debug_DontActuallyWriteFirmware = chkSimulate.Checked
        chkSprayAndPray_CheckedChanged(Nothing, Nothing)

        btnOpenSPPROFlashFile.Enabled = False
        rbOpenSPPROFlashEmbedded.Enabled = False
        gbStringInverterSupport.Enabled = False
        rbOpenSPPROFlashFile.Enabled = False
        btnNext.Enabled = False
        btnPrevious.Enabled = False
        btnIdentify.Enabled = False
        btnProgramSPPRO.Enabled = False

        ProgramStartTime = Now

        ' The enabled state of these four checkboxes is saved before they are disabled. It is
        ' restored only when the click reaches its normal end, so early exits leave them disabled.
        Dim EnableSPPRObit As Boolean = chkUpdateSPPRO.Enabled
        Dim EnableACCbit As Boolean = chkUpdateACC.Enabled
        Dim EnableSendToAllBit As Boolean = chkSendToAll.Enabled
        Dim EnableSprayAndPrayBit As Boolean = chkSprayAndPray.Enabled

        chkUpdateSPPRO.Enabled = False
        chkUpdateACC.Enabled = False
        chkSendToAll.Enabled = False
        chkSprayAndPray.Enabled = False

        lblAdvanced.Enabled = False
        lblSelectAlternateFirmware.Enabled = False

        btnResetInverterNow.Enabled = False
        btnResetInverterScheduled.Enabled = False
        btnProgramZmodem.Enabled = False


        ProgrammingTimeoutCounter = 0

        'Lets go for it!
        ProgrammingState = enProgrammingState.Erasing

        'First do SPPRO

        ProgramFirmwareButtonWasPressed = True

        pbFirmwareProgress.Value = 0

        ' OperationsCount is reset per click; at the end it is compared with OperationsQty to
        ' decide whether everything was done, and the helpers use it for the progress value.
        OperationsCount = 0

        ' A settings backup is attempted before any flash work whenever the main unit may be
        ' programmed.
        If AllowProgramSPPRO Then
            DownloadConfigAndServiceSettings()

            ' Commissioning is needed only when moving up across version 813, with word 2 of the
            ' loaded main image compared against the unit's current version. Example: unit at 812,
            ' image at 813 commissions; unit at 813, or image at 812, does not. BinaryAsUShorts
            ' must therefore be loaded.
            If CurrentVersionNumber < 813 And BinaryAsUShorts(2) >= 813 Then
                lblFirmwareStatus.Text = "Commissioning SP PRO"
                ' A failed commissioning is treated as a lost connection: the status shows
                ' CONNECTION_LOST, controls stay disabled (chkAutoReset too) and the click ends.
                If Not fnCommissionInverter() Then
                    lblFirmwareStatus.Text = CONNECTION_LOST
                    btnOpenSPPROFlashFile.Enabled = False
                    rbOpenSPPROFlashEmbedded.Enabled = False
                    rbOpenSPPROFlashFile.Enabled = False
                    btnNext.Enabled = False
                    btnPrevious.Enabled = False
                    btnIdentify.Enabled = False
                    btnProgramSPPRO.Enabled = False
                    chkAutoReset.Enabled = False
                    btnResetInverterNow.Enabled = False
                    btnResetInverterScheduled.Enabled = False
                    btnProgramZmodem.Enabled = False
                    Exit Sub
                Else
                    lblFirmwareStatus.Text = "Commissioning SP PRO succeeded"
                    ' DoEvents lets the success text paint before the short pause.
                    System.Windows.Forms.Application.DoEvents()
                    Thread.Sleep(100)
                End If
            End If
        End If

        ' The ZModem path hands over the serial port: release it, wait DefaultInterCommandDelay,
        ' force a reset, wait again, then run ReflashWithZmodem. Afterwards the form marks the
        ' connection as Disconnected. Only the main image is sent; the send-to-all and comms-card
        ' options are ignored.
        If ConnectedToZmodemOnlyFirmware Then
            ' for ZModme we only do the SPPRO firmware - we choose to always make sure this is updated successfully if an attempt is made - no Send All
            IsNowProgrammingByZmodem = True
            lblFirmwareStatus.Text = "Releasing Port"
            fclsMain.subReleaseSerialComms()
            Application.DoEvents()
            Thread.Sleep(DefaultInterCommandDelay)
            Application.DoEvents()

            lblFirmwareStatus.Text = "Restarting"

            ForceReset(False)
            Thread.Sleep(DefaultInterCommandDelay)
            Application.DoEvents()

            lblFirmwareStatus.Text = "Invoking ZModem"
            ReflashWithZmodem()
            btnClose.Text = "Close"
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Disconnected)

        Else
            ' Send-to-all marks every unit in the need-updating list for each kind that is allowed
            ' and checked, replacing whatever the lists held.
            If chkSendToAll.Checked Then
                'We better find which ones need updating!
                If AllowProgramSPPRO And chkUpdateSPPRO.Checked Then
                    If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO IsNot Nothing Then
                        For iCount = 0 To MultiPhaseListOfFirmwareNeedsUpdating_SPPRO.Length - 1
                            MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(iCount) = True
                        Next
                    End If
                End If
                If AllowProgramACC And chkUpdateACC.Checked Then
                    If MultiPhaseListOfFirmwareNeedsUpdating_ACC IsNot Nothing Then
                        For iCount = 0 To MultiPhaseListOfFirmwareNeedsUpdating_ACC.Length - 1
                            MultiPhaseListOfFirmwareNeedsUpdating_ACC(iCount) = True
                        Next
                    End If
                End If
            End If
            'Determine how many operations there are
            OperationsQty = 0

            ' Single-unit count: one operation per allowed and checked kind, so 0, 1 or 2.
            If AllowProgramSPPRO And chkUpdateSPPRO.Checked Then OperationsQty += 1
            If AllowProgramACC And chkUpdateACC.Checked Then OperationsQty += 1

            'If we have multiple inverters we need to find out what we already know
            'We also need to find which ones need updating beforehand
            Dim MultipleBoxes As Integer = 0
            ' MultipleBoxes is 0 or 1. In the next If, And combines it with a Boolean where True
            ' is -1, so 1 And -1 = 1. The multi-unit path therefore runs only with at least two
            ' serials and either SWITCH_TO_ADVANCED showing or send-to-all checked.
            If Not (MultiPhaseListOfSerials Is Nothing OrElse MultiPhaseListOfSerials.Length <= 1) Then MultipleBoxes = 1
            If MultipleBoxes And ((lblAdvanced.Text = SWITCH_TO_ADVANCED) Or chkSendToAll.Checked) Then
                ' For several units the count is rebuilt from the need-updating flags instead.
                ' With spray-and-pray checked only entries 0 and 1 are counted, matching the loop
                ' range below.
                OperationsQty = 0
                If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO IsNot Nothing Then
                    If chkSprayAndPray.Checked Then
                        For Ptr = 0 To 1
                            If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(Ptr) Then OperationsQty += 1
                        Next
                    Else
                        For iCount = 0 To MultiPhaseListOfFirmwareNeedsUpdating_SPPRO.Length - 1
                            If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(iCount) = True Then OperationsQty += 1
                        Next
                    End If
                End If
                If MultiPhaseListOfFirmwareNeedsUpdating_ACC IsNot Nothing Then
                    If chkSprayAndPray.Checked Then
                        For Ptr = 0 To 1
                            If MultiPhaseListOfFirmwareNeedsUpdating_ACC(Ptr) Then OperationsQty += 1
                        Next
                    Else
                        For iCount = 0 To MultiPhaseListOfFirmwareNeedsUpdating_ACC.Length - 1
                            If MultiPhaseListOfFirmwareNeedsUpdating_ACC(iCount) = True Then OperationsQty += 1
                        Next
                    End If
                End If

                ' Step is 2 divided by the count, rounded by CInt, and FullyProgramOneSPPRO always
                ' calls PerformStep twice. For example, one operation gives Step 2 and two give
                ' Step 1.
                If OperationsQty > 0 Then pbFirmwareProgress.Step = CInt(2 / OperationsQty)

                ' The keep-alive timer is stopped and one full interval waited out before the
                ' first unit is addressed. It is turned back on when everything completes or when
                ' a helper re-enables it.
                tmrKeepCommsAliveTimer.Enabled = False
                WaitAWhile(tmrKeepCommsAliveTimer.Interval, False)

                Dim endRange As Integer = MultiPhaseListOfSerials.Length - 1
                ' With MultiPhaseSprayAndPray set, only indices 0 and 1 are programmed in this
                ' loop.
                If MultiPhaseSprayAndPray Then endRange = 1

                'Need to do this for EACH unit
                For SerialNumberCount As Integer = 0 To endRange
                    ' Before programming, each unit has its destination switched by index, its
                    ' configuration refreshed and ReloadTheRightFirmware called, so the image can
                    ' differ per unit.
                    If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(SerialNumberCount) Then
                        'Change SPPRO
                        ChangeDestinationSPProByID(CUShort(SerialNumberCount), False)
                        'Force refresh
                        GetSPPROConfigurationDetails()
                        'What version do we want for this unit?
                        ReloadTheRightFirmware()

                        'Do stuff
                        btnNext.Enabled = False
                        btnPrevious.Enabled = False
                        btnIdentify.Enabled = False
                        btnProgramSPPRO.Enabled = False

                        ' A failed unit ends the whole click; later units are not attempted.
                        If Not FullyProgramOneSPPRO() Then
                            Exit Sub
                        End If
                        ' Under spray-and-pray, index 1 does not record its version here; that
                        ' happens after the individual verification below.
                        If MultiPhaseSprayAndPray = False Or SerialNumberCount <> 1 Then
                            UpdateStoredSoftwareVersion(enFirmwareType.SPPRO)
                        End If
                    End If
                    If MultiPhaseListOfFirmwareNeedsUpdating_ACC(SerialNumberCount) Then
                        'Change ACC
                        ChangeDestinationSPProByID(CUShort(SerialNumberCount), False)
                        'Force refresh
                        GetSPPROConfigurationDetails()
                        'What version do we want for this unit?
                        ReloadTheRightFirmware()

                        'Do stuff
                        btnProgramSPPRO.Enabled = False

                        If Not FullyProgramOneACC() Then
                            Exit Sub
                        End If
                        If MultiPhaseSprayAndPray = False Or SerialNumberCount <> 1 Then
                            UpdateStoredSoftwareVersion(enFirmwareType.ACC)
                        End If
                    End If
                Next
                'Trap but don't need to change destination as done above
                If chkSprayAndPray.Checked Then
                    ' Verification pass: MultiPhaseSprayAndPray is cleared while each unit from
                    ' index 1 to the last serial is re-addressed and checked. Re-addressing passes
                    ' True as the second argument this time, and the check uses
                    ' CheckForFullyProgrammedFlash. The flag is then set back to True. Each
                    ' verified unit has its stored version updated.
                    lblFirmwareStatus.Text = "Starting individual verification..."
                    WaitAWhile(2000, False)
                    'Need to verify each unit
                    MultiPhaseSprayAndPray = False
                    For SerialNumberCount As Integer = 1 To MultiPhaseListOfSerials.Length - 1
                        If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(SerialNumberCount) Then
                            'Change SPPRO
                            ChangeDestinationSPProByID(CUShort(SerialNumberCount), True)
                            'Force refresh
                            GetSPPROConfigurationDetails()
                            UpdateIndexButtonsAndDisplay()
                            If Not CheckForFullyProgrammedFlash(FirmwareDestination.SPPRO, True) Then
                                'exit only if communications error
                                Exit Sub
                            End If
                            UpdateStoredSoftwareVersion(enFirmwareType.SPPRO)
                        End If
                        If MultiPhaseListOfFirmwareNeedsUpdating_ACC(SerialNumberCount) Then
                            'Change ACC
                            ChangeDestinationSPProByID(CUShort(SerialNumberCount), True)
                            'Force refresh
                            GetSPPROConfigurationDetails()
                            UpdateIndexButtonsAndDisplay()
                            If Not CheckForFullyProgrammedFlash(FirmwareDestination.CommsCard, True) Then
                                'exit only if communications error
                                Exit Sub
                            End If
                            UpdateStoredSoftwareVersion(enFirmwareType.ACC)
                        End If
                    Next
                    MultiPhaseSprayAndPray = True
                End If

            Else
                'For just a single unit, do it all now
                If OperationsQty > 0 Then pbFirmwareProgress.Step = CInt(2 / OperationsQty)
                ' Single unit: the keep-alive timer is paused only if the main unit is programmed.
                ' The comms card is programmed only while the connection is still
                ' Connected_BusyDownloading.
                If AllowProgramSPPRO And chkUpdateSPPRO.Checked Then
                    tmrKeepCommsAliveTimer.Enabled = False
                    WaitAWhile(tmrKeepCommsAliveTimer.Interval, False)
                    If Not FullyProgramOneSPPRO() Then
                        Exit Sub
                    End If
                    UpdateStoredSoftwareVersion(enFirmwareType.SPPRO)
                End If

                If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then Exit Sub

                If AllowProgramACC And chkUpdateACC.Checked Then
                    lblTransferPercent.Text = ""
                    If Not FullyProgramOneACC() Then
                        Exit Sub
                    End If
                    UpdateStoredSoftwareVersion(enFirmwareType.ACC)
                End If

            End If

            'Has everything been done?

            If OperationsCount = OperationsQty Then
                ' All counted operations are done: programming and reset are enabled, keep-alive
                ' restarts and the next-step hint is appended to the status.
                EnableProgrammingAndReset(True)
                tmrKeepCommsAliveTimer.Enabled = True
                btnClose.Text = "Close"
                lblFirmwareStatus.Text &= "  Proceed with Step 3."
            End If
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                'WaitAWhile makes Application.DoEvents obsolete
                'So the Abort could not be processed until the connection was closed. So if the user clicks abort but doesn't disconnect, it will continue until the end.
                'If the user waits until the end and then disconnects, it will sometimes crash out with a footer failure
                'It's really difficult to have everything working properly with WaitAWhile, so I have specially added the Application.DoEvents to make aborting possible
                Application.DoEvents()
                Exit Sub
            End If


            ' Reached only while still downloading: restores the checkbox states saved at the
            ' start. Then, when chkAutoReset is checked, runs the same handler as the reset-now
            ' button.
            chkUpdateSPPRO.Enabled = EnableSPPRObit
            chkUpdateACC.Enabled = EnableACCbit
            chkSendToAll.Enabled = EnableSendToAllBit
            chkSprayAndPray.Enabled = EnableSprayAndPrayBit

            If chkAutoReset.Checked Then
                btnResetInverterNow_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Backs up the unit's configuration and service settings beside the site file while holding
    ''' the comms token. It does the work only while HaveDownloadedConfigAndServiceSettings is
    ''' False. Returns False with no site file or a refused token, otherwise the flag, so a repeat
    ''' call returns True with no new work.
    ''' </summary>
    Function DownloadConfigAndServiceSettings() As Boolean
        Dim Sitefilename As String
        Dim FileStamp As String

        If CurrentSiteFileNameAndLoc = "" Then
            Return False
        End If
        If HaveDownloadedConfigAndServiceSettings = False Then
            lblFirmwareStatus.Text = "Preparing backup..."
            If Not fnTakeToken("Firmware update cancelled.") Then
                Return False
            End If

            Sitefilename = ""
            If CurrentSiteFileNameAndLoc <> "" Then
                Sitefilename = fnRemoveFileExtension(fnLastNameOfPath(CurrentSiteFileNameAndLoc))
            End If
            FileStamp = fnNowDateStamp()

            ' Both files go in a ConfigurationBackups folder and share one stamp. For example,
            ' Sitefilename Alpha gives Alpha_Config_<stamp>.SPLC and
            ' Alpha_ServiceSettings_<stamp>.CSV.
            DownloadFolder = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc) & "\ConfigurationBackups"

            If mRawDataDownload.CreateDownloadFolder(Nothing, Sitefilename, DownloadFolder) Then
                Dim ConfigExportFileName As String
                Dim ServiceSettingsExportFileName As String

                lblFirmwareStatus.Text = "Backing up Configuration..."
                If fnDownloadConfigFromInverter() = enGetConfigResult.OK Then
                    ConfigExportFileName = DownloadFolder & "\" & Sitefilename & "_Config_" & FileStamp & ".SPLC"
                    If Not mConfig.saveConfigSettingArraysToFile(TempBufferCommonConfigSettings, TempBufferApplicationConfigSettings, TempBufferBatteryConfigSettings, TempBufferSystemSchedulerSettings, ConfigExportFileName) Then
                    End If
                End If

                lblFirmwareStatus.Text = "Backing up Service Settings..."
                'Download specside settings
                ServiceSettingsExportFileName = DownloadFolder & "\" & Sitefilename & "_ServiceSettings_" & FileStamp & ".CSV"
                mServiceTab.DownloadAndSaveAllServiceSettings(ServiceSettingsExportFileName)

                ' The flag is set once the folder was created, after both exports were attempted.
                ' If folder creation fails it stays False, and a later call tries again.
                HaveDownloadedConfigAndServiceSettings = True

            End If
            lblFirmwareStatus.Text = "Cleaning up..."
            ' The token is returned on every path past fnTakeToken, whether or not the folder was
            ' created.
            fnReturnToken()

        End If

        Return HaveDownloadedConfigAndServiceSettings

    End Function

    ''' <summary>
    ''' Programs the main unit. It compares flash, blanks only when needed, writes, waits for
    ''' spray-and-pray targets, optionally verifies, then marks the firmware as waiting to install.
    ''' On failure it returns False after setting the status and the controls.
    ''' </summary>
    Function FullyProgramOneSPPRO() As Boolean
        If RAndDModeEnabled Then IdentifyFrontPanelLeds(20000)

        Dim CompareResult As Integer

        ' The second comparison runs only when the first is not negative. A result of 0 or less
        ' forces a blank and a write from 0; a positive result skips blanking and goes to
        ' WriteFlash unchanged. Example: first -1 blanks. First 0 and second 7: no blank, and
        ' WriteFlash gets 7.
        CompareResult = CompareFlash(FirmwareDestination.SPPRO, True)
        If CompareResult >= 0 Then CompareResult = CompareFlash(FirmwareDestination.SPPRO, False)
        If CompareResult <= 0 Then
            'Flash has to be BLANKED
            CompareResult = 0
            ' Both branches advance the bar by two steps, so progress is the same whether or not
            ' flash was blanked.
            pbFirmwareProgress.PerformStep()
            pbFirmwareProgress.PerformStep()

            If Not BlankFlash(FirmwareDestination.SPPRO) Then
                lblFirmwareStatus.Text = "SP PRO Flash Blank failed"
                EnableProgrammingAndReset(True)
                tmrKeepCommsAliveTimer.Enabled = True
                btnClose.Text = "Close"
                Return False
            End If
        Else
            ' flash appears to have valid firmware loaded BUT it may be an old version
            pbFirmwareProgress.PerformStep()
            pbFirmwareProgress.PerformStep()
            Application.DoEvents()
        End If
        '********************************************************************************
        'Do the flashing part

        If Debug_DontActuallyWriteFirmware Then WaitAWhile(500, False)
        If Not WriteFlash(FirmwareDestination.SPPRO, CompareResult) Then
            lblFirmwareStatus.Text = CONNECTION_LOST
            ' A write failure is reported as a lost connection and passes False to
            ' EnableProgrammingAndReset, while blank and verify failures pass True.
            EnableProgrammingAndReset(False)
            Return False
        End If
        If Debug_DontActuallyWriteFirmware Then WaitAWhile(500, False)

        ' Runs before verification whether or not verification is enabled.
        WaitForSprayAndPrayTargetsToComplete(-1)

        ' Verification runs only when chkDoNotVerify is clear and WillPerformCrcOnFirmwareForSPPRO
        ' is set.
        If Not (chkDoNotVerify.Checked Or Not WillPerformCrcOnFirmwareForSPPRO) Then
            If Not CheckForFullyProgrammedFlash(FirmwareDestination.SPPRO, False) Then
                lblFirmwareStatus.Text = "SP PROFirmware Transfer Failed Integrity Check"

                EnableProgrammingAndReset(True)
                tmrKeepCommsAliveTimer.Enabled = True

                btnClose.Text = "Close"
                Return False
            End If
        End If

        ' Progress is the completed share as a percentage, capped at the bar maximum. For example,
        ' OperationsCount 1 of OperationsQty 2 gives 50.
        pbFirmwareProgress.Value = Min(pbFirmwareProgress.Maximum, CInt(OperationsCount / OperationsQty * 100))

        Application.DoEvents()
        lblFirmwareStatus.Text = "Firmware Transferred to SP PRO."
        MustWaitToInstallFirmwareForSPPRO = True
        Application.DoEvents()

        Return True
    End Function
    ''' <summary>
    ''' Programs the comms card like FullyProgramOneSPPRO, but with a plain blank check instead of
    ''' the two-pass comparison, so it always writes from 0. The keep-alive timer is switched on at
    ''' the start, so its failure paths need not re-enable it.
    ''' </summary>
    Function FullyProgramOneACC() As Boolean
        tmrKeepCommsAliveTimer.Enabled = True
        ' Progress steps are taken here only when the card is already blank; the blanking branch
        ' does not step.
        If Not CheckForBlankFlash(FirmwareDestination.CommsCard) Then
            'Flash has to be BLANKED
            If Not BlankFlash(FirmwareDestination.CommsCard) Then
                lblFirmwareStatus.Text = "Comms Card Flash Blank failed"
                EnableProgrammingAndReset(True)
                btnClose.Text = "Close"
                Return False
            End If
        Else
            pbFirmwareProgress.PerformStep()
            pbFirmwareProgress.PerformStep()
            Application.DoEvents()
        End If
        '********************************************************************************
        'Do the flashing part
        If Debug_DontActuallyWriteFirmware Then WaitAWhile(500, False)
        If Not WriteFlash(FirmwareDestination.CommsCard, 0) Then
            lblFirmwareStatus.Text = CONNECTION_LOST
            EnableProgrammingAndReset(False)
            Return False
        End If
        If Debug_DontActuallyWriteFirmware Then WaitAWhile(500, False)
        '******************************
        ' Do the CRC check
        '   only do this if the user has not selected the 'do not verify' option.
        '   also only do this if we have a CLASSIC class PIC firmware
        '   (no CRC implemented in PIC K04x3 class devices)


        WaitForSprayAndPrayTargetsToComplete(-1)

        ' Same verification rule as the main unit, using WillPerformCrcOnFirmwareForACC.
        If Not (chkDoNotVerify.Checked Or Not WillPerformCrcOnFirmwareForACC) Then
            If Not CheckForFullyProgrammedFlash(FirmwareDestination.CommsCard, False) Then
                lblFirmwareStatus.Text = "Comms Card Firmware Transfer Failed Integrity Check"

                EnableProgrammingAndReset(True)
                btnClose.Text = "Close"
                Return False
            End If
        End If

        pbFirmwareProgress.Value = Min(pbFirmwareProgress.Maximum, CInt(OperationsCount / OperationsQty * 100))


        Application.DoEvents()

        If Debug_DontActuallyWriteFirmware Then WaitAWhile(500, False)

        lblFirmwareStatus.Text = "Firmware Transferred to Comms Card."

        ' Set only after a successful, optionally verified transfer, marking the comms-card
        ' firmware as waiting to install.
        MustWaitToInstallFirmwareForACC = True

        Application.DoEvents()
        Return True
    End Function


End Class
