' Handles the flash side of a firmware update for two targets: 0 (main unit) and 1 (comms card).
' It can check for blank flash, erase, write the image in packets, read back and compare, have the
' device verify its own CRC, and record the stored software version. Each step uses the same
' pattern: queue a request in TXBuffer, pump the UI with Application.DoEvents until that request
' has left the buffer, then poll a shared status field (FirmwareCRC32Status,
' FirmwareFlashBlankStatus or FirmwareComparisonPacket) until it reports completion. Every wait
' loop gives up as soon as ConnectionStatus is no longer Connected_BusyDownloading.
' OperationsCount and OperationsQty are shared by the write and compare loops so that several
' operations can split one progress bar.
Imports System.Threading
Imports System.IO

Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

#Region "Global variables for this form"

    ' CRC arrays

#End Region

    ''' <summary>
    ''' Writes word 2 of the loaded image to the target's stored-version register and clears the
    ''' multiphase "needs updating" flag for the current gateway. It returns at once on memory map
    ''' versions below 20. It only queues the write and does not wait for it to be sent.
    ''' </summary>
    Public Sub UpdateStoredSoftwareVersion(ByVal Target As UShort)

        ' Is this necessary?
        If InverterMemoryMapVersionNumber < 20 Then Exit Sub

        Select Case Target
            Case 0 ' SP PRO
                ' Register 41973 is the same one BlankFlash sets to 0 for target 0, so an erase
                ' clears the stored version and this call restores it.
                TXBuffer.AddWriteRequestToEnd(41973, New UShort() {Me.BinaryAsUShorts(2)}, enFrom.Write_FirmwareUpdate_StoredSoftware)
                ' Updates are stored against Gateway in multiphase - not target.
                If MultiPhaseListOfFirmwareNeedsUpdating_SPPRO IsNot Nothing Then
                    ' The index is the current gateway ID, not the target, so both targets on one
                    ' gateway share a position in their own lists.
                    MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(CurrentMultiPhaseBelrarexGatewayID) = False
                End If
            Case 1 ' ACC
                ' Register 40988 is the comms-card counterpart, also zeroed by BlankFlash.
                TXBuffer.AddWriteRequestToEnd(40988, New UShort() {Me.AccBinaryAsUshorts(2)}, enFrom.Write_FirmwareUpdate_StoredSoftware)
                ' Updates are stored against Gateway in multiphase - not target.
                If MultiPhaseListOfFirmwareNeedsUpdating_ACC IsNot Nothing Then
                    MultiPhaseListOfFirmwareNeedsUpdating_ACC(CurrentMultiPhaseBelrarexGatewayID) = False
                End If
        End Select
        ' Gives the UI a chance to repaint; the queued write is not awaited here.
        Application.DoEvents()
    End Sub

#Region "Programming Modes"

    ''' <summary>
    ''' The ZModem library is looked for where it was loaded from (it is built into the program),
    ''' not by a name in the current working directory.
    ''' </summary>
    Private Sub btnProgramZmodem_Click(sender As Object, e As EventArgs) Handles btnProgramZmodem.Click
        ' Checks the file the ZModem assembly was loaded from, so the test does not depend on the
        ' current working directory.
        If Not File.Exists(GetType(ZModem.ZModemSender).Assembly.Location) Then
            MessageBox.Show("ZModem.dll is missing." & vbCrLf & "Please reinstall BELRAREX.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Locks out every control that could start another operation or change the firmware source
        ' while the port is handed over to ZModem.
        btnOpenSPPROFlashFile.Enabled = False
        rbOpenSPPROFlashEmbedded.Enabled = False
        rbOpenSPPROFlashFile.Enabled = False
        gbStringInverterSupport.Enabled = False
        btnNext.Enabled = False
        btnPrevious.Enabled = False
        btnIdentify.Enabled = False
        btnProgramSPPRO.Enabled = False
        lblAdvanced.Enabled = False
        lblSelectAlternateFirmware.Enabled = False
        chkAutoReset.Enabled = False
        btnProgramZmodem.Enabled = False
        btnResetInverterNow.Enabled = False
        btnResetInverterScheduled.Enabled = False

        ' Sets the flag and the progress display before the port is released, so other code sees
        ' that programming has started.
        ProgramFirmwareButtonWasPressed = True
        pbFirmwareProgress.Value = 0
        lblTransferPercent.Text = ""

        ' Marks the ZModem route as active before the serial port is torn down.
        IsNowProgrammingByZmodem = True

        ' We will force a shutdown of the serial port.
        lblFirmwareStatus.Text = "Releasing Port"
        ' The serial port is released first so that the ZModem transfer can open it. The short
        ' sleeps with DoEvents on both sides let the release and the UI update settle.
        fclsMain.subReleaseSerialComms()
        Application.DoEvents()
        Thread.Sleep(100)
        Application.DoEvents()

        lblFirmwareStatus.Text = "Restarting"
        ' The reset comes after the port is released and before ZModem is invoked; changing this
        ' order would leave the port held when the transfer starts.
        ForceReset(False)
        Application.DoEvents()
        Thread.Sleep(100)
        Application.DoEvents()

        lblFirmwareStatus.Text = "Invoking ZModem"
        ' Runs the ZModem transfer and returns to this handler when it has finished.
        ReflashWithZmodem()

        ' Serial disconnect cleanup runs after ReflashWithZmodem returns. The controls disabled
        ' above are not re-enabled in this handler.
        fclsMain.subCleanUpSerialDisconnect()
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the programming, navigation and reset controls together. The
    ''' ZModem button is only changed when IsEnabled is True; when it is False that button keeps its
    ''' current state.
    ''' </summary>
    Private Sub EnableProgrammingAndReset(ByVal IsEnabled As Boolean)

        btnOpenSPPROFlashFile.Enabled = IsEnabled
        rbOpenSPPROFlashEmbedded.Enabled = IsEnabled
        gbStringInverterSupport.Enabled = IsEnabled
        rbOpenSPPROFlashFile.Enabled = IsEnabled
        ' Previous is available only from gateway ID 1 upward. For example, ID 0 gives 0 + 1 > 1,
        ' which is False.
        btnPrevious.Enabled = (IsEnabled And CurrentMultiPhaseBelrarexGatewayID + 1 > 1)

        ' And binds tighter than AndAlso, so a Nothing serial list short-circuits before Length is
        ' read. With 3 serials and ID 2, 3 < 3 is False, so Next is disabled on the last gateway.
        btnNext.Enabled = (IsEnabled And MultiPhaseListOfSerials IsNot Nothing AndAlso CurrentMultiPhaseBelrarexGatewayID + 1 < MultiPhaseListOfSerials.Length)

        btnIdentify.Enabled = IsEnabled
        btnProgramSPPRO.Enabled = IsEnabled
        chkAutoReset.Enabled = IsEnabled
        btnResetInverterNow.Enabled = IsEnabled
        btnResetInverterScheduled.Enabled = IsEnabled
        lblAdvanced.Enabled = IsEnabled
        lblSelectAlternateFirmware.Enabled = IsEnabled

        ' ZModem is re-evaluated against its own conditions rather than simply enabled.
        If IsEnabled = True Then
            EnableZmodemIfAllowed()
        End If

    End Sub


    ''' <summary>
    ''' ZModem is offered only when all seven conditions hold: R&amp;D mode, comms port 1, a serial
    ''' connection at 57600 baud, firmware that is not ZModem-only, no comms card attached, and a
    ''' firmware file (not the embedded image) selected. Because And does not short-circuit, every
    ''' operand is evaluated on each call.
    ''' </summary>
    Private Sub EnableZmodemIfAllowed()
        If RAndDModeEnabled = True And _
           SP_PROComportWeAreTalkingTo = 1 And _
           GetCurrentConnectionType() = enConnectionType.Serial And _
           fclsMain.SerialPort.BaudRate = 57600 And _
           ConnectedToZmodemOnlyFirmware = False And _
           InverterCommsCardAttached = 0 And _
           rbOpenSPPROFlashFile.Checked = True Then
            ' Any single failing condition falls through to the Else branch and disables the
            ' button.
            btnProgramZmodem.Enabled = True
        Else
            btnProgramZmodem.Enabled = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Asks the device to compute a CRC over its firmware buffer, waits for the device to finish,
    ''' then compares the four result words with fixed per-target values. It returns False on an
    ''' unknown target, on a lost connection, or when the words differ, and True straight away in
    ''' debug no-write mode.
    ''' </summary>
    Public Function CheckForBlankFlash(ByVal Target As UShort) As Boolean
        Dim RequestCrcUpdate As UShort() = New UShort() {1} ' Force update of stored Flash CRC data and prevent invocation of Zmodem

        Dim StartingAddress As UInt32
        Dim CRCStatusAddress As UInt32

        Dim SendMessage As New clsMessage
        Dim ReceiveMessage As New clsMessage
        ' A new array is all zeros. Element 4 is the completion flag polled below, so it is preset
        ' to nonzero; otherwise the poll could end on its first pass before a fresh status has
        ' arrived.
        FirmwareCRC32Status = New UShort(10) {}
        FirmwareCRC32Status(4) = &HFFFFUS  ' Anything other than 0 will do.
        FirmwareCRC32Status = FirmwareCRC32Status

        Select Case Target
            Case 0 ' SP PRO
                ' The request goes to the result address (&HA3FC or &HDFFC), while the status
                ' words are read back from the address 4 below it (&HA3F8 or &HDFF8).
                StartingAddress = &HA3FCUI  ' *** Address at which CRC result will be written by embedded firmware after CRC on firmware buffer is completed.
                CRCStatusAddress = &HA3F8UI

                lblFirmwareStatus.Text = "Checking SP PRO Memory"

            Case 1 ' ACC
                StartingAddress = &HDFFC
                CRCStatusAddress = &HDFF8

                lblFirmwareStatus.Text = "Checking Comms Card Memory"
            Case Else
                Return False
        End Select

        ' In debug no-write mode nothing is sent and the memory is reported as blank.
        If Debug_DontActuallyWriteFirmware Then Return True

        ' Writes the value 1 to ask the target to refresh its stored flash CRC.
        SendMessage.SetWithCreatedWriteRequest(StartingAddress, RequestCrcUpdate, enFrom.Write_FirmwareUpdate_RequestCrc32Update)
        If Not Debug_DontActuallyWriteFirmware Then
            TXBuffer.AddRequestToEnd(SendMessage)
        End If

        ' Each PerformStep here and after the poll moves the progress bar by its configured step.
        pbFirmwareProgress.PerformStep()
        Application.DoEvents()

        ' Waits only until the request has left TXBuffer, sleeping 10 ms per pass. This confirms
        ' transmission, not completion on the device.
        While True
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If Debug_DontActuallyWriteFirmware Then
                Exit While
            Else
                ' IsInBuffer is matched on the request produced by SendMessage, so SendMessage
                ' must not be reused while this loop runs.
                If Not TXBuffer.IsInBuffer(SendMessage.GetRequest) Then
                    Application.DoEvents()
                    Exit While
                End If
            End If

            Application.DoEvents()
            Thread.Sleep(10)
        End While

        If Not Debug_DontActuallyWriteFirmware Then
            ' A fixed 7 second allowance for the CRC to run on the device before polling starts.
            WaitAWhile(7000, False)
        End If

        ' Reads 4 words from the status address; the reply handling stores them in
        ' FirmwareCRC32Status.
        ReceiveMessage.SetWithCreatedReadRequest(CRCStatusAddress, 4, enFrom.Read_FirmwareUpdate_Crc32UpdateStatus)
        TXBuffer.AddRequestToEnd(ReceiveMessage)

        ' Polls every 200 ms. A new read is queued only once the previous one has left the buffer,
        ' so no more than one read of this request is outstanding at a time.
        While True
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If Debug_DontActuallyWriteFirmware Then
                Exit While
            Else
                If Not TXBuffer.IsInBuffer(ReceiveMessage.GetRequest) Then
                    ' The poll ends only when element 4 reads 0. Until then the same read is
                    ' re-issued indefinitely, limited only by the connection status check.
                    If FirmwareCRC32Status(4) = &H0 Then  ' Status bit in STM32 register indicates complete.
                        Application.DoEvents()
                        Exit While
                    End If
                    ' The message is rebuilt before it is re-queued, so the next IsInBuffer check
                    ' matches the new request.
                    ReceiveMessage.SetWithCreatedReadRequest(CRCStatusAddress, 4, enFrom.Read_FirmwareUpdate_Crc32UpdateStatus)
                    TXBuffer.AddRequestToEnd(ReceiveMessage)
                End If
            End If

            ' The 200 ms wait also gives the reply time to update FirmwareCRC32Status before the
            ' next check.
            WaitAWhile(200, False)
        End While

        pbFirmwareProgress.PerformStep()
        Application.DoEvents()

        ' Blank means words 0 and 1 equal the fixed values for that target and words 2 and 3 are
        ' both &HFFFF. Any other combination returns False.
        Select Case Target
            Case 0  ' SP PRO
                If FirmwareCRC32Status(0) = &H1365US _
                   And FirmwareCRC32Status(1) = &HF25AUS _
                   And FirmwareCRC32Status(2) = &HFFFFUS _
                   And FirmwareCRC32Status(3) = &HFFFFUS Then
                    lblFirmwareStatus.Text = "SP PRO Memory is blank"
                    Return True
                Else
                    lblFirmwareStatus.Text = "SP PRO Memory is not blank"
                    Return False
                End If

            Case 1 ' ACC
                ' Unlike target 0, this branch returns without updating the status label.
                If FirmwareCRC32Status(0) = &HBC4FUS _
                And FirmwareCRC32Status(1) = &H5D58US _
                And FirmwareCRC32Status(2) = &HFFFFUS _
                And FirmwareCRC32Status(3) = &HFFFFUS Then
                    Return True
                Else
                    Return False
                End If
        End Select

    End Function


    ''' <summary>
    ''' Erases the target's firmware buffer by writing &amp;HABCD to the blank-flash address, then
    ''' polls that address until FirmwareFlashBlankStatus reads 0. Returns False on an unknown
    ''' target or if the connection leaves the busy-downloading state, and True after the erase and
    ''' any multiphase wait have finished.
    ''' </summary>
    Public Function BlankFlash(ByVal Target As UShort) As Boolean

        Dim transferAddress As UInt32
        Dim SendMessage As New clsMessage
        Dim ReceiveMessage As New clsMessage

        ' The marker &HABCD is the only word written; the device acts on it at transferAddress.
        Dim BlankFlashMessage As UShort() = New UShort() {&HABCDUS}  ' Force update of stored Flash CRC data and prevent invocation of Zmodem

        Select Case Target
            Case 0 ' SP PRO
                transferAddress = &HA3FDUI
                lblFirmwareStatus.Text = "Erasing SP PRO Firmware Buffer"

            Case 1 ' ACC
                transferAddress = &HDFFDUI
                lblFirmwareStatus.Text = "Erasing Comms Card Firmware Buffer"
                ' The keep-alive timer is stopped and one full interval is waited out, so no
                ' keep-alive traffic is mixed into the erase sequence. It is re-enabled only on
                ' the successful path below.
                tmrKeepCommsAliveTimer.Enabled = False ' 2015.03.06
                ' Wait for tmrKeepCommsAlive to stop.
                WaitAWhile(tmrKeepCommsAliveTimer.Interval, False)
            Case Else
                Return False
        End Select

        Application.DoEvents()
        Application.DoEvents()
        ' Only target 1 presets its status to nonzero before polling; for target 0,
        ' FirmwareFlashBlankStatus keeps whatever value it already holds.
        If Target = 1 Then FirmwareFlashBlankStatus = 1
        ' On memory map version 20 and above, the stored version register and its local copy are
        ' zeroed before erasing, so an interrupted update does not leave the old version recorded.
        ' UpdateStoredSoftwareVersion writes the real value back afterwards.
        If InverterMemoryMapVersionNumber >= 20 Then
            Select Case Target
                Case 0 ' SP PRO
                    TXBuffer.AddWriteRequestToEnd(41973, New UInt16() {0}, enFrom.Write_FirmwareUpdate_StoredSoftware)
                    CurrentStoredVersionNumber = 0
                Case 1 ' ACC
                    TXBuffer.AddWriteRequestToEnd(40988, New UInt16() {0}, enFrom.Write_FirmwareUpdate_StoredSoftware)
                    CurrentCommsCardStoredVersionNumber = 0
            End Select
        End If
        ' The erase command is built even in debug mode, but it is only queued when firmware
        ' writing is enabled.
        SendMessage.SetWithCreatedWriteRequest(transferAddress, BlankFlashMessage, enFrom.Write_FirmwareUpdate_BlankFlash)
        If Not Debug_DontActuallyWriteFirmware Then
            TXBuffer.AddRequestToEnd(SendMessage)
        End If

        pbFirmwareProgress.PerformStep()
        Application.DoEvents()

        ' Same transmit wait as in CheckForBlankFlash: it leaves once the command has left
        ' TXBuffer, checking every 10 ms.
        While True
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If Debug_DontActuallyWriteFirmware Then
                Exit While
            Else
                If Not TXBuffer.IsInBuffer(SendMessage.GetRequest) Then
                    Application.DoEvents()
                    Exit While
                End If
            End If

            Application.DoEvents()
            Thread.Sleep(10)
        End While

        If Not Debug_DontActuallyWriteFirmware Then
            ' A fixed 7 second allowance for the erase before polling. KeepComputerAwake follows
            ' because the whole operation can take several seconds.
            WaitAWhile(7000, False)
        End If
        fclsMain.KeepComputerAwake()
        ' The status read uses length 0 at the same address the command was written to.
        ReceiveMessage.SetWithCreatedReadRequest(transferAddress, 0, enFrom.Read_FirmwareUpdate_BlankFlashStatus)
        If Not Debug_DontActuallyWriteFirmware Then
            TXBuffer.AddRequestToEnd(ReceiveMessage)
        End If

        ' Polls every 200 ms until the status reads 0, re-issuing the read each time the previous
        ' one has left the buffer. Debug mode skips straight out.
        While True
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False
            End If

            If Debug_DontActuallyWriteFirmware Then
                Exit While
            Else
                If Not TXBuffer.IsInBuffer(ReceiveMessage.GetRequest) Then
                    If FirmwareFlashBlankStatus = &H0 Then  ' Status bit in STM32 register indicates complete.
                        Application.DoEvents()
                        Exit While
                    End If
                    ReceiveMessage.SetWithCreatedReadRequest(transferAddress, 0, enFrom.Read_FirmwareUpdate_BlankFlashStatus)
                    TXBuffer.AddRequestToEnd(ReceiveMessage)
                End If
            End If

            WaitAWhile(200, False)
        End While


        ' Keep-alive traffic resumes only after the erase has completed.
        If Target = 1 Then
            tmrKeepCommsAliveTimer.Enabled = True
        End If
        ' In two-phase spray-and-pray mode, this adds a 2 second wait so the other targets can
        ' finish their erase.
        WaitForSprayAndPrayTargetsToComplete()

        pbFirmwareProgress.PerformStep()
        Application.DoEvents()
        ' Appended to the "Erasing..." text set at the start.
        lblFirmwareStatus.Text &= " Success"
        Return True
    End Function

    ' Returns -1 if the result from the inverter differs from the file.
    ' If silent check this compares only the last packet (the CRC failure position)
    Private Function CompareFlash(ByVal Target As FirmwareGlobals.FirmwareDestination, ByVal SilentCheckLastBlock As Boolean) As Integer
        ' SP PRO flash starts &H200000 (2MB) and finsihes with &H2FFFFF
        Dim TimeoutCount As Integer = 8
        ' Reads the flash back block by block and compares each block with the loaded image.
        ' Returns -1 on the first mismatch. Returns the word offset of the first block that reads
        ' back entirely as &HFFFF. Returns the image length when every block matches. Returns 0
        ' when there is no image, the target is unknown, or the connection drops. In silent mode
        ' only the final block is read, giving -1 or that block's offset.
        Dim TransferAddress As UInt32
        Dim TransferLength As Integer
        Dim TransferPosition As Integer
        Dim FirmwareAsUshorts() As UShort
        Dim TotalBinary As Integer
        ' Only affects how much of the progress bar is reserved for verification.
        Dim WillVerify As Boolean = True
        Select Case Target
            Case FirmwareGlobals.FirmwareDestination.SPPRO ' SP PRO

                ' With no loaded image, 0 is returned, which is the same value a blank first block
                ' produces.
                If Me.BinaryAsUShorts Is Nothing Then Return 0
                FirmwareAsUshorts = BinaryAsUShorts
                TransferAddress = &H200000UI  ' To write to mDMA with no interference, firmware update function in inverter must have ceased.
                TransferLength = 256
                WillVerify = WillPerformCrcOnFirmwareForSPPRO
                lblFirmwareStatus.Text = "Comparing Firmware in SP PRO"
            Case FirmwareGlobals.FirmwareDestination.ACC ' ACC

                If Me.AccBinaryAsUshorts Is Nothing Then Return 0
                TransferAddress = &H300000UI
                FirmwareAsUshorts = AccBinaryAsUshorts
                TransferLength = 192
                WillVerify = WillPerformCrcOnFirmwareForACC
                lblFirmwareStatus.Text = "Comparing Firmware in Comms Card"
            Case Else
                Return 0
        End Select

        ' Lengths, positions and the address offset are all counted in UShort words, so the
        ' address advances by the same amount as the array index.
        TotalBinary = FirmwareAsUshorts.Length
        ' Holds the image words for the block currently being compared; it is shortened for the
        ' last block.
        Dim FinalPacketAsUshorts(TransferLength - 1) As UShort
        TransferPosition = 0
        Dim SendMsg As New clsMessage
        Dim IsNothingInBuffer As Boolean = True
        ' Keep-alive is turned on for the connection before the long read-back loop.
        fclsMain.KeepAliveConnection(True)

        ' Silent mode starts at the last full block. For example, with a 1000-word image and
        ' 256-word blocks, it reads from offset 744 at base address + 744. An image shorter than
        ' one block would give a negative position here.
        If SilentCheckLastBlock Then
            TransferPosition = TotalBinary - TransferLength
            TransferAddress += TransferPosition
        Else
            ' Only the visible pass counts as an operation on the shared progress bar; each return
            ' path below takes the count back off.
            lblTransferPercent.Text = "0%"
            OperationsCount += 1
            If OperationsQty < 1 Then OperationsQty = 1
            If OperationsCount < 1 Then OperationsCount = 1
        End If

        Application.DoEvents()
        ' Over a modem connection, the pacing flag is raised for the whole update; it is not
        ' cleared here.
        If GetCurrentConnectionType() = enConnectionType.Modem Then
            SlowDownPacingWithModemAndFirmwareUpdate = True
        End If

        ' One read request is outstanding at a time. A block only advances once it has been
        ' answered and matched.
        While TransferPosition < TotalBinary
            fclsMain.KeepComputerAwake() ' 2017.09.25

            ' A new request is issued only after the previous one has left TXBuffer
            ' (IsNothingInBuffer).
            If TransferPosition < TotalBinary And IsNothingInBuffer Then
                ' The final block is cut to the remaining words. For example, 1000 words in
                ' 256-word blocks leaves 232 words at offset 768.
                If TotalBinary - TransferPosition < TransferLength Then
                    TransferLength = TotalBinary - TransferPosition
                    ReDim FinalPacketAsUshorts(TransferLength - 1)
                End If

                ' The expected data is copied before the request is sent, so it is ready when the
                ' reply arrives.
                Array.Copy(FirmwareAsUshorts, TransferPosition, FinalPacketAsUshorts, 0, TransferLength)
                ' The reply buffer is cleared so that a stale block cannot be compared against the
                ' new one.
                FirmwareComparisonPacket = Nothing
                IsNothingInBuffer = False
                ' The second argument is the byte TimeoutCount - 1, which is 7.
                SendMsg.SetWithCreatedReadRequest(TransferAddress, CByte(TimeoutCount - 1), enFrom.Read_FirmwareUpdate_CompareFirmwareDataPacket)
                TXBuffer.AddRequestToEnd(SendMsg)

                If SilentCheckLastBlock = False Then
                    ' Progress is computed from the position before this block is compared, so the
                    ' label never shows 100% during the loop.
                    Dim PercentComplete As Integer = CInt((TransferPosition / TotalBinary) * 100.0)
                    Dim VerificationProportion As Integer = 4
                    If Not WillVerify Or chkDoNotVerify.Checked Then VerificationProportion = 0
                    Dim AvailableProgressPercentage As Integer = 92 - VerificationProportion
                    Dim ProgressIndicatorStartPosition As Integer
                    Dim ModProgressBar As Integer
                    ModProgressBar = CInt(100 / OperationsQty)
                    ProgressIndicatorStartPosition = (OperationsCount - 1) * ModProgressBar
                    Dim Modifier As Single = CSng(1.0 / OperationsQty)
                    ' The bar splits into OperationsQty equal slices. Within a slice, 8% is a
                    ' fixed offset and 92% minus the verification share scales with progress. For
                    ' example, with 2 operations, the first operation, 50% done and verification
                    ' on: (50*88/100 + 8)*0.5 + 0 = 26. The second operation gives 26 + 50 = 76.
                    Dim PbProgress As Integer = CInt(((PercentComplete * AvailableProgressPercentage) / 100 + 8) * (Modifier)) + ProgressIndicatorStartPosition
                    If PbProgress < 0 Then PbProgress = 0
                    If PbProgress > 100 Then PbProgress = 100
                    pbFirmwareProgress.Value = PbProgress
                    lblTransferPercent.Text = CStr(PercentComplete) & "%"
                End If
            End If

            ' Busy-waits with DoEvents and no sleep until the request has left TXBuffer. Returns 0
            ' if the connection state changes.
            While True
                If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                    Application.DoEvents()
                    Return 0
                Else
                    If Not TXBuffer.IsInBuffer(SendMsg.GetRequest) Then
                        Application.DoEvents()
                        IsNothingInBuffer = True
                        Exit While
                    End If
                    Application.DoEvents()
                End If
            End While

            ' If no reply has been stored yet, nothing advances and the same block is requested
            ' again on the next pass.
            If FirmwareComparisonPacket IsNot Nothing Then
                Dim AllBinaryFF As Boolean = True
                For i As Integer = 0 To FirmwareComparisonPacket.Length - 1
                    If FirmwareComparisonPacket(i) <> &HFFFFUS Then
                        AllBinaryFF = False
                        Exit For
                    End If
                Next

                ' In silent mode only the last block is examined: an all-&HFFFF block returns its
                ' offset, and anything else returns -1, even data that matches.
                If SilentCheckLastBlock Then
                    If AllBinaryFF Then
                        Return TransferPosition
                    Else
                        Return -1
                    End If
                Else
                    ' An all-&HFFFF block marks where unwritten flash begins, and its offset is
                    ' returned as the point reached.
                    If AllBinaryFF Then
                        If SilentCheckLastBlock = False Then
                            OperationsCount -= 1
                        End If
                        Return TransferPosition
                    Else
                        ' The comparison is against the image words copied for this block. A
                        ' mismatch aborts the whole compare.
                        If fnCompareUShortArray(FirmwareComparisonPacket, FinalPacketAsUshorts, False) = False Then

                            ' No match.
                            If SilentCheckLastBlock = False Then
                                OperationsCount -= 1
                            End If
                            Return -1 ' The Flash has been programmed incorrectly.

                        Else
                            ' Match - continue
                            TransferPosition += TransferLength
                            ' A matched block advances both the offset and the device address by
                            ' the block length.
                            TransferAddress += TransferLength
                        End If
                    End If
                End If
            End If
        End While
        ' Reached only when every block has matched, so TransferPosition equals the image length.
        lblTransferPercent.Text = ""
        If SilentCheckLastBlock = False Then
            Application.DoEvents()
            OperationsCount -= 1
        End If

        Return TransferPosition

    End Function

    ''' <summary>
    ''' Streams the image to the target in packets, starting WriteCounter words into the image, and
    ''' waits for each packet to leave TXBuffer before building the next one. Returns False when
    ''' there is no image, the target is unknown, or the connection drops. Returns True once every
    ''' packet has been sent. Completion on the device is not checked here; that is left to
    ''' CompareFlash or CheckForFullyProgrammedFlash.
    ''' </summary>
    Public Function WriteFlash _
        (ByVal Target As UShort, _
         Optional ByVal WriteCounter As Integer = 0 _
        ) _
        As Boolean

        fclsMain.KeepAliveConnection(True)

        ' SP PRO flash starts &H200000 (2MB) and finsihes with &H2FFFFF
        Dim TransferAddress As UInt32 = &H200000UI  ' To write to mDMA with no interference, firmware update function in inverter must have ceased.
        ' These initial values are replaced below: the packet length per target and TotalBinary
        ' from the image length.
        Dim PacketLength As Integer = 256
        Dim TotalBinary As Integer = 131200
        Dim SendMessage As New clsMessage
        Dim IsNothingInBuffer As Boolean = True
        Dim BinaryArray() As UShort
        Dim PacketArray() As UShort
        Dim WillVerify As Boolean = True
        ' Counts this write as one of OperationsQty slices of the progress bar. Unlike
        ' CompareFlash, no return path here takes the count back off.
        OperationsCount += 1
        If OperationsQty < 1 Then OperationsQty = 1
        If OperationsCount < 1 Then OperationsCount = 1
        Select Case Target
            Case 0 ' SP PRO

                If Me.BinaryAsUShorts Is Nothing Then Return False
                BinaryArray = BinaryAsUShorts
                TransferAddress = &H200000UI  ' To write to mDMA with no interference, firmware update function in inverter must have ceased.
                PacketLength = 256
                lblFirmwareStatus.Text = "Transferring Firmware to SP PRO"
                WillVerify = WillPerformCrcOnFirmwareForSPPRO
            Case 1 ' ACC

                If Me.AccBinaryAsUshorts Is Nothing Then Return False
                TransferAddress = &H300000UI
                BinaryArray = AccBinaryAsUshorts
                PacketLength = 192
                lblFirmwareStatus.Text = "Transferring Firmware to Comms Card"
                WillVerify = WillPerformCrcOnFirmwareForACC
                ' Keep-alive traffic is stopped for the comms-card transfer, with a 100 ms pause
                ' to let it settle. It is not restarted in this function.
                tmrKeepCommsAliveTimer.Enabled = False ' 2016.09.02
                WaitAWhile(100, False)
            Case Else
                Return False
        End Select

        lblTransferPercent.Text = "0%"
        Application.DoEvents()
        ' Packets are 256 words for target 0 and 192 words for target 1.
        ReDim PacketArray(PacketLength - 1)

        If GetCurrentConnectionType() = enConnectionType.Modem Then
            SlowDownPacingWithModemAndFirmwareUpdate = True
        End If

        ' A non-zero WriteCounter skips that many words of the image and the same number of
        ' addresses on the device.
        TransferAddress += WriteCounter
        TotalBinary = BinaryArray.Length

        ' Only one packet is in flight at a time: a new one is built only after the previous
        ' packet has left TXBuffer.
        While WriteCounter < TotalBinary
            fclsMain.KeepComputerAwake() ' 2015.01.12

            If WriteCounter < TotalBinary And IsNothingInBuffer Then
                ' Copy address into packet
                If TotalBinary - WriteCounter < PacketLength Then
                    ' The last packet is shortened to the remaining words. For example, with 1000
                    ' words and 256-word packets, it is 232 words at offset 768.
                    PacketLength = TotalBinary - WriteCounter
                    ReDim PacketArray(PacketLength - 1)
                End If

                ' The packet is copied out of the image, so the message carries its own array for
                ' this block.
                Array.Copy(BinaryArray, WriteCounter, PacketArray, 0, PacketLength)
                IsNothingInBuffer = False
                ' In debug mode the message is built but never queued, and the wait loop below
                ' exits at once.
                SendMessage.SetWithCreatedWriteRequest(TransferAddress, PacketArray, enFrom.Write_FirmwareUpdate_FirmwareDataPacket1)
                If Not Debug_DontActuallyWriteFirmware Then
                    TXBuffer.AddRequestToEnd(SendMessage)
                End If

                ' The counter advances when the packet is queued, so progress reflects packets
                ' handed to TXBuffer, not packets confirmed by the device.
                WriteCounter += PacketLength
                TransferAddress += PacketLength

                ' Rounded to a whole percent. The first 256-word packet of a 1024-word image shows
                ' 25%.
                Dim PercentComplete As Single = CInt((WriteCounter / TotalBinary) * 100.0)  ' This is percent of the total 100
                Dim VerificationProportion As Integer = 4
                If Not WillVerify Or chkDoNotVerify.Checked Then VerificationProportion = 0
                Dim AvailableProgressPercentage As Integer = 92 - VerificationProportion
                Dim ProgressIndicatorStartPosition As Integer
                Dim ModProgressBar As Integer
                ModProgressBar = CInt(100 / OperationsQty)
                ProgressIndicatorStartPosition = (OperationsCount - 1) * ModProgressBar
                Dim Modifier As Single = CSng(1 / OperationsQty)
                ' Same slicing as in CompareFlash: (percent * (92 - verification share) / 100 + 8)
                ' / OperationsQty, plus the slice's start. For example, with 1 operation at 100%
                ' and verification on: 88 + 8 = 96.
                Dim PbProgress As Single = ((((PercentComplete * AvailableProgressPercentage) / 100 + 8) * (Modifier))) + ProgressIndicatorStartPosition
                If PbProgress < 0 Then PbProgress = 0
                If PbProgress > 100 Then PbProgress = 100
                pbFirmwareProgress.Value = CInt(PbProgress)
                lblTransferPercent.Text = CStr(PercentComplete) & "%"

                ' In R&D mode, the status text is rebuilt on every packet with a time estimate
                ' from ProgramStartTime and the current bar value; the non-default lblAdvanced
                ' text also adds a finish time.
                If RAndDModeEnabled = True Then
                    Select Case Target
                        Case 0 ' SP PRO
                            lblFirmwareStatus.Text = "Transferring Firmware to SP PRO"
                        Case 1 ' ACC
                            lblFirmwareStatus.Text = "Transferring Firmware to Comms Card"
                    End Select
                    If lblAdvanced.Text = SWITCH_TO_ADVANCED Then
                        lblFirmwareStatus.Text &= " (Remaining: " & ConvertElapsedTimeToEstimatedTimespanRemaining(ProgramStartTime, PbProgress) & ")"
                    Else
                        lblFirmwareStatus.Text &= " (Remaining: " & ConvertElapsedTimeToEstimatedTimespanRemaining(ProgramStartTime, PbProgress) & ", Finish at: " & ConvertElapsedTimeToEstimatedFinishTime(ProgramStartTime, PbProgress, False) & ")"
                    End If

                End If

            End If

            ' Waits for the packet to leave TXBuffer, sleeping 30 ms per pass with DoEvents on
            ' both sides. Returns False if the connection is no longer busy-downloading.
            While True
                If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                    Application.DoEvents()
                    Return False
                Else

                    ' In debug mode nothing was queued, so the packet is treated as sent straight
                    ' away.
                    If Debug_DontActuallyWriteFirmware Then
                        Application.DoEvents()
                        IsNothingInBuffer = True
                        Exit While
                    Else
                        If Not TXBuffer.IsInBuffer(SendMessage.GetRequest) Then
                            Application.DoEvents()
                            IsNothingInBuffer = True
                            Exit While
                        End If
                    End If
                    Application.DoEvents()
                    Thread.Sleep(30) ' 2017.09.25
                    Application.DoEvents()
                End If
            End While

            ' Write buffer is empty, and packet was transmitted 

            If MultiPhaseSprayAndPray And CurrentMultiPhaseBelrarexGatewayID = 1 Then
                ' In two-phase spray-and-pray mode, an extra 100 ms is added per packet so the
                ' other targets keep pace.
                WaitAWhile(100, False)
            End If

        End While
        ' The percent label and the progress tooltip are cleared only after a complete transfer;
        ' the early returns leave them as they are.
        lblTransferPercent.Text = ""
        ToolTip1.SetToolTip(pbFirmwareProgress, "")
        Application.DoEvents()
        Return True

    End Function

    ' Set QuickReadVerifyResultsOnly to True to read back current verification results. Some of these takes a few seconds.
    Public Function CheckForFullyProgrammedFlash(ByVal Target As UShort, Optional ByVal QuickReadVerifyResultsOnly As Boolean = False) As Boolean
        ' Has the device recompute the CRC of its firmware buffer and reports True when result
        ' words 0 and 1 equal the expected words 2 and 3. A quick read skips the request and the
        ' long waits and reads the existing status. The value 1 written here is the same CRC
        ' update request used by CheckForBlankFlash.
        Dim RequestCrcUpdate As UShort() = New UShort() {1} ' Force update of stored Flash CRC data and prevent invocation of Zmodem
        Dim CrcResultAddress As UInt32
        Dim CRCStatusAddress As UInt32

        Dim SendMessage As New clsMessage
        Dim ReceiveMessage As New clsMessage

        ' Guards the shared progress counters in case this is called without a preceding write or
        ' compare.
        If OperationsQty < 1 Then OperationsQty = 1
        If OperationsCount < 1 Then OperationsCount = 1
        Dim SprayAndPrayStr As String = ""
        ' In R&D quick-read spray-and-pray mode with gateway ID above 0, the status is tagged with
        ' that gateway's ID and serial, for example "[ID 1=<serial>] ".
        If RAndDModeEnabled And QuickReadVerifyResultsOnly And chkSprayAndPray.Checked And CurrentMultiPhaseBelrarexGatewayID > 0 Then
            SprayAndPrayStr = "[ID " & CurrentMultiPhaseBelrarexGatewayID.ToString & "=" & MultiPhaseListOfSerials(CurrentMultiPhaseBelrarexGatewayID) & "] "
        End If


        ' Element 4 is preset to nonzero for the same reason as in CheckForBlankFlash: a fresh
        ' array's 0 would end the poll at once.
        FirmwareCRC32Status = New UShort(10) {}
        FirmwareCRC32Status(4) = &HFFFFUS
        FirmwareCRC32Status = FirmwareCRC32Status
        Dim displayProgress As String = ""
        Select Case Target
            Case 0 ' SP PRO
                CrcResultAddress = &HA3FCUI  ' *** Address at which CRC result will be written by embedded firmware after CRC on firmware buffer is completed.
                CRCStatusAddress = &HA3F8UI
                displayProgress = "Verifying Program in SP PRO" & SprayAndPrayStr & "... "
            Case 1 ' ACC
                CrcResultAddress = &HDFFC
                CRCStatusAddress = &HDFF8  ' word
                displayProgress = "Verifying Program in Comms Card" & SprayAndPrayStr & "... "
            Case Else
                Return False
        End Select

        lblFirmwareStatus.Text = displayProgress
        pbFirmwareProgress.PerformStep()

        Application.DoEvents()

        ' The connection is put into busy-downloading first, because every wait loop below exits
        ' when it is in any other state.
        fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)
        SendMessage.SetWithCreatedWriteRequest(CrcResultAddress, RequestCrcUpdate, enFrom.Write_FirmwareUpdate_RequestCrc32Update)
        ' On a quick read the request is never queued, so the wait loop that follows finds it
        ' absent and exits on its first pass.
        If Not Debug_DontActuallyWriteFirmware And Not QuickReadVerifyResultsOnly Then
            TXBuffer.AddRequestToEnd(SendMessage)
        End If
        ' Unlike the other transmit waits, the buffer is checked before the connection state, and
        ' a lost connection also sets the status label.
        While True
            If Not TXBuffer.IsInBuffer(SendMessage.GetRequest) Then
                Application.DoEvents()
                Exit While
            Else
                If Debug_DontActuallyWriteFirmware Then
                    Exit While
                Else
                    If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                        Application.DoEvents()
                        lblFirmwareStatus.Text = CONNECTION_LOST
                        Return False
                    End If
                End If
            End If
            Application.DoEvents()
            Thread.Sleep(10)
        End While

        ' In debug mode only a 1 second wait replaces the device-side CRC time.
        If Debug_DontActuallyWriteFirmware Then
            WaitAWhile(1000, False)
        Else

            ' A quick read jumps past the CRC wait to go straight to reading the status.
            If QuickReadVerifyResultsOnly Then GoTo ReadVerifyResults
            WaitAWhile(10000, False)

            ' Target 0 gets 20 seconds more when it is busy modulating, 30 seconds in total, with
            ' the remaining time shown in two 10 second steps.
            If Target = 0 And SPPROIsBusyModulating Then ' 2015.06.15

                lblFirmwareStatus.Text = displayProgress & "20 seconds remaining..."
                WaitAWhile(10000, False)
                lblFirmwareStatus.Text = displayProgress & "10 seconds remaining..."
                WaitAWhile(10000, False)

            End If

        End If

ReadVerifyResults:

        ' The read and poll run in every mode, including debug and quick read.
        ReceiveMessage.SetWithCreatedReadRequest(CRCStatusAddress, 4, enFrom.Read_FirmwareUpdate_Crc32UpdateStatus)
        TXBuffer.AddRequestToEnd(ReceiveMessage)
        While True
            Application.DoEvents()
            If ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading Then
                Application.DoEvents()
                Return False ' Connection ended.
            Else
                If Not TXBuffer.IsInBuffer(ReceiveMessage.GetRequest) Then
                    ' Polled every 500 ms; the read is re-queued only after the previous one has
                    ' left the buffer.
                    If FirmwareCRC32Status(4) = &H0 Then  ' The last status bit indicates completion.
                        Application.DoEvents()
                        Exit While
                    End If

                    ReceiveMessage.SetWithCreatedReadRequest(CRCStatusAddress, 4, enFrom.Read_FirmwareUpdate_Crc32UpdateStatus)
                    TXBuffer.AddRequestToEnd(ReceiveMessage)
                End If
                WaitAWhile(500, False)
            End If
        End While
        pbFirmwareProgress.PerformStep()
        ' In debug mode the result is reported as success regardless of the words read.
        If Debug_DontActuallyWriteFirmware = True Then Return True
        ' Words 0 and 1 are compared with words 2 and 3 as pairs. Equal pairs mean the device's
        ' computed CRC matches the expected value.
        If (FirmwareCRC32Status(0) = FirmwareCRC32Status(2) And FirmwareCRC32Status(1) = FirmwareCRC32Status(3)) Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Adds a pause only in two-phase spray-and-pray mode while gateway ID 1 is current; otherwise
    ''' it returns immediately.
    ''' </summary>
    Public Sub WaitForSprayAndPrayTargetsToComplete(Optional ByVal WaitTime As Integer = -1)
        If MultiPhaseSprayAndPray And CurrentMultiPhaseBelrarexGatewayID = 1 Then ' We can only have two phases.
            ' With the default of -1, it waits 2000 ms and shows a waiting message. An explicit
            ' wait time is used silently.
            If WaitTime = -1 Then
                lblFirmwareStatus.Text = "Waiting for all targets to complete"
                WaitTime = 2000
            End If
            WaitAWhile(WaitTime, False)
        End If
    End Sub

End Class
