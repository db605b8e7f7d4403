Imports System.IO
Imports MpgParser_namespace.MpgParser
Imports ZModem_namespace.ZModemClass
Imports System.Threading
Imports AcroPDFLib 'AcroPDFLib is a COM component, you may need to add a reference using "Project References", add the AcroPDFLib COM SERVER
Imports AxAcroPDFLib 'AxAcroPDFLib is the Visual Studio generated wrapper around AcroPDFLib
Imports Microsoft.VisualBasic.ControlChars
Imports System.Management
Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two-line caption for btnProgramSPPRO once SwitchToZmodem enlarges it to 140 x 53.
    ''' </summary>
    Private Const ZMODEM_PROGRAM_TEXT As String = "Restart + " & vbCrLf & "Program SP PRO"
    ''' <summary>
    ''' lblAdvanced_Click compares the label text with this exact string to choose the mode, so the
    ''' label text must keep matching it.
    ''' </summary>
    Private Const SWITCH_TO_ADVANCED As String = "Switch to Manual mode..."

#Region "Windows Form Designer generated code "
#End Region

    Private Sub SwitchToZmodem()
        'In this form we are only talking through a zmodem load on the serial port.


        'If this is an old version of SP PRO software - then Zmodem was not working. So disable many things!
        If FirmwareGlobals.CurrentVersionNumber < 153 Then

            ' Below version 153 the form falls back to a serial ZModem-only load. The embedded
            ' option, string-inverter choice, reset scheduling and multi-phase stepping are
            ' disabled or hidden. At 153 or later this method changes nothing.
            rbOpenSPPROFlashEmbedded.Text = "Included firmware option requires at least V" & fnConvertSoftwareVersionNumberValueToString(153, 2).ToString & " be installed."

            FirmwareGlobals.ConnectedToZmodemOnlyFirmware = True
            rbOpenSPPROFlashEmbedded.Enabled = False
            rbOpenSPPROFlashEmbedded.Checked = False
            gbStringInverterSupport.Enabled = False
            chkUpdateSPPRO.Enabled = False
            chkUpdateACC.Enabled = False
            chkUpdateACC.Visible = False

            btnProgramSPPRO.Size = New Size(140, 53)
            btnProgramSPPRO.Text = ZMODEM_PROGRAM_TEXT
            ' This must follow the resize above because it copies the enlarged size. btnClose then
            ' takes the place of the hidden btnProgramZmodem.
            btnClose.Size = btnProgramSPPRO.Size
            btnClose.Location = btnProgramZmodem.Location
            btnProgramZmodem.Visible = False

            chkAutoReset.Enabled = False
            chkAutoReset.Visible = False
            lblFirmwareStep3.Visible = False
            btnResetInverterNow.Visible = False
            lblResetWarning.Visible = False
            lblFirmwareResetTime.Visible = False
            lblFirmwareResetTimeRange.Visible = False
            dtpFirmwareResetTime.Visible = False
            btnResetInverterScheduled.Visible = False
            lblTransferPercent.Visible = False
            lblStep3Or.Visible = False
            gbSelectMultiPhase.Visible = False

            'Do not offer the autoprogram/Advanced feature.. (this may change in the future.)
            lblAdvanced.Visible = False

            'All new controls for new firmware.
            btnResetJustOneNow.Visible = False
            chkSimulate.Visible = False



            'We have loaded the included firmware or a program file.
            'We need to make sure:
            'We are connected via serial only
            'Are connected on serial port 1 only.
            'Are connected on the new baudrate of 57600


            'Still connected via serial?
            If GetCurrentConnectionType() <> enConnectionType.Serial And GetCurrentConnectionType() <> enConnectionType.USB Then

                rbOpenSPPROFlashFile.Enabled = False
                rbOpenSPPROFlashFile.Checked = False
                btnOpenSPPROFlashFile.Enabled = False

                btnProgramSPPRO.Enabled = False

                ' Connection types not listed here leave lblFirmwareStatus unchanged.
                Select Case GetCurrentConnectionType()
                    Case enConnectionType.Modem
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via a dial up modem"
                    Case enConnectionType.Network
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via a Network connection"
                    Case enConnectionType.USB
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via a USB"
                    Case enConnectionType.Wireless
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via a Wireless connection"
                    Case enConnectionType.SelectLive
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via Select.live connection"
                    Case enConnectionType.SelectLive2
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via Select.live 2 connection"
                    Case enConnectionType.SelectLive2UAT
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via Ubi Lite UAT connection"
                    Case enConnectionType.Welrivik
                        lblFirmwareStatus.Text = "Cannot program the SP PRO via E-Maxx connection"

                End Select


            Else
                ' Only ports 1 and 2 are handled. Any other value leaves the file controls and
                ' status text as they were.
                Select Case SP_PROComportWeAreTalkingTo
                    Case 1 'Zmodem only works on serial port 1
                        If fclsMain.SerialPort.BaudRate = 57600 Then

                            rbOpenSPPROFlashFile.Enabled = True
                            rbOpenSPPROFlashFile.Checked = True
                            btnOpenSPPROFlashFile.Enabled = True
                            lblFirmwareStatus.Text = "Ready to select a firmware from file."

                        Else
                            rbOpenSPPROFlashFile.Enabled = False
                            rbOpenSPPROFlashFile.Checked = False
                            btnOpenSPPROFlashFile.Enabled = False
                            btnProgramSPPRO.Enabled = False
                            lblFirmwareStatus.Text = "Cannot program the SP PRO except at 57600bps.  Change the baud rate on port 1."
                        End If

                    Case 2
                        rbOpenSPPROFlashFile.Enabled = False
                        rbOpenSPPROFlashFile.Checked = False
                        btnOpenSPPROFlashFile.Enabled = False
                        btnProgramSPPRO.Enabled = False

                        lblFirmwareStatus.Text = "Cannot program the SP PRO on its serial port 2.  Change to port 1."
                End Select
            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the firmware source. When sending to all with a file already chosen, that file is
    ''' used. Otherwise the embedded firmware is used, matched to the current unit's string
    ''' inverter.
    ''' </summary>
    Private Sub ReloadTheRightFirmware()
        'We have selected the included firmware and no file was later loaded.

        If chkSendToAll.Checked And FirmwareFileAndPath <> "" Then
            ' With send-to-all on, the same chosen file is reopened for each unit instead of the
            ' embedded firmware.
            OpenFlashFile(True)
        Else

            'We just always load the listed firmware from this list upon start up.
            If MultiPhaseListOfSerials IsNot Nothing AndAlso MultiPhaseListOfSerials.Length > 1 Then
                ' The multi-phase lookup applies only with more than one serial. The current
                ' gateway ID indexes the configured-inverter list, so that list must be as long as
                ' the serial list.
                If MultiPhaseListOfStringInverterConfigured IsNot Nothing Then
                    StringInverterToSupportInLoadedFirmware = fnConvertStringInverterConfigToStringInverterSupportToSelect(MultiPhaseListOfStringInverterConfigured(CurrentMultiPhaseBelrarexGatewayID))
                Else
                    'If we cna not see the current multiphase unit's details due to the race condition of the RX buffer getting full too quick (SP PRO wasn't named or configured yet),
                    'then wse will assume its config matches the one that  was loaded before. later it will find the true value.


                    StringInverterToSupportInLoadedFirmware = fnConvertStringInverterConfigToStringInverterSupportToSelect(CurrentStringInverterInConfig)

                End If
            Else
                ' A single unit uses the string inverter read from the current config.
                StringInverterToSupportInLoadedFirmware = fnConvertStringInverterConfigToStringInverterSupportToSelect(CurrentStringInverterInConfig)


            End If


            ' A model not listed here leaves the radio buttons as they were before the embedded
            ' firmware is loaded.
            Select Case StringInverterToSupportInLoadedFirmware
                Case eMpgInverterModel.PowadorEtc : rbPowador.Checked = True
                Case eMpgInverterModel.ABB : rbABB.Checked = True
                Case eMpgInverterModel.Fronius : rbFronius.Checked = True
                Case eMpgInverterModel.SelectSun : rbSelectSun.Checked = True
            End Select
            rbOpenSPPROFlashEmbedded.Checked = True
            LoadEmbeddededFirmware(True)
        End If


    End Sub

#Region "Onscreen Buttons"
    Private Sub lblAdvanced_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAdvanced.Click
        If lblAdvanced.Text = SWITCH_TO_ADVANCED Then
            SwitchToAdvanced()
        Else
            SwitchToBasic()
        End If

    End Sub

    Private Sub lblSelectHistoricFirmware_Click(sender As Object, e As EventArgs) Handles lblSelectAlternateFirmware.Click
        SwitchToAdvanced()

        ' The combo replaces the link label, so from here on the choice is made through the combo.
        cbSelectAlternateFirmware.Visible = True
        lblSelectAlternateFirmware.Visible = False

    End Sub


    Private Sub tmrRestartTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRestartTimer.Tick
        'This counts down until it reaches 0 then it closes the form.  Triggered from the schedule btn.
        Dim x As TimeSpan = TimeToRestart - Now
        lblFirmwareStatus.Text = "Please wait before reconnecting... "
        ' Only the Minutes and Seconds parts of the TimeSpan are shown, so a wait of 1:05:30 reads
        ' 05:30.
        lblFirmwareStatus.Text += Format(x.Minutes, "00") & ":" & Format(x.Seconds, "00")

        ' Ticks do not land exactly on the restart time, so the test is <= 0 rather than = 0. The
        ' timer is stopped before closing so no further tick reaches the closing form.
        If x.TotalSeconds <= 0 Then
            tmrRestartTimer.Stop()
            Me.Close()
        End If
    End Sub
#End Region

#Region "Index through phases"

    Private Sub ChangeIndexPhase(ByVal NewID As Integer)

        ' Out-of-range IDs, including -1 from Previous on the first unit, return here without
        ' touching TXBuffer or the display.
        If MultiPhaseListOfSerials Is Nothing Then Exit Sub
        If NewID > MultiPhaseListOfSerials.Length - 1 Then Exit Sub
        If NewID < 0 Then Exit Sub

        ' NewID is known to be 0 or more here, so CUShort cannot fail on a negative value.
        If ChangeDestinationSPProByID(CUShort(NewID), False) Then

            'Belrarex will still send the requested data if we aren't busy,
            'however does not queue the fact that we want that value from that gatewayID
            'so manually add this to the queue.
            TXBuffer.AddReadRequestToEnd(49390, 0, enFrom.Read_PhaseLabel)


            'So they can directly change between SP PROs they need to change the phase.

            fclsFirmwareUpdate_Load(Nothing, Nothing)


        End If

        ' This runs whether or not the destination change succeeded, but only for an in-range
        ' NewID.
        TXBuffer.Open = True
        UpdateIndexButtonsAndDisplay()

    End Sub

    ''' <summary>
    ''' MultiPhaseListOfPhaseAssignments is indexed with the current gateway ID, so it must cover
    ''' every index that MultiPhaseListOfSerials does.
    ''' </summary>
    Private Sub UpdateIndexButtonsAndDisplay()
        If MultiPhaseListOfSerials Is Nothing Then Exit Sub

        tbThisIndex.Text = CurrentMultiPhaseBelrarexGatewayID + 1
        tbTotalCount.Text = MultiPhaseListOfSerials.Length

        ' Previous is off on the first unit and Next is off on the last. With a single unit, both
        ' are off.
        btnPrevious.Enabled = (CurrentMultiPhaseBelrarexGatewayID + 1 > 1)
        btnNext.Enabled = (CurrentMultiPhaseBelrarexGatewayID + 1 < MultiPhaseListOfSerials.Length)

        'Also, since we are here, change the Phase Name Label.
        lblPhaseLabel.Text = fnConvertMultiphasePhaseToAssignmentString(MultiPhaseListOfPhaseAssignments(CurrentMultiPhaseBelrarexGatewayID))
    End Sub

    ''' <summary>
    ''' tbThisIndex shows a one-based position, so subtracting 2 gives the previous zero-based
    ''' index. For example, showing 3 means index 2, and 3 - 2 = 1.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        'Change Index
        ChangeIndexPhase(Val(tbThisIndex.Text) - 2)

    End Sub

    ''' <summary>
    ''' Showing 3 means zero-based index 2, so passing 3 unchanged selects index 3, the next unit.
    ''' ChangeIndexPhase ignores values past the end.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        'Change Index
        ChangeIndexPhase(Val(tbThisIndex.Text))

    End Sub

    Private Sub btnIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIdentify.Click
        ' Ignored unless the connection status is Connected_BusyDownloading.
        If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then Exit Sub
        IdentifyFrontPanelLeds(CurrentMultiPhaseBelrarexGatewayID, 3000)

    End Sub

#End Region

    '-------------------------------------------------------
    '---- Need to add Firmware Update marks to all SP PROs
    '-------------------------------------------------------

    ''' <summary>
    ''' Only called when sentding to all SP PROs
    ''' These will be addded to the list of firmware that will be loaded.
    ''' And then we will change to the next one that needs updated.
    ''' </summary>
    Private Sub btnMakeAllSpproNeedUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnMakeAllSpproNeedUpdate.Click
        ' The button is disabled before the Nothing check, so even a click with no list leaves it
        ' disabled.
        btnMakeAllSpproNeedUpdate.Enabled = False

        If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO Is Nothing Then Exit Sub
        For phaseindex As Integer = 0 To MultiPhaseListOfFirmwareNeedsUpdating_SPPRO.Length - 1
            MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(phaseindex) = True
        Next


    End Sub

    ''' <summary>
    ''' Same pattern as the SP PRO button, applied to the ACC list.
    ''' </summary>
    Private Sub btnMakeAllAccNeedUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnMakeAllAccNeedUpdate.Click
        btnMakeAllAccNeedUpdate.Enabled = False

        If MultiPhaseListOfFirmwareNeedsUpdating_ACC Is Nothing Then Exit Sub
        For phaseindex As Integer = 0 To MultiPhaseListOfFirmwareNeedsUpdating_ACC.Length - 1
            MultiPhaseListOfFirmwareNeedsUpdating_ACC(phaseindex) = True
        Next


    End Sub



    Private Sub chkSprayAndPray_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSprayAndPray.CheckedChanged 'Test All Serials
        MultiPhaseSprayAndPray = chkSprayAndPray.Checked
        ' The destination is re-applied only when the current gateway ID is 1. Elsewhere only the
        ' flag changes.
        If CurrentMultiPhaseBelrarexGatewayID = 1 Then
            ChangeDestinationSPProByID(1, True)
        End If

    End Sub

    Private Sub cbSelectAlternateFirmware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectAlternateFirmware.SelectedIndexChanged
        ' The placeholder entry loads nothing.
        If cbSelectAlternateFirmware.Text = "Select from list..." Then
            Exit Sub
        End If
        ' Items(0) and Items(1) are both read on every change other than the placeholder. The list
        ' needs at least two items in this order: historical first, unified second.
        If cbSelectAlternateFirmware.Text = cbSelectAlternateFirmware.Items(0).ToString Then


            SelectHistoricalBinaries = True
            SelectHistoricalBinaries_UserSelected = True
            SelectUnifiedBinary = False
            SelectUnifiedBinary_UserSelected = False
            SwitchToAdvanced()
            LoadEmbeddededFirmware(False)
        End If
        If cbSelectAlternateFirmware.Text = cbSelectAlternateFirmware.Items(1).ToString Then

            SelectHistoricalBinaries = False
            SelectHistoricalBinaries_UserSelected = False
            SelectUnifiedBinary = True
            SelectUnifiedBinary_UserSelected = True
            SwitchToAdvanced()
            LoadEmbeddededFirmware(False)
        End If

    End Sub


End Class
Friend Module FirmwareGlobals
    Public Enum FirmwareDestination As UShort
        SPPRO = 0
        ACC = 1
        CommsCard = 1
    End Enum

    Friend CurrentVersionNumber As UShort
    Friend CurrentStoredVersionNumber As UShort 'What is compiled into the code.
    Friend CurrentVersionBuildDate As String
    Friend CurrentVersionBuildTime As String
    Friend CurrentVersionTooltip As String
    Friend CurrentModelNumber As UShort
    Friend CurrentUnitSerialNumber As UInt32
    Friend CurrentControlPCASerialNumber As UInt32
    Friend CurrentUnitRevisionNumber As UShort
    Friend CurrentControlPCARevisionNumber As UShort
    Friend SuccessfulDataRead As Boolean
    Friend ReceivedKacoPortConfig As Boolean
    Friend IsNowProgrammingByZmodem As Boolean = False
    Friend ConnectedToZmodemOnlyFirmware As Boolean '2013/01/04

    Friend FirmwareFileAndPath As String
    Friend ProgramFirmwareButtonWasPressed As Boolean
    Friend FirmwareIsLoadedFromFile As Boolean
    Friend SocValueBeforeResetAsString As String
    Friend SocValueBeforeReset As UShort

    Friend MustUpdateFirmware As Boolean

    Friend CurrentStringInverterInConfig As UShort
    Friend CurrentStringInverterSupport As UShort
    Friend StringInverterToSupportInLoadedFirmware As UShort

    Friend CurrentCommsCardVersionNumber As UShort
    Friend CurrentCommsCardSerialNumber As UInt32
    Friend CurrentCommsCardStoredVersionNumber As UShort 'Whatever is compiled into the code.
    Friend Const CRC32_OK As UShort = 0
    Private DownloadConfigFolderName As String = "ConfigurationBackups"
    Friend HaveDownloadedConfigAndServiceSettings As Boolean = False

    Friend SPPROIsBusyModulating As Boolean 'True.  Boolean  used to store if the SP PRO is currently modulating.

    Friend FirmwareComparisonPacket() As UShort

    Friend CurrentApplicationTypeWhenScanningFirmware As UShort


End Module
