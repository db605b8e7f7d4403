' Manages a group of inverters that are all reached through one comms card. The card holds a list
' of serial numbers, and each serial's position in that list is its gateway ID.
' ChangeDestinationSPProByID writes a gateway number so that the requests that follow reach that
' inverter. The one-shot read helpers queue a request and then spin on shared module fields, which
' the receive path fills while Application.DoEvents runs. Scans switch to each inverter in turn,
' fill the per-inverter arrays and the main form's list boxes, and then switch back.
' MultiPhaseCheckOk works out the site structure from those list boxes, and
' AssignAllPhasesFromSite writes the structure and phases back to every inverter.
Imports System.Threading
Imports BELRAREX.mRegistry
Module mMultiPhase

    Friend CurrentMultiPhaseConfigPhase As UInt16
    Friend Const MultiPhaseRetriesForNonrequiredMessages As Integer = 3
    ''' <summary>
    ''' Site structure code from 0 to 5, set by MultiPhaseCheckOk from the list box layout.
    ''' AssignAllPhasesFromSite writes it to every inverter, and UpdateWhichPhasesAreInUse reads the
    ''' same codes.
    ''' </summary>
    Friend CurrentMultiPhaseSiteStructure As UInt16
    Friend MultiPhaseListOfSerialsInAccIncludingZeros() As String
    ''' <summary>
    ''' The index into this array is the gateway ID. GetMultiPhaseIdFromAccListOfSerials returns the
    ''' index, and ChangeDestinationSPProByID writes that index as the gateway number. The scans
    ''' ReDim the per-inverter arrays below to this array's length, so the same index addresses the
    ''' same inverter in all of them.
    ''' </summary>
    Friend MultiPhaseListOfSerials() As String
    ''' <summary>
    ''' The commissioning, phase, model and assigned arrays are sized and filled by
    ''' UpdateSerialScanResults. MultiPhaseCheckOk and ScanAllInverterFirmwareVersions read them
    ''' afterwards, so a serial scan has to run before either of those.
    ''' </summary>
    Friend MultiPhaseListOfInverterIsCommisioned() As enCommissionedState
    Friend MultiPhaseListOfPhaseAssignments() As UInt16
    Friend MultiPhaseListOfModels() As UInt16
    Friend MultiPhaseListOfInverterIsAssigned() As Boolean
    Friend MultiPhaseListOfACISMonitorStates() As String
    Friend MultiPhaseListOfACISMonitorSwitchStates() As String
    Friend MultiPhaseListOfSoftwareVersion() As UInt16
    ''' <summary>
    ''' The version, fan and string inverter arrays from here on are sized and filled by
    ''' ScanAllInverterFirmwareVersions. Entries for inverters that were skipped keep their ReDim
    ''' default of 0 or False.
    ''' </summary>
    Friend MultiPhaseListOfStoredSoftwareVersion() As UInt16
    Friend MultiPhaseListOfACCSoftwareVersion() As UInt16
    Friend MultiPhaseListOfACCStoredSoftwareVersion() As UInt16
    Friend MultiPhaseListOfStringInverterConfigured() As UInt16
    Friend MultiPhaseListOfFanTypesInstalled() As UInt16
    Friend MultiPhaseListOfFirmwareNeedsUpdating_SPPRO() As Boolean
    Friend MultiPhaseListOfFirmwareNeedsUpdating_ACC() As Boolean
    ''' <summary>
    ''' Set at the end of the firmware scan when the lowest and highest nonzero versions seen across
    ''' the inverters differ.
    ''' </summary>
    Friend MultiPhaseAllFirmwareNotSame_SPPRO As Boolean
    Friend MultiPhaseAllFirmwareNotSame_ACC As Boolean

    ''' <summary>
    ''' Identify time in milliseconds. In IdentifyFrontPanelLeds it becomes a written value of 3000
    ''' / 20 = 150.
    ''' </summary>
    Private Const DefaultTimeToIdentifyLEDS As Integer = 3000
    Friend Const ANALYSING_CONNECTED_INVERTER As String = "Analysing connected inverter"
    Friend Const MULTIPHASE_INVERTER_MISSING As String = "One of the Powerchain inverters could not be contacted"

    ''' <summary>
    ''' Gateway number written in place of ID 1 while MultiPhaseSprayAndPray is set. It is also the
    ''' one out-of-range ID that ChangeDestinationSPProByID accepts on newer comms cards.
    ''' </summary>
    Friend Const SprayAndPrayGatewayID As UInt16 = 767

    ''' <summary>
    ''' Changed only after the card answers a gateway write. In spray mode it records 1 even though
    ''' 767 was the number actually written.
    ''' </summary>
    Friend CurrentMultiPhaseBelrarexGatewayID As UInt16 = 0
    ''' <summary>
    ''' Saved by the scans so they can return to the inverter that was selected before they started.
    ''' </summary>
    Friend PreviousMultiPhaseBelraRexGatewayID As UInt16 = 0
    ''' <summary>
    ''' Handshake for one-shot reads. The helpers set it to StateUndefined before queuing and wait
    ''' for it to change. On a timeout they force StateFalse, so callers can read it afterwards to
    ''' learn whether the last read was answered.
    ''' </summary>
    Friend CurrentMultiPhaseSplinkisAlive As TriBool = TriBool.StateUndefined
    ''' <summary>
    ''' Cleared before each gateway write and waited on afterwards. The receive path sets it to True
    ''' when the card answers.
    ''' </summary>
    Friend CurrentMultiPhaseGatewayAnswered As Boolean = False
    ''' <summary>
    ''' Wait limit in milliseconds shared by the read helpers, the gateway answer wait and the
    ''' serial list waits. It is also passed to FlushTxBuffer.
    ''' </summary>
    Friend MultiPhaseBelrarexTimeout As Integer = 5000
    ''' <summary>
    ''' Reply slots for the one-shot read helpers. &amp;HFFFE means no value has arrived yet, and
    ''' the same value marks failed or missing reads throughout this module.
    ''' </summary>
    Friend CurrentMultiPhaseOneResultArray() As UInt16 = Nothing
    Friend CurrentMultiPhaseOneResult As UInt16 = &HFFFE
    Friend MultiPhase_SerialScanResultsReady As Boolean = False
    ''' <summary>
    ''' While True, UpdateSerialScanResults returns at once without clearing or rescanning anything.
    ''' </summary>
    Friend Multiphase_BlockAcismScanOrSerialScan As Boolean = False
    Friend MultiPhase_SerialScanResultsPending As Boolean = False
    Friend MultiPhase_ACISMScanHasResults As Boolean = False

    Friend MultiPhaseSprayAndPray As Boolean = False
    ''' <summary>
    ''' Declared with one element so it can be indexed before any scan resizes it with ReDim.
    ''' </summary>
    Friend MultiPhaseListOfStringInverterSupported(0) As UInt16


    ''' <summary>
    ''' The controls are enabled on Connected only when the settings version is at least 38, a comms
    ''' card is attached and the card software is at least 200; otherwise they keep their current
    ''' state. Disconnecting also wipes the scan results and leaves spray mode, so the next
    ''' connection starts from an empty layout.
    ''' </summary>
    Public Sub SetState(ByVal state As Byte)
        With fclsMain
            If state = mGLOBALS.enConnectionStatus.Connected Then
                If InverterConfigurationSettingsVersionNumber >= 38 And InverterCommsCardAttached >= 1 And InverterCommsCardSoftwareVersion >= 200 Then
                    EnableMultiPhaseControls(True)
                End If
            ElseIf state = mGLOBALS.enConnectionStatus.Disconnected Then
                ClearScanResults()
                EnableMultiPhaseControls(False)
                MultiPhaseSprayAndPray = False
            ElseIf state = mGLOBALS.enConnectionStatus.Connected_BusyDownloading Then
                EnableMultiPhaseControls(False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Empties every phase list box and resets the structure text. MultiPhaseCheckOk counts these
    ''' list boxes, so after this call it sees an empty site until a scan refills them.
    ''' </summary>
    Public Sub ClearScanResults()
        With fclsMain
            .tbSiteMultiPhase.Text = "Disabled"
            .ListBoxMultiPhaseDetected.Items.Clear()
            .ListBoxMasterL1.Items.Clear()
            .ListBoxMasterL2.Items.Clear()
            .ListBoxMasterL3.Items.Clear()
            .ListBoxMasterL4.Items.Clear()
            .ListBoxSlaveL1.Items.Clear()
            .ListBoxSlaveL2.Items.Clear()
            .ListBoxSlaveL3.Items.Clear()
            .ListBoxSlaveL4.Items.Clear()
            .ListBoxMultiPhaseNoResponse.Items.Clear()
            .lblMultiPhaseError.Visible = False
            .Refresh()
        End With
    End Sub

    Public Sub EnableMultiPhaseControls(ByVal Enabled As Boolean)
        With fclsMain
            ' The scan button needs AllowManualScanForSerials as well as Enabled. This keeps it
            ' disabled while a comms card rebuild or scan request is outstanding.
            .btnMultiPhaseScan.Enabled = Enabled And AllowManualScanForSerials
            .btnMultiPhaseSave.Enabled = Enabled
            .ListBoxMultiPhaseDetected.Enabled = Enabled
            .ListBoxMasterL1.Enabled = Enabled
            .ListBoxMasterL2.Enabled = Enabled
            .ListBoxMasterL3.Enabled = Enabled
            .ListBoxMasterL4.Enabled = Enabled
            .ListBoxSlaveL1.Enabled = Enabled
            .ListBoxSlaveL2.Enabled = Enabled
            .ListBoxSlaveL3.Enabled = Enabled
            .ListBoxSlaveL4.Enabled = Enabled
        End With
    End Sub

    ''' <summary>
    ''' Switches to the inverter by its position in the serial list, then reads back its serial
    ''' number. A True result means the switch was answered and the right unit is behind the
    ''' gateway. A serial that is not in the list gives False without any traffic.
    ''' </summary>
    Public Function ChangeDestinationSPProBySerial(ByVal Serial As String) As Boolean
        Dim ID As UInt16
        ID = GetMultiPhaseIdFromAccListOfSerials(Serial)
        Dim TmpPreviousMultiPhaseGateway As UInt16
        ' &HFFFE is the lookup's value for a serial that is not in the list.
        If ID = &HFFFE Then Return False
        TmpPreviousMultiPhaseGateway = CurrentMultiPhaseBelrarexGatewayID
        If Not ChangeDestinationSPProByID(ID) Then Return False
        ' The gateway answer alone does not show which unit sits behind it, so the serial is read
        ' back and compared.
        If Not VerifiedSPPROSerialNumber(Serial) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Asks the presently connected SPPRO (via the ACC) what its serial number is and returns if that matches what
    ''' we asked for 
    ''' </summary>
    ''' <param name="Serial"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function VerifiedSPPROSerialNumber(ByVal Serial As String) As Boolean
        ' Reads two words from &HA05E (a count of 1 in the minus-one convention) and joins them
        ' into a serial string. It uses the same wait pattern as
        ' MultiPhaseRemoteInverterGetOneArray and the same shared result fields.
        Dim TimeRequestMade As DateTime
        Dim InverterSerial As String
        CurrentMultiPhaseSplinkisAlive = TriBool.StateUndefined
        CurrentMultiPhaseOneResultArray = Nothing
        If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
        Dim TXBufferRequiredPrevious As Boolean
        TXBufferRequiredPrevious = TXBuffer.Required
        ' Required is switched off only for this one-shot read and restored to its earlier value
        ' after the wait.
        TXBuffer.Required = False
        TXBuffer.AddReadRequestToEnd(&HA05E, 1, enFrom.Read_MultiPhaseOneResultArray)
        TimeRequestMade = Now()
        ' The loop has no Sleep; DoEvents lets the receive path set the flag and fill the result
        ' array. When the timeout passes, the loop exits with the flag still StateUndefined, and
        ' the Else branch below handles that case.
        Do While CurrentMultiPhaseSplinkisAlive = TriBool.StateUndefined
            If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
            If (Now - TimeRequestMade).TotalMilliseconds() > MultiPhaseBelrarexTimeout Then
                Exit Do
            End If
            Application.DoEvents()
        Loop
        TXBuffer.Required = TXBufferRequiredPrevious
        ' Both the flag and a non-Nothing array are required, so a reply that set the flag without
        ' data still counts as a failure.
        If CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue And CurrentMultiPhaseOneResultArray IsNot Nothing Then
            InverterSerial = fnConvert32BitSerialNumberValueToString(CurrentMultiPhaseOneResultArray(0), CurrentMultiPhaseOneResultArray(1))
            If InverterSerial <> Serial Then
                fclsCommunicationsSystemPerformance.AddMessage("Uh-Oh: Inverter returned Serial: " & InverterSerial & " but was expecting " & Serial)
                Return False
            End If
            Return True
        Else
            ' Forcing StateFalse lets callers tell a timeout apart from a read that is still
            ' pending. The queued read is removed so it cannot be sent after the wait has ended.
            CurrentMultiPhaseSplinkisAlive = TriBool.StateFalse
            TXBuffer.RemoveRequests(enFrom.Read_MultiPhaseOneResultArray)
            Return False
        End If
    End Function


    ''' <summary>
    ''' Linear search that returns the first matching index, so if a serial appears twice the lower
    ''' gateway ID wins. MultiPhaseListOfSerials must already be set. A serial that is not found
    ''' gives &amp;HFFFE.
    ''' </summary>
    Friend Function GetMultiPhaseIdFromAccListOfSerials(ByVal Serial As String) As UInt16
        Dim i As Integer
        For i = 0 To MultiPhaseListOfSerials.Length - 1
            If MultiPhaseListOfSerials(i) = Serial Then Return i
        Next
        Return &HFFFE
    End Function

    Public Function ChangeDestinationSPPproToNext() As Boolean

    End Function

    ''' <summary>
    ''' Writes the gateway number to &amp;HDFDE, waits until the write leaves the buffer, then waits
    ''' for the card's answer. CurrentMultiPhaseBelrarexGatewayID is updated only after that answer.
    ''' On False the recorded destination is left unchanged, so callers can keep trusting it.
    ''' </summary>
    Public Function ChangeDestinationSPProByID(ByVal ID As UInt16, Optional ByVal Force As Boolean = False) As Boolean

        Dim timeswitchmade As DateTime
        Dim ThisTimeSpan As TimeSpan

        If MultiPhaseSprayAndPray And ID = 1 Then
            fclsCommunicationsSystemPerformance.AddMessage("Changing SP PRO from " & CurrentMultiPhaseBelrarexGatewayID & " to " & ID & " as " & SprayAndPrayGatewayID & "...")
        Else
            fclsCommunicationsSystemPerformance.AddMessage("Changing SP PRO from " & CurrentMultiPhaseBelrarexGatewayID & " to " & ID & "...")
        End If

        ' A repeat switch is skipped unless Force is set. In spray mode ID 1 is always rewritten,
        ' because a recorded ID of 1 does not show whether 767 was the number actually sent.
        If Not Force And CurrentMultiPhaseBelrarexGatewayID = ID And Not (MultiPhaseSprayAndPray And ID = 1) Then
            fclsCommunicationsSystemPerformance.AddMessage("Nothing to do!")
            Return True
        End If

        If MultiPhaseListOfSerials Is Nothing Then
            fclsCommunicationsSystemPerformance.AddMessage("No list of serials!")
            Return False
        End If

        ' The range check applies only to comms card software 350 or later, and even there the
        ' spray gateway ID is allowed through. For example, with 4 serials, ID 4 is rejected but
        ' ID 767 passes.
        If ID > (MultiPhaseListOfSerials.Length - 1) Then
            If InverterCommsCardSoftwareVersion >= 350 Then
                If ID <> SprayAndPrayGatewayID Then
                    fclsCommunicationsSystemPerformance.AddMessage("Index too high!")
                    Return False
                End If
            End If
        End If

        ' Queued traffic is flushed and the answer flag is reset before the write, so the wait
        ' below can only end on an answer that arrives after this write.
        TXBuffer.FlushTxBuffer(0)
        CurrentMultiPhaseGatewayAnswered = False

        If MultiPhaseSprayAndPray And ID = 1 Then
            TXBuffer.AddWriteRequestToEnd(&HDFDE, SprayAndPrayGatewayID, enFrom.Write_MultiPhaseBelrarexGatewayNumber)
        Else
            TXBuffer.AddWriteRequestToEnd(&HDFDE, ID, enFrom.Write_MultiPhaseBelrarexGatewayNumber)
        End If

        ' This first wait has no timeout; it ends only when the write has left the buffer or the
        ' link drops. The answer timeout of MultiPhaseBelrarexTimeout starts only after that.
        Do While TXBuffer.IsInBuffer(enFrom.Write_MultiPhaseBelrarexGatewayNumber)
            If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop

        ' The answer timer starts only once the write has left the buffer. The time spent waiting
        ' in the queue therefore does not count against MultiPhaseBelrarexTimeout.
        timeswitchmade = Now()
        Do Until CurrentMultiPhaseGatewayAnswered = True
            If ConnectionStatus = enConnectionStatus.Disconnected Then
            End If
            ThisTimeSpan = Now() - timeswitchmade
            If ThisTimeSpan.TotalMilliseconds() > MultiPhaseBelrarexTimeout Then Exit Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        If CurrentMultiPhaseGatewayAnswered Then
            ' After a confirmed switch there is a 50 ms pause before the new ID is recorded and
            ' control returns to the caller.
            Thread.Sleep(50)
            CurrentMultiPhaseBelrarexGatewayID = ID
            If MultiPhaseSprayAndPray And ID = 1 Then
                fclsCommunicationsSystemPerformance.AddMessage("Changing SP PRO to " & ID & " as " & SprayAndPrayGatewayID & ": Ok!")
            Else
                fclsCommunicationsSystemPerformance.AddMessage("Changing SP PRO to " & ID & ": Ok!")
            End If
            Return True
        Else
            ' Without an answer the pending write is removed and the recorded ID stays at the old
            ' destination.
            TXBuffer.RemoveRequests(enFrom.Write_MultiPhaseBelrarexGatewayNumber)
            fclsCommunicationsSystemPerformance.AddMessage("Changing SP PRO Failed!")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Use this for sending a []single] message to read from the connected inverter remotely. This is a GET command and should only be used for a single fetch
    ''' </summary>
    ''' <param name="ThisAddress">The address to GET</param>
    ''' <param name="ResultArray">The value to be returned</param>
    ''' <returns>Boolean to reflect the success of the exercise</returns>
    ''' <remarks></remarks>
    Friend Function MultiPhaseRemoteInverterGetOneArray(ByVal ThisAddress As UInt32,
                                                      ByVal NumOfAddressLocationsToReadMinusOne As Byte,
                                                      ByRef ResultArray() As UInt16) As Boolean
        ' NumOfAddressLocationsToReadMinusOne counts one word fewer than is read, so 1 reads two
        ' words. On success, ResultArray is given the shared reply array. On failure it is left
        ' untouched, so callers that pre-fill it with sentinels still see those sentinels.
        Dim TimeRequestMade As DateTime
        CurrentMultiPhaseSplinkisAlive = TriBool.StateUndefined
        CurrentMultiPhaseOneResultArray = Nothing
        If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
        Dim TXBufferRequiredPrevious As Boolean
        TXBufferRequiredPrevious = TXBuffer.Required
        TXBuffer.Required = False
        TXBuffer.AddReadRequestToEnd(ThisAddress, NumOfAddressLocationsToReadMinusOne, enFrom.Read_MultiPhaseOneResultArray)
        TimeRequestMade = Now()
        Do While CurrentMultiPhaseSplinkisAlive = TriBool.StateUndefined
            If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
            If (Now - TimeRequestMade).TotalMilliseconds() > MultiPhaseBelrarexTimeout Then
                Exit Do
            End If
            Application.DoEvents()
        Loop
        ' Required goes back to the value it had before the read, so the module does not change
        ' the buffer's normal setting.
        TXBuffer.Required = TXBufferRequiredPrevious
        If CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue And CurrentMultiPhaseOneResultArray IsNot Nothing Then
            ResultArray = CurrentMultiPhaseOneResultArray
            Return True
        Else
            CurrentMultiPhaseSplinkisAlive = TriBool.StateFalse
            TXBuffer.RemoveRequests(enFrom.Read_MultiPhaseOneResultArray)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Use this for sending a []single] message to read from the connected inverter remotely. This is a GET command and should only be used for a single fetch
    ''' </summary>
    ''' <param name="ThisAddress">The address to GET</param>
    ''' <param name="Result">The value to be returned</param>
    ''' <returns>Boolean to reflect the success of the exercise</returns>
    ''' <remarks></remarks>
    Public Function MultiPhaseRemoteInverterGetOneValue(ByVal ThisAddress As UInt32, ByRef Result As UInt16) As Boolean
        ' Reads a single word (count 0). Result is preset to &HFFFE, so on a timeout or disconnect
        ' the caller gets the sentinel rather than a stale value. Unlike the array variant, the
        ' disconnect path here also restores TXBuffer.Required.
        Dim TimeRequestMade As DateTime
        CurrentMultiPhaseSplinkisAlive = TriBool.StateUndefined
        CurrentMultiPhaseOneResult = &HFFFE
        Result = &HFFFE

        If ConnectionStatus = enConnectionStatus.Disconnected Then Return False
        Dim TXBufferRequiredPrevious As Boolean
        TXBufferRequiredPrevious = TXBuffer.Required
        TXBuffer.Required = False
        TXBuffer.AddReadRequestToEnd(ThisAddress, 0, enFrom.Read_MultiPhaseOneResult)
        TimeRequestMade = Now()
        Do While CurrentMultiPhaseSplinkisAlive = TriBool.StateUndefined
            If ConnectionStatus = enConnectionStatus.Disconnected Then
                TXBuffer.Required = TXBufferRequiredPrevious
                Return False
            End If
            If (Now - TimeRequestMade).TotalMilliseconds() > MultiPhaseBelrarexTimeout Then
                Exit Do
            End If
            Application.DoEvents()
        Loop
        TXBuffer.Required = TXBufferRequiredPrevious
        ' Only the flag is checked here. On success Result takes whatever the receive path stored
        ' in CurrentMultiPhaseOneResult.
        If CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue Then
            Result = CurrentMultiPhaseOneResult
            Return True
        Else
            CurrentMultiPhaseSplinkisAlive = TriBool.StateFalse
            TXBuffer.RemoveRequests(enFrom.Read_MultiPhaseOneResult)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Switches to the given gateway ID if needed, writes the flash duration to &amp;HA389, then
    ''' switches back and reopens the buffer. Nothing is sent below memory map version 20, and ID
    ''' &amp;HFFFE is ignored. A failed switch aborts before anything is written.
    ''' </summary>
    Public Sub IdentifyFrontPanelLeds(ByVal ID As UInt16, Optional ByVal Milliseconds As Integer = DefaultTimeToIdentifyLEDS)
        Dim timeswitchmade As DateTime
        Dim ThisTimeSpan As TimeSpan
        Dim Division As UInt16
        Dim MultiPhaseBelrarexGatewayIDBefore As UInt16
        Dim MultiPhaseBelrarexGatewayIDChanged As Boolean

        If InverterMemoryMapVersionNumber < 20 Then Exit Sub
        ' The duration is divided by 20 and capped at 999. For example, 3000 ms gives 150 and
        ' 25000 ms gives 1250, which is capped to 999. CUShort rounds the fractional result of the
        ' division.
        Division = CUShort(System.Math.Min(Milliseconds / 20, 999))
        MultiPhaseBelrarexGatewayIDBefore = CurrentMultiPhaseBelrarexGatewayID
        MultiPhaseBelrarexGatewayIDChanged = (ID <> MultiPhaseBelrarexGatewayIDBefore)

        If ID <> &HFFFE Then
            If MultiPhaseBelrarexGatewayIDChanged Then
                If Not ChangeDestinationSPProByID(ID) Then Exit Sub
            End If
            ' Required is held off while the flash write goes out during the 500 ms wait. It is
            ' then set to True, not to its earlier value.
            TXBuffer.Required = False
            TXBuffer.AddWriteRequestToEnd(&HA389, Division, enFrom.Write_MultiPhaseFlashBattLeds)
            WaitAWhile(500, False)
            TXBuffer.Required = True
            ' The earlier destination is restored only if this call changed it. TXBuffer.Open is
            ' then set so normal traffic can resume.
            If MultiPhaseBelrarexGatewayIDChanged Then
                ChangeDestinationSPProByID(MultiPhaseBelrarexGatewayIDBefore)
                TXBuffer.Open = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Like the ID overload, but the flash is written only when VerifiedSPPROSerialNumber confirms
    ''' the serial. The switch back still happens when verification fails. An unknown serial returns
    ''' before any switch.
    ''' </summary>
    Public Sub IdentifyFrontPanelLeds(ByVal Serial As String, Optional ByVal Milliseconds As Integer = DefaultTimeToIdentifyLEDS)
        Dim timeswitchmade As DateTime
        Dim ThisTimeSpan As TimeSpan
        Dim Division As UInt16
        Dim ID As UInt16
        Dim TmpPreviousMultiPhaseGateway As UInt16
        Dim MultiPhaseBelrarexGatewayIDChanged As Boolean

        If InverterMemoryMapVersionNumber < 20 Then Exit Sub
        Division = CUShort(System.Math.Min(Milliseconds / 20, 999))

        ID = GetMultiPhaseIdFromAccListOfSerials(Serial)
        If ID = &HFFFE Then Exit Sub
        TmpPreviousMultiPhaseGateway = CurrentMultiPhaseBelrarexGatewayID
        MultiPhaseBelrarexGatewayIDChanged = (ID <> TmpPreviousMultiPhaseGateway)

        If ID <> &HFFFE Then
            If MultiPhaseBelrarexGatewayIDChanged Then
                If Not ChangeDestinationSPProByID(ID) Then Exit Sub
            End If
            If VerifiedSPPROSerialNumber(Serial) Then
                TXBuffer.Required = False
                TXBuffer.AddWriteRequestToEnd(&HA389, Division, enFrom.Write_MultiPhaseFlashBattLeds)
                WaitAWhile(500, False)
                TXBuffer.Required = True
            End If
            If MultiPhaseBelrarexGatewayIDChanged Then
                ChangeDestinationSPProByID(TmpPreviousMultiPhaseGateway)
                TXBuffer.Open = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the flash duration to whatever inverter is the current destination. It neither
    ''' switches nor changes TXBuffer.Required.
    ''' </summary>
    Public Sub IdentifyFrontPanelLeds(Optional ByVal Milliseconds As Integer = DefaultTimeToIdentifyLEDS)
        Dim timeswitchmade As DateTime
        Dim ThisTimeSpan As TimeSpan
        Dim Division As UInt16

        If InverterMemoryMapVersionNumber < 20 Then Exit Sub
        Division = CUShort(System.Math.Min(Milliseconds / 20, 999))

        TXBuffer.AddWriteRequestToEnd(&HA389, Division, enFrom.Write_MultiPhaseFlashBattLeds)

    End Sub


    ''' <summary>
    ''' Rebuilds the phase list boxes by visiting each listed inverter. It switches to each one by
    ''' serial and reads its commissioning state, phase, model and string inverter support, then
    ''' places the serial in the list box for its phase. Unreachable units go to the no-response
    ''' list. At the end it restores the earlier destination and moves to the assignment tab if
    ''' anything needs the user's attention.
    ''' </summary>
    Public Sub UpdateSerialScanResults()
        Dim pct As DateTime
        Dim old_PCT As DateTime
        Dim ListOfAllTheSerialsPreviouslyOnTheMultiPhaseComputer As String

        If Multiphase_BlockAcismScanOrSerialScan Then Exit Sub

        MultiPhase_SerialScanResultsReady = False

        ClearScanResults()

        If MultiPhaseListOfSerials Is Nothing Then
            Exit Sub
        End If
        ' A first entry of Nothing means the list has been sized but not yet filled, so there is
        ' nothing to scan yet.
        If MultiPhaseListOfSerials(0) Is Nothing Then
            If RAndDModeEnabled Then MsgBox("Tell Alex! MultiPhaseListOfSerials(0) is NOTHING!")
            Exit Sub
        End If
        ' An empty first serial means the card has listed no inverters. Manual scanning is enabled
        ' so the user can ask again.
        If MultiPhaseListOfSerials(0) = "" Then
            AllowManualScanForSerials = True
            Exit Sub
        End If


        If ConnectionStatus = enConnectionStatus.Disconnected Then Exit Sub
        Try
            ' start, finish and Elapsed time the whole scan and are shared with the firmware scan.
            start = Now
            MultiPhase_SlavesInUse = False

            If MultiPhaseListOfSerials.Length > 0 Then
                Dim splashScreen As splashShowProgress
                Dim status As String
                Dim GoToDefaultTabBecauseWeHadToChangeAnyStringInverterConfig As Boolean
                splashScreen = New splashShowProgress()
                status = ANALYSING_CONNECTED_INVERTER
                GoToDefaultTabBecauseWeHadToChangeAnyStringInverterConfig = False
                splashScreen.ReportGenericProgress(status, "Please wait a moment...", 20)
                splashScreen.Show(fclsMain)

                ' The forced switch makes inverter 0 the destination even if it is already
                ' recorded. PreviousMultiPhaseBelraRexGatewayID is saved after that switch, so the
                ' scan normally ends back at ID 0.
                ChangeDestinationSPProByID(0, True)
                WaitAWhile(100, False)
                PreviousMultiPhaseBelraRexGatewayID = CurrentMultiPhaseBelrarexGatewayID
                TXBuffer.FlushTxBuffer(MultiPhaseBelrarexTimeout)

                If MultiPhaseListOfSerials Is Nothing Then

                    splashScreen.Close()
                    AllowManualScanForSerials = True
                    If RAndDModeEnabled Then
                    End If
                    Exit Sub
                End If

                Dim Index As Integer
                Index = MultiPhaseListOfSerials.Length() - 1
                ReDim MultiPhaseListOfInverterIsCommisioned(Index)
                ReDim MultiPhaseListOfPhaseAssignments(Index)
                ReDim MultiPhaseListOfModels(Index)
                ReDim MultiPhaseListOfInverterIsAssigned(Index)
                ReDim MultiPhaseListOfStringInverterSupported(Index)

                For I As Integer = 0 To Index

                    Dim SerialNumberThisTime As String
                    Dim PhaseThisTime As UInt16
                    Dim ModelThisTime As UInt16
                    Dim ACIsCommisioned As UInt16
                    Dim AccMultPhaseIsCommisioned As UInt16
                    Dim AccMultPhaseSerialList As UInt16, AccMultPhaseSerialNowBuilding As UInt16
                    Dim CommsCardStringInverterSupported As UInt16
                    SerialNumberThisTime = MultiPhaseListOfSerials(I)
                    ' Every reading starts as &HFFFE, so a failed read leaves the sentinel that
                    ' the Select Case blocks below handle.
                    ModelThisTime = &HFFFE
                    PhaseThisTime = &HFFFE
                    AccMultPhaseIsCommisioned = &HFFFE
                    AccMultPhaseSerialList = &HFFFE
                    AccMultPhaseSerialNowBuilding = &HFFFE
                    ACIsCommisioned = &HFFFE
                    CommsCardStringInverterSupported = &HFFFE
                    splashScreen.ReportGenericProgress(status, "Inspecting Serial " & SerialNumberThisTime, 20)
                    If ChangeDestinationSPProBySerial(SerialNumberThisTime) Then
                        splashScreen.ReportGenericProgress(status, "Inspecting Serial " & SerialNumberThisTime & "...", 20)

                        ' A failed commissioning read does not stop this inverter. It only flags
                        ' the assignment tab, and the value stays &HFFFE, which maps to
                        ' StateUndefined below.
                        If MultiPhaseRemoteInverterGetOneValue(&HCA08, ACIsCommisioned) Then
                        Else
                            GoToDefaultTabBecauseWeHadToChangeAnyStringInverterConfig = True
                            splashScreen.ReportGenericProgress(status, "Inspecting Serial " & SerialNumberThisTime & _
                                                               ": Not Responding!", 400)
                            fclsCommunicationsSystemPerformance.AddMessage("Inspecting Serial " & SerialNumberThisTime & _
                                                               ": Not Responding!")
                        End If
                        ' Mapping: 0 is not commissioned, 1 is commissioned, 2 is degraded, &HFFFF
                        ' counts as commissioned, and the &HFFFE sentinel is undefined. Any other
                        ' value leaves the ReDim default in place.
                        Select Case ACIsCommisioned
                            Case 0
                                MultiPhaseListOfInverterIsCommisioned(I) = enCommissionedState.StateFalse
                            Case 1
                                MultiPhaseListOfInverterIsCommisioned(I) = enCommissionedState.StateTrue
                            Case 2
                                MultiPhaseListOfInverterIsCommisioned(I) = enCommissionedState.StateDegraded
                            Case &HFFFF 'So if it isn't set, then they are lightweight
                                MultiPhaseListOfInverterIsCommisioned(I) = enCommissionedState.StateTrue
                            Case &HFFFE
                                MultiPhaseListOfInverterIsCommisioned(I) = enCommissionedState.StateUndefined
                        End Select
                        ' The flag still holds the outcome of the commissioning read. If that read
                        ' went unanswered, the remaining reads are skipped and the serial goes to
                        ' the no-response list.
                        If CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue Then
                            ' Index 0 is taken to be phase 1 without a read. Any other index that
                            ' reports phase 1 while the gateway ID is above 0 causes a disconnect,
                            ' so two units cannot both claim that role.
                            If I = 0 Then
                                PhaseThisTime = 1
                                MultiPhaseListOfPhaseAssignments(I) = PhaseThisTime
                            Else
                                If MultiPhaseRemoteInverterGetOneValue(&HC0EE, PhaseThisTime) Then
                                    MultiPhaseListOfPhaseAssignments(I) = PhaseThisTime
                                    If PhaseThisTime = 1 And CurrentMultiPhaseBelrarexGatewayID > 0 Then
                                        splashScreen.Close()
                                        fclsMain.subDisConnect(False, False)
                                        MessageBox.Show("The inverter currently being read is incorrectly reporting that it is the System Manager." & vbCrLf & vbCrLf & _
                                                            "Connection has been dropped to prevent damage.", _
                                                            "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                                    End If
                                Else
                                    fclsCommunicationsSystemPerformance.AddMessage("Inspecting Serial " & SerialNumberThisTime & _
                                                                                   ": Not reporting Phase!")
                                End If
                            End If
                            ' Any slave phase marks slaves as in use. It also turns on
                            ' AllowPhaseFollowers once, refreshing the form so the follower
                            ' features appear.
                            Select Case PhaseThisTime
                                Case enMultiPhase.FirstSlaveL2, _
                            enMultiPhase.SecondSlaveL2, _
                            enMultiPhase.ThirdSlaveL2, _
                            enMultiPhase.FourthSlaveL2, _
                            enMultiPhase.FirstSlaveL3, _
                            enMultiPhase.SecondSlaveL3, _
                            enMultiPhase.ThirdSlaveL3, _
                            enMultiPhase.FourthSlaveL3, _
                            enMultiPhase.FirstSlaveL4, _
                            enMultiPhase.SecondSlaveL4, _
                            enMultiPhase.ThirdSlaveL4, _
                            enMultiPhase.FourthSlaveL4
                                    MultiPhase_SlavesInUse = True
                                    If Not AllowPhaseFollowers Then
                                        AllowPhaseFollowers = True
                                        fclsMain.ShowOrHideUnreleasedAMPFeatures()
                                    End If

                            End Select
                            ' A failed model read stores &HFFFE. MultiPhaseCheckOk's model
                            ' comparison then treats it as a model that differs from any real one.
                            If MultiPhaseRemoteInverterGetOneValue(&HA05D, ModelThisTime) Then
                                MultiPhaseListOfModels(I) = ModelThisTime 'Must test for a value of Model which just doesn't read back
                            Else
                                fclsCommunicationsSystemPerformance.AddMessage("Inspecting Serial " & SerialNumberThisTime & _
                                                                               ": Not reporting Model!")
                                MultiPhaseListOfModels(I) = &HFFFE
                            End If
                            ' Not in a structure, &HFFFF and the no-reply sentinel all count as
                            ' unassigned. MultiPhaseCheckOk uses this flag to catch commissioned
                            ' units that have no phase.
                            Select Case PhaseThisTime
                                Case enMultiPhase.NotInAStructure, &HFFFF, &HFFFE
                                    MultiPhaseListOfInverterIsAssigned(I) = False
                                Case Else
                                    MultiPhaseListOfInverterIsAssigned(I) = True
                            End Select

                            ' Stored per inverter; a failed read records 0.
                            If MultiPhaseRemoteInverterGetOneValue(&HA015, CommsCardStringInverterSupported) Then
                                MultiPhaseListOfStringInverterSupported(I) = CommsCardStringInverterSupported
                            Else
                                MultiPhaseListOfStringInverterSupported(I) = 0
                                fclsCommunicationsSystemPerformance.AddMessage("Inspecting Serial " & SerialNumberThisTime & _
                                                                               ": Not reporting SIS!")
                            End If
                            ' Slave phases are inserted at a position derived from the phase code,
                            ' the inverse of AssignAllPhasesFromSite's 5 + 4 × index. For example,
                            ' a slave L1 code of 13 gives (13 − 5) / 4 = 2, so the serial goes
                            ' into slot 2.
                            Select Case PhaseThisTime
                                Case enMultiPhase.NotInAStructure, &HFFFF
                                    'Add to the undefined listbox
                                    fclsMain.ListBoxMultiPhaseDetected.Items.Add(SerialNumberThisTime)
                                    GoToDefaultTabBecauseWeHadToChangeAnyStringInverterConfig = True
                                Case enMultiPhase.SystemManagerL1
                                    fclsMain.ListBoxMasterL1.Items.Add(SerialNumberThisTime)
                                Case enMultiPhase.SystemManagerL2
                                    fclsMain.ListBoxMasterL2.Items.Add(SerialNumberThisTime)
                                Case enMultiPhase.SystemManagerL3
                                    fclsMain.ListBoxMasterL3.Items.Add(SerialNumberThisTime)
                                Case enMultiPhase.SystemManagerL4
                                    fclsMain.ListBoxMasterL4.Items.Add(SerialNumberThisTime)
                                Case enMultiPhase.FirstSlaveL2, enMultiPhase.FirstSlaveL3, enMultiPhase.FirstSlaveL4
                                    AddSerialtoListbox(fclsMain.ListBoxSlaveL1, SerialNumberThisTime, (PhaseThisTime - 5) / 4)
                                Case enMultiPhase.SecondSlaveL2, enMultiPhase.SecondSlaveL3, enMultiPhase.SecondSlaveL4
                                    AddSerialtoListbox(fclsMain.ListBoxSlaveL2, SerialNumberThisTime, (PhaseThisTime - 6) / 4)
                                Case enMultiPhase.ThirdSlaveL2, enMultiPhase.ThirdSlaveL3, enMultiPhase.ThirdSlaveL4
                                    AddSerialtoListbox(fclsMain.ListBoxSlaveL3, SerialNumberThisTime, (PhaseThisTime - 7) / 4)
                                Case enMultiPhase.FourthSlaveL2, enMultiPhase.FourthSlaveL3, enMultiPhase.FourthSlaveL4
                                    AddSerialtoListbox(fclsMain.ListBoxSlaveL4, SerialNumberThisTime, (PhaseThisTime - 8) / 4)
                                Case &HFFFE
                                    fclsMain.ListBoxMultiPhaseNoResponse.Items.Add(SerialNumberThisTime)
                            End Select
                        Else
                            fclsMain.ListBoxMultiPhaseNoResponse.Items.Add(SerialNumberThisTime)
                        End If
                    Else
                        fclsMain.ListBoxMultiPhaseNoResponse.Items.Add(SerialNumberThisTime)
                        splashScreen.ReportGenericProgress(status, "Inspecting Serial " & SerialNumberThisTime & " - not found", 400)
                        fclsCommunicationsSystemPerformance.AddMessage("Could Not Change Serial: " & SerialNumberThisTime)
                    End If
                Next
                ' Returns to the saved destination and reopens the buffer so normal polling
                ' resumes.
                ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID)
                TXBuffer.Open = True
                ' The assignment tab is shown when any unit was unassigned or silent on its
                ' commissioning read, or when the layout check fails.
                If GoToDefaultTabBecauseWeHadToChangeAnyStringInverterConfig Or Not MultiPhaseCheckOk() Then
                    fclsMain.MainTabControl.SelectTab(fclsMain.tabSite.Name)
                    fclsMain.SiteTabControl.SelectTab(fclsMain.tabMultiPhaseAssignment.Name)
                End If
                splashScreen.Close()
            End If

            finish = Now
            Elapsed = finish - start

            AllowManualScanForSerials = True
            MultiPhase_SerialScanResultsPending = False
            fclsMain.ShowOrHideMultiPhaseSelector()

            ' Queues a phase label read on the restored destination so the main display picks up
            ' its phase.
            TXBuffer.AddReadRequestToEnd(&HC0EE, 0, enFrom.Read_PhaseLabel)


        Catch ex As Exception
            ' Errors are shown only in R&D mode. Manual scanning is re-enabled either way so the
            ' user can retry.
            If RAndDModeEnabled Then MsgBox("Tell Alex! UpdateSerialScanResults is still chucking a tantrum!" & _
                    vbCrLf & "" & ex.ToString)

            AllowManualScanForSerials = True
            'In the trial stage we will ignore all errors that appear to be related to older software
        End Try

    End Sub

    ''' <summary>
    ''' Visits every listed inverter by gateway ID. It records the current and stored firmware for
    ''' the inverter and its comms card, string inverter settings and fan types, and tracks the
    ''' range of versions. It reads MultiPhaseListOfPhaseAssignments, so UpdateSerialScanResults
    ''' must have run first. Otherwise the exception ends the loop through the Catch block, and the
    ''' Finally block still closes the splash.
    ''' </summary>
    Public Sub ScanAllInverterFirmwareVersions()
        If MultiPhaseListOfSerials Is Nothing Then Exit Sub
        If MultiPhaseListOfSerials(0) = "" Then Exit Sub
        ' AAA and BBB hold the lowest and highest nonzero inverter versions; CCC and DDD do the
        ' same for the comms card. For example, versions 300, 310 and 0 give AAA = 300 and BBB =
        ' 310, which sets the mismatch flag. If no nonzero version is read, they stay at &HFFFF
        ' and 0, which also differ.
        Dim AAA, BBB, CCC, DDD As UInt16
        AAA = &HFFFF : BBB = 0 : CCC = &HFFFF : DDD = 0
        MultiPhaseAllFirmwareNotSame_SPPRO = False
        MultiPhaseAllFirmwareNotSame_ACC = False

        start = Now

        If MultiPhaseListOfSerials.Length > 0 Then
            Dim splashScreen As splashShowProgress
            splashScreen = New splashShowProgress()
            Try

                Dim status As String
                Dim Index As Integer
                Index = MultiPhaseListOfSerials.Length() - 1
                status = "Analysing Firmware Versions"
                splashScreen.ReportGenericProgress(status, "Please wait a moment...", 20)
                splashScreen.Show(fclsMain)

                ' The destination is saved before the forced switch to 0, so this scan returns to
                ' whatever was selected when it started.
                PreviousMultiPhaseBelraRexGatewayID = CurrentMultiPhaseBelrarexGatewayID

                ChangeDestinationSPProByID(0, True)
                TXBuffer.FlushTxBuffer(MultiPhaseBelrarexTimeout)
                ReDim MultiPhaseListOfSoftwareVersion(Index)
                ReDim MultiPhaseListOfStoredSoftwareVersion(Index)
                ReDim MultiPhaseListOfACCSoftwareVersion(Index)
                ReDim MultiPhaseListOfACCStoredSoftwareVersion(Index)
                ReDim MultiPhaseListOfStringInverterConfigured(Index)
                ReDim MultiPhaseListOfStringInverterSupported(Index)
                ReDim MultiPhaseListOfFanTypesInstalled(Index)
                ReDim MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(Index)
                ReDim MultiPhaseListOfFirmwareNeedsUpdating_ACC(Index)
                ' The binary selection flags are cleared here and set again inside the loop when a
                ' matching string inverter configuration or profile is found.
                fclsFirmwareUpdate.SelectHistoricalBinaries = False
                fclsFirmwareUpdate.SelectHistoricalBinaries_UserSelected = False
                fclsFirmwareUpdate.SelectUnifiedBinary = False
                fclsFirmwareUpdate.SelectUnifiedBinary_UserSelected = False
                For I As UInt16 = 0 To Index
                    Dim SerialNumberThisTime As String
                    Dim ACInverterSoftwareVersion As UInt16
                    Dim ACInverterStoredSoftwareVersion As UInt16
                    Dim ACCSoftwareVersion As UInt16
                    Dim ACCStoredSoftwareVersion As UInt16
                    Dim LineCounter As UInt16
                    Dim LineCounterStart As UInt16
                    Dim Model As UInt16
                    Dim PhaseThisTime As UInt16
                    Dim StringInverterConfigured As UInt16
                    Dim StringInverterSupported As UInt16
                    Dim FanTypesInstalled As UInt16

                    Dim ModelTypeArray() As UInt16 = {&HFFFE, &HFFFE}
                    Dim ModelTypeArrayPhase2() As UInt16 = {&HFFFE, &HFFFE}
                    SerialNumberThisTime = MultiPhaseListOfSerials(I)
                    LineCounter = &HFFFE
                    LineCounterStart = &HFFFE
                    Model = &HFFFE
                    PhaseThisTime = &HFFFE
                    StringInverterConfigured = &HFFFE
                    StringInverterSupported = &HFFFE
                    FanTypesInstalled = &HFFFE
                    ACInverterStoredSoftwareVersion = &HFFFE
                    ACCStoredSoftwareVersion = &HFFFE
                    ' Switches by index with Force and without verifying the serial, so each ID is
                    ' rewritten even if it is already current.
                    If ChangeDestinationSPProByID(I, True) Then
                        splashScreen.ReportGenericProgress(status, "Serial " & SerialNumberThisTime & "...", 20)

                        If MultiPhaseRemoteInverterGetOneValue(&HA032, ACInverterSoftwareVersion) Then

                            MultiPhaseListOfSoftwareVersion(I) = ACInverterSoftwareVersion
                            If ACInverterSoftwareVersion > 0 Then
                                If ACInverterSoftwareVersion < AAA Then AAA = ACInverterSoftwareVersion
                                If ACInverterSoftwareVersion > BBB Then BBB = ACInverterSoftwareVersion

                            End If
                        Else
                            MultiPhaseListOfSoftwareVersion(I) = 0
                        End If


                        ' The flag reflects the software version read, so an inverter that did not
                        ' answer it is skipped for every remaining read.
                        If CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue Then
                            If MultiPhaseRemoteInverterGetOneValue(&HA3F5, ACInverterStoredSoftwareVersion) Then
                                MultiPhaseListOfStoredSoftwareVersion(I) = ACInverterStoredSoftwareVersion
                                If ACInverterStoredSoftwareVersion > 0 Then
                                    splashScreen.ReportGenericProgress(status, "Serial " & SerialNumberThisTime & " ready for update", 20)
                                End If
                            Else
                                MultiPhaseListOfStoredSoftwareVersion(I) = 0
                            End If


                            ' Two words are read: the first is the comms card's running version,
                            ' which feeds the CCC and DDD range, and the second is its stored
                            ' version. On failure both entries are recorded as 0.
                            If MultiPhaseRemoteInverterGetOneArray(SoftwareUpdate_0xA01B, 1, ModelTypeArray) Then
                                MultiPhaseListOfACCSoftwareVersion(I) = ModelTypeArray(0)
                                If ModelTypeArray(0) > 0 Then
                                    If ModelTypeArray(0) < CCC Then CCC = ModelTypeArray(0)
                                    If ModelTypeArray(0) > DDD Then DDD = ModelTypeArray(0)
                                End If
                                MultiPhaseListOfACCStoredSoftwareVersion(I) = ModelTypeArray(1)

                                If ModelTypeArray(1) > 0 Then
                                    splashScreen.ReportGenericProgress(status, "Serial " & SerialNumberThisTime & " ready for Comms Card update", 20)
                                End If
                            Else
                                MultiPhaseListOfACCSoftwareVersion(I) = 0
                                MultiPhaseListOfACCStoredSoftwareVersion(I) = 0
                            End If


                            ' String inverter configuration is read only for phase codes up to
                            ' SystemManagerL4. A configuration that maps to the enum value checked
                            ' here switches the update form to historical binaries.
                            If MultiPhaseListOfPhaseAssignments(I) <= enMultiPhase.SystemManagerL4 Then
                                If MultiPhaseRemoteInverterGetOneValue(&HC142, StringInverterConfigured) Then
                                    MultiPhaseListOfStringInverterConfigured(I) = StringInverterConfigured
                                    If fnConvertStringInverterConfigToStringInverterSupportToSelect(StringInverterConfigured) = enStringInverterSupport.Powador Then
                                        fclsFirmwareUpdate.SelectHistoricalBinaries = True
                                    End If
                                Else
                                    MultiPhaseListOfStringInverterConfigured(I) = 0
                                End If
                            End If


                            If MultiPhaseRemoteInverterGetOneValue(&HA015, StringInverterSupported) Then
                                MultiPhaseListOfStringInverterSupported(I) = StringInverterSupported
                            Else
                                MultiPhaseListOfStringInverterSupported(I) = 0
                            End If

                            ' Only for settings versions 38 and 39 in a structure above 1, and
                            ' only for managers after L1. For these, two words at &HC109 are read,
                            ' and either being nonzero selects historical binaries.
                            If InverterConfigurationSettingsVersionNumber >= 38 And InverterConfigurationSettingsVersionNumber < 40 Then
                                If ActualSP_PROMultiPhaseStructure > 1 Then
                                    'We can no longer tell from the InverterStringInverter parameter whether we are a slave or not - it is permtently a slave. So test against phase value
                                    If MultiPhaseListOfPhaseAssignments(I) > enMultiPhase.SystemManagerL1 And MultiPhaseListOfPhaseAssignments(I) <= enMultiPhase.SystemManagerL4 Then

                                        'Verifying the presence of Powador profiles
                                        ReDim ModelTypeArrayPhase2(1) : ModelTypeArrayPhase2(0) = &HFFFE : ModelTypeArrayPhase2(1) = &HFFFE
                                        If MultiPhaseRemoteInverterGetOneArray(&HC109, 1, ModelTypeArrayPhase2) Then
                                            If ModelTypeArrayPhase2(0) > 0 Then
                                                fclsFirmwareUpdate.SelectHistoricalBinaries = True
                                            End If
                                            If ModelTypeArrayPhase2(1) > 0 Then
                                                fclsFirmwareUpdate.SelectHistoricalBinaries = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' &HFFFF is stored as 0 so that a missing-fans marker and a failed
                            ' read look the same afterwards.
                            If MultiPhaseRemoteInverterGetOneValue(&HCA16, FanTypesInstalled) Then
                                If FanTypesInstalled = &HFFFF Then FanTypesInstalled = 0 'This is used to flag that there are no enhanced fans
                                MultiPhaseListOfFanTypesInstalled(I) = FanTypesInstalled
                            Else
                                MultiPhaseListOfFanTypesInstalled(I) = 0
                            End If

                        End If
                    End If

                Next
                ' Returns to the saved destination and reopens the buffer. MultiPhaseCheckOk then
                ' refreshes the layout error label and the save button.
                ChangeDestinationSPProByID(PreviousMultiPhaseBelraRexGatewayID)
                TXBuffer.Open = True
                MultiPhaseCheckOk()
            Catch ex As Exception
                'In the trial stage we will ignore all errors that appear to be related to older software
            Finally
                splashScreen.Close()
            End Try
        End If
        ' The mismatch flags are computed even when the scan ended early, using whatever range had
        ' been gathered by then.
        If AAA <> BBB Then MultiPhaseAllFirmwareNotSame_SPPRO = True
        If CCC <> DDD Then MultiPhaseAllFirmwareNotSame_ACC = True
        finish = Now
        Elapsed = finish - start

        AllowManualScanForSerials = True
        MultiPhase_SerialScanResultsPending = False
        fclsMain.ShowOrHideMultiPhaseSelector()

    End Sub


    ''' <summary>
    ''' Judges the layout shown in the eight phase list boxes, sets CurrentMultiPhaseSiteStructure
    ''' and the structure text, and shows or hides the error label. The save button is enabled only
    ''' when every check passes. It expects the model and commissioning arrays to have been sized by
    ''' a serial scan.
    ''' </summary>
    Public Function MultiPhaseCheckOk() As Boolean
        Dim MultiPhaseConfigOk As Boolean

        With fclsMain
            MultiPhaseConfigOk = True
            Dim SysMgrL1Count As Integer
            Dim SysMgrL2Count As Integer
            Dim SysMgrL3Count As Integer
            Dim SysMgrL4Count As Integer
            Dim SlaveL1Count As Integer
            Dim SlaveL2Count As Integer
            Dim SlaveL3Count As Integer
            Dim SlaveL4Count As Integer
            SysMgrL1Count = .ListBoxMasterL1.Items.Count
            SysMgrL2Count = .ListBoxMasterL2.Items.Count
            SysMgrL3Count = .ListBoxMasterL3.Items.Count
            SysMgrL4Count = .ListBoxMasterL4.Items.Count
            SlaveL1Count = .ListBoxSlaveL1.Items.Count
            SlaveL2Count = .ListBoxSlaveL2.Items.Count
            SlaveL3Count = .ListBoxSlaveL3.Items.Count
            SlaveL4Count = .ListBoxSlaveL4.Items.Count
            ' Without an L1 manager no other phase may hold anything. With L1, phases must fill in
            ' order: L3 needs L2, and L4 is rejected only when L2 is filled and L3 is empty.
            If SysMgrL1Count = 0 Then 'No single phase manager may have PHASE WORKERS
                If SysMgrL2Count + SlaveL2Count > 0 Then MultiPhaseConfigOk = False
                If SysMgrL3Count + SlaveL3Count > 0 Then MultiPhaseConfigOk = False
                If SysMgrL4Count + SlaveL4Count > 0 Then MultiPhaseConfigOk = False
            Else
                If SysMgrL2Count + SlaveL2Count = 0 Then 'if there is L1 but no L2 then no L3
                    If SysMgrL3Count + SlaveL3Count > 0 Then MultiPhaseConfigOk = False
                ElseIf SysMgrL3Count + SlaveL3Count = 0 Then 'if there is L1 L2 but no L3 then no L4
                    If SysMgrL4Count + SlaveL4Count > 0 Then MultiPhaseConfigOk = False
                End If
            End If

            .lblMultiPhaseError.Text = ""

            ' The structure is chosen from the manager counts. L1 alone is 0, L1 with slaves only
            ' is 1, L1+L2 is 2, L1+L2+L3 is 3, all four is 4 and L1+L4 is 5. For example, one
            ' manager each on L1, L2 and L3 with no L4 manager gives structure 3, whatever the
            ' slave counts.
            If SlaveL1Count = 0 And SysMgrL2Count + SlaveL2Count + SysMgrL3Count + SlaveL3Count + SysMgrL4Count + SlaveL4Count = 0 Then
                .tbSiteMultiPhase.Text = "Disabled"
                CurrentMultiPhaseSiteStructure = 0
            ElseIf SysMgrL1Count = 1 And SlaveL1Count > 0 And SysMgrL2Count + SlaveL2Count + SysMgrL3Count + SlaveL3Count + SysMgrL4Count + SlaveL4Count = 0 And AllowPhaseFollowers Then
                .tbSiteMultiPhase.Text = "Multi Single Phase"
                CurrentMultiPhaseSiteStructure = 1
            ElseIf SysMgrL1Count = 1 And SysMgrL2Count = 1 And SysMgrL3Count = 0 And SysMgrL4Count = 0 Then
                .tbSiteMultiPhase.Text = "Two Phase (120°)"
                CurrentMultiPhaseSiteStructure = 2
            ElseIf SysMgrL1Count = 1 And SysMgrL2Count = 1 And SysMgrL3Count = 1 And SysMgrL4Count = 0 Then
                .tbSiteMultiPhase.Text = "Three Phase"
                CurrentMultiPhaseSiteStructure = 3
            ElseIf SysMgrL1Count = 1 And SysMgrL2Count = 1 And SysMgrL3Count = 1 And SysMgrL4Count = 1 And AllowPhaseConverter Then
                .tbSiteMultiPhase.Text = "Three Phase + Split"
                CurrentMultiPhaseSiteStructure = 4
            ElseIf SysMgrL1Count = 1 And SysMgrL2Count = 0 And SysMgrL3Count = 0 And SysMgrL4Count = 1 Then
                .tbSiteMultiPhase.Text = "Split Phase (180°)"
                CurrentMultiPhaseSiteStructure = 5
            Else
                MultiPhaseConfigOk = False
                If AllowPhaseConverter Then
                    .lblMultiPhaseError.Text = "Please arrange: L1 or L1,L2 or L1,L2,L3 or L1,L2,L3,Split or L1,Split."
                Else
                    .lblMultiPhaseError.Text = "Please arrange: L1 or L1,L2 or L1,L2,L3 or L1,Split."
                End If
            End If
            ' And binds tighter than Or, so each line is its own test for slaves on a phase that
            ' has no manager.
            If SysMgrL1Count = 0 And SlaveL1Count > 0 Or _
            SysMgrL2Count = 0 And SlaveL2Count > 0 Or _
            SysMgrL3Count = 0 And SlaveL3Count > 0 Or _
            SysMgrL4Count = 0 And SlaveL4Count > 0 _
            Then
                MultiPhaseConfigOk = False
                .lblMultiPhaseError.Text += (vbCrLf & "Phase workers cannot be used without phase managers.")
            End If
            ' Blank entries are placeholders left by AddSerialtoListbox. A slave list with more
            ' than one entry fails if any of them is still blank.
            If MultiPhaseConfigOk Then
                If SlaveL1Count > 1 Then
                    Dim cnt As Integer 'Check that the slaves are all positioned at the beginning of the list.
                    For cnt = 0 To .ListBoxSlaveL1.Items.Count - 1
                        If .ListBoxSlaveL1.Items(cnt).ToString = "" Then MultiPhaseConfigOk = False
                    Next
                End If
                If SlaveL2Count > 1 Then
                    Dim cnt As Integer
                    For cnt = 0 To .ListBoxSlaveL2.Items.Count - 1
                        If .ListBoxSlaveL2.Items(cnt).ToString = "" Then MultiPhaseConfigOk = False
                    Next
                End If
                If SlaveL3Count > 1 Then
                    Dim cnt As Integer
                    For cnt = 0 To .ListBoxSlaveL3.Items.Count - 1
                        If .ListBoxSlaveL3.Items(cnt).ToString = "" Then MultiPhaseConfigOk = False
                    Next
                End If
                If SlaveL4Count > 1 Then
                    Dim cnt As Integer
                    For cnt = 0 To .ListBoxSlaveL4.Items.Count - 1
                        If .ListBoxSlaveL4.Items(cnt).ToString = "" Then MultiPhaseConfigOk = False
                    Next
                End If
                If Not MultiPhaseConfigOk Then
                    .lblMultiPhaseError.Text += (vbCrLf & "Phase workers cannot have gaps in the list.")
                End If
            End If
            If MultiPhaseConfigOk Then
                ' The equal-worker rule applies unless the registry value WorkerInequality is
                ' nonzero; it defaults to 0. For example, two L1 slaves and one L2 slave fail. The
                ' L1 slave count must also equal fnGetMaximumSlaveCount, and that check adds no
                ' message of its own.
                If CBool(GetRegistryValueDWord("WorkerInequality", 0, "")) = False Then
                    If SysMgrL2Count > 0 And SlaveL2Count <> SlaveL1Count Or SysMgrL3Count > 0 And SlaveL3Count <> SlaveL1Count Or SysMgrL4Count > 0 And SlaveL4Count <> SlaveL1Count Then
                        MultiPhaseConfigOk = False
                        .lblMultiPhaseError.Text = "Phase workers must number equally on each phase."
                    End If
                    If SlaveL1Count <> fnGetMaximumSlaveCount() Then
                        MultiPhaseConfigOk = False
                    End If
                End If
            End If


            ' Every model is compared with entry 0, and a failed read stored as &HFFFE also counts
            ' as a mismatch. This assignment replaces any earlier message rather than appending to
            ' it.
            If Not AllowAMPModelDiversity Then
                For cnt As Integer = 1 To MultiPhaseListOfModels.Length() - 1
                    If Not MultiPhaseListOfModels(cnt) = MultiPhaseListOfModels(0) Then
                        MultiPhaseConfigOk = False
                        .lblMultiPhaseError.Text = _
                         vbCrLf & "One or more SP PRO models detected do not match L1."
                    End If
                Next
            End If

            ' The check starts at index 1. A commissioned inverter that has no phase blocks the
            ' save unless drag-and-drop is unlocked.
            If Not fclsMain.chkUnlockDragNDrop.Checked Then
                For cnt As Integer = 1 To MultiPhaseListOfInverterIsCommisioned.Length() - 1
                    If MultiPhaseListOfInverterIsCommisioned(cnt) = enCommissionedState.StateTrue Then
                        If Not MultiPhaseListOfInverterIsAssigned(cnt) Then
                            MultiPhaseConfigOk = False
                            .lblMultiPhaseError.Text = "One or more SP PROs have an existing configuration and must be" & vbCrLf & "returned to Factory Default before assigning to a Powerchain system."
                        End If
                    End If
                Next
            End If


            .lblMultiPhaseError.Visible = Not MultiPhaseConfigOk
            .btnMultiPhaseSave.Enabled = MultiPhaseConfigOk

        End With
        Return MultiPhaseConfigOk

    End Function

    ''' <summary>
    ''' Returns the largest slave count among L1 and any phase that has a manager. For example, 1 L1
    ''' slave, L2 manager with 2 slaves, and no L3 manager with 5 L3 slaves gives 2.
    ''' </summary>
    Friend Function fnGetMaximumSlaveCount() As Integer
        Dim NSlaveL1 As Integer

        With fclsMain
            NSlaveL1 = .ListBoxSlaveL1.Items.Count

            If .ListBoxMasterL2.Items.Count > 0 Then
                NSlaveL1 = System.Math.Max(NSlaveL1, .ListBoxSlaveL2.Items.Count)
            End If
            If .ListBoxMasterL3.Items.Count > 0 Then
                NSlaveL1 = System.Math.Max(NSlaveL1, .ListBoxSlaveL3.Items.Count)
            End If
            If .ListBoxMasterL4.Items.Count > 0 Then
                NSlaveL1 = System.Math.Max(NSlaveL1, .ListBoxSlaveL4.Items.Count)
            End If
        End With
        Return NSlaveL1
    End Function

    ''' <summary>
    ''' Sums the entries in all eight lists, blank placeholders included.
    ''' </summary>
    Friend Function fnGetSiteInverterCount() As Integer
        Dim lv1 As Integer
        With fclsMain
            lv1 = 0
            lv1 = lv1 + .ListBoxMasterL1.Items.Count
            lv1 = lv1 + .ListBoxMasterL2.Items.Count
            lv1 = lv1 + .ListBoxMasterL3.Items.Count
            lv1 = lv1 + .ListBoxMasterL4.Items.Count
            lv1 = lv1 + .ListBoxSlaveL1.Items.Count
            lv1 = lv1 + .ListBoxSlaveL2.Items.Count
            lv1 = lv1 + .ListBoxSlaveL3.Items.Count
            lv1 = lv1 + .ListBoxSlaveL4.Items.Count
        End With
        Return lv1
    End Function

    ''' <summary>
    ''' Puts Serial at position Index, padding the list with blank strings until it is long enough
    ''' and dropping a blank that already sits at that position. For example, an empty list with
    ''' Index 2 becomes ["", "", S2]. A later call with Index 0 removes the blank at 0 and inserts
    ''' there, giving [S0, "", S2].
    ''' </summary>
    Public Sub AddSerialtoListbox(ByVal TheListbox As System.Windows.Forms.ListBox, ByVal Serial As String, ByVal Index As Integer)
        Dim NumberListed As Integer
        NumberListed = TheListbox.Items.Count
        If NumberListed > Index Then
            If TheListbox.Items(Index).ToString = "" Then
                TheListbox.Items.RemoveAt(Index)
            End If
        End If

        While NumberListed < Index
            'Add blank item at the end of the listbox if it's not big enough to accomodate the listing
            TheListbox.Items.Add("")
            NumberListed += 1
        End While
        TheListbox.Items.Insert(Index, Serial)
    End Sub


    ''' <summary>
    ''' Writes the structure and each inverter's phase code in list box order: managers first, then
    ''' slaves with commissioning. It runs with the connection marked busy, and afterwards returns
    ''' to gateway 0 and resumes normal traffic. Blank placeholders count as success.
    ''' </summary>
    Public Function AssignAllPhasesFromSite() As Boolean


        Dim All_L1_L2_L3_BelrarexIndexes_OK As Boolean
        Dim indexSML2 As Integer
        Dim indexSML3 As Integer
        Dim indexSML4 As Integer
        Dim indexSL1 As Integer
        Dim indexSL2 As Integer
        Dim indexSL3 As Integer
        Dim indexSL4 As Integer
        With fclsMain

            If CurrentMultiPhaseSiteStructure = enMultiPhase.NotInAStructure Then Return False

            ' AssignOneInverter waits only while the status stays Connected_BusyDownloading, so
            ' the status must be set before any assignment starts.
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected_BusyDownloading)
            All_L1_L2_L3_BelrarexIndexes_OK = True

            If .ListBoxMasterL1.Items.Count = 1 Then
                ' VB's And evaluates both sides, so every inverter is attempted even after an
                ' earlier one fails. The result is True only if all of them succeeded.
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxMasterL1.Items.Item(0).ToString, CurrentMultiPhaseSiteStructure, enMultiPhase.SystemManagerL1, False)
            End If
            If .ListBoxMasterL2.Items.Count = 1 Then
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxMasterL2.Items.Item(0).ToString, CurrentMultiPhaseSiteStructure, enMultiPhase.SystemManagerL2, False)
            End If
            If .ListBoxMasterL3.Items.Count = 1 Then
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxMasterL3.Items.Item(0).ToString, CurrentMultiPhaseSiteStructure, enMultiPhase.SystemManagerL3, False)
            End If
            If .ListBoxMasterL4.Items.Count = 1 Then
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxMasterL4.Items.Item(0).ToString, CurrentMultiPhaseSiteStructure, enMultiPhase.SystemManagerL4, False)
            End If
            ' Slave phase codes are base + 4 × position, with base 5, 6, 7 and 8 for the four
            ' slave lists. For example, the second L2 slave gets 6 + 4 = 10.
            ' UpdateSerialScanResults reverses this with (code − base) / 4.
            For indexSL1 = 0 To .ListBoxSlaveL1.Items.Count - 1
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxSlaveL1.Items.Item(indexSL1).ToString, CurrentMultiPhaseSiteStructure, (5 + (indexSL1 * 4)), True)
            Next
            For indexSL2 = 0 To .ListBoxSlaveL2.Items.Count - 1
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxSlaveL2.Items.Item(indexSL2).ToString, CurrentMultiPhaseSiteStructure, (6 + (indexSL2 * 4)), True)
            Next
            For indexSL3 = 0 To .ListBoxSlaveL3.Items.Count - 1
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxSlaveL3.Items.Item(indexSL3).ToString, CurrentMultiPhaseSiteStructure, (7 + (indexSL3 * 4)), True)
            Next
            For indexSL4 = 0 To .ListBoxSlaveL4.Items.Count - 1
                All_L1_L2_L3_BelrarexIndexes_OK = All_L1_L2_L3_BelrarexIndexes_OK And _
                AssignOneInverter(.ListBoxSlaveL4.Items.Item(indexSL4).ToString, CurrentMultiPhaseSiteStructure, (8 + (indexSL4 * 4)), True)
            Next


            ' After assigning, the destination returns to 0 and the buffer is reopened before the
            ' connection status goes back to Connected.
            ChangeDestinationSPPROByID(0)
            TXBuffer.Open = True

            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)

            ' The structure is recorded and the phase buttons are updated only when every inverter
            ' succeeded. Otherwise the user is told to rescan.
            If All_L1_L2_L3_BelrarexIndexes_OK Then
                ActualSP_PROMultiPhaseStructure = CurrentMultiPhaseSiteStructure

                UpdateWhichPhasesAreInUse(CurrentMultiPhaseSiteStructure)
            Else
                MsgBoxOnNewThread.show("One or more inverters failed to assign. Rescan to review present assignments.", MessageBoxIcon.Exclamation)
            End If

            Return All_L1_L2_L3_BelrarexIndexes_OK

        End With

    End Function

    ''' <summary>
    ''' Switches to the serial, asks for the passcode, writes the structure and phase to &amp;HC0ED,
    ''' and optionally commissions the unit. A blank serial is a placeholder and returns True
    ''' without any traffic. A failed switch returns False before any splash is shown.
    ''' </summary>
    Public Function AssignOneInverter(ByVal Serial As String, ByVal MultiPhaseStructure As UInt16, ByVal MultiPhasePhase As UInt16, ByVal Commission As Boolean) As Boolean

        Dim lvTask As clsMessage
        Dim ThisTask As String
        Dim ThisAssignment As String = ""

        If Serial = "" Then
            Return True
        Else
            If ChangeDestinationSPPRObySerial(Serial) Then

                Dim splashScreen As splashShowProgress
                splashScreen = New splashShowProgress()
                splashScreen.pbProgressBar.Hide()
                splashScreen.Show(fclsMain)
                ' The passcode is asked for on every inverter, because each call opens its own
                ' splash and verification.
                If Not fclsMain.fnAskForAndVerifyPasscode(splashScreen) Then
                    If Not splashScreen.IsDisposed Then splashScreen.Close()
                    Return False
                End If
                lvTask = New clsMessage()

                Select Case MultiPhasePhase
                    Case enMultiPhase.SystemManagerL1
                        ThisAssignment = "L1 (0°)"
                    Case enMultiPhase.SystemManagerL2
                        ThisAssignment = "L2 (120°)"
                    Case enMultiPhase.SystemManagerL3
                        ThisAssignment = "L3 (240°)"
                    Case enMultiPhase.SystemManagerL4
                        ThisAssignment = "Split (180°)"
                    Case enMultiPhase.FirstSlaveL2
                        ThisAssignment = "L1 Worker 1"
                    Case enMultiPhase.SecondSlaveL2
                        ThisAssignment = "L2 Worker 1"
                    Case enMultiPhase.ThirdSlaveL2
                        ThisAssignment = "L3 Worker 1"
                    Case enMultiPhase.FourthSlaveL2
                        ThisAssignment = "Split Worker 1"
                    Case enMultiPhase.FirstSlaveL3
                        ThisAssignment = "L1 Worker 2"
                    Case enMultiPhase.SecondSlaveL3
                        ThisAssignment = "L2 Worker 2"
                    Case enMultiPhase.ThirdSlaveL3
                        ThisAssignment = "L3 Worker 2"
                    Case enMultiPhase.FourthSlaveL3
                        ThisAssignment = "Split Worker 2"
                    Case enMultiPhase.FirstSlaveL4
                        ThisAssignment = "L1 Worker 3"
                    Case enMultiPhase.SecondSlaveL4
                        ThisAssignment = "L2 Worker 3"
                    Case enMultiPhase.ThirdSlaveL4
                        ThisAssignment = "L3 Worker 3"
                    Case enMultiPhase.FourthSlaveL4
                        ThisAssignment = "Split Worker 3"
                End Select


                ThisTask = "Assigning Powerchain for serial " & Serial

                splashScreen.ReportConfigOrServiceSettingProgress(ThisTask, "Assigning Phase to " & ThisAssignment, 20)
                ' One write carries two words, the structure code and then the phase code.
                lvTask.SetWithCreatedWriteRequest(&HC0ED, New UInt16() {MultiPhaseStructure, MultiPhasePhase}, enFrom.Write_InverterMultiPhaseStructureAndPhase)
                TXBuffer.AddRequestToEnd(lvTask)
                ' The wait ends when the request has left the buffer, not when an answer arrives.
                ' A status other than Connected_BusyDownloading aborts the wait and reports
                ' failure.
                Do While True
                    If Not ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
                        Application.DoEvents()
                        splashScreen.ReportConfigOrServiceSettingFailure(ThisTask, "Assigning Phase to " & ThisAssignment & " failed")
                        splashScreen.Close()
                        Return False
                    End If
                    If Not TXBuffer.IsInBuffer(lvTask.GetRequest) Then
                        Application.DoEvents()
                        Exit Do
                    Else
                        Application.DoEvents()
                        Thread.Sleep(10)
                    End If
                Loop
                splashScreen.ReportConfigOrServiceSettingProgress(ThisTask, "Assigning Phase " & ThisAssignment & " succeeded", 20)

                If Commission Then
                    splashScreen.ReportConfigOrServiceSettingProgress(ThisTask, "Commissioning Inverter", 20)
                    ' Commissioning runs against the current destination, which is the inverter
                    ' selected above.
                    If Not fnCommissionInverter() Then
                        splashScreen.ReportConfigOrServiceSettingFailure(ThisTask, "Commissioning Inverter failed")
                        splashScreen.Close()
                        Return False
                    End If
                    splashScreen.ReportConfigOrServiceSettingProgress(ThisTask, "Commissioning Inverter succeeded", 20)
                End If
                splashScreen.Close()
                Return True
            Else
                Return False
            End If
        End If

    End Function


    ''' <summary>
    ''' Requests the serial list (count 127 in the minus-one convention) and waits up to
    ''' MultiPhaseBelrarexTimeout for MultiPhase_SerialScanResultsReady. It returns silently on a
    ''' timeout.
    ''' </summary>
    Public Sub Temp_ManualScanForMultiPhaseACCs()
        TXBuffer.AddReadRequestToEnd(&HDF50, 127, enFrom.Read_MultPhaseGetSerialList)
        Dim timeRequestMade = Now()
        Do Until MultiPhase_SerialScanResultsReady Or (Now - timeRequestMade).TotalMilliseconds >= MultiPhaseBelrarexTimeout
            Application.DoEvents()
        Loop

    End Sub

    Public Sub CheckAccForExistingMultiPhaseList()
        Dim timeRequestMade As DateTime
        ' Nothing happens below memory map version 20 or comms card software 200.
        If InverterMemoryMapVersionNumber >= 20 And InverterCommsCardSoftwareVersion >= 200 Then
            ' Three cases: no list yet, a list whose first entry is still Nothing, or a filled
            ' list. Only the first two request the list again, each with a MultiPhaseBelrarexTimeout
            ' wait.
            If MultiPhaseListOfSerials Is Nothing Then
                TXBuffer.AddReadRequestToEnd(&HDF50, 127, enFrom.Read_MultPhaseGetSerialList)
                timeRequestMade = Now()
                Do Until MultiPhaseListOfSerials IsNot Nothing Or (Now - timeRequestMade).TotalMilliseconds >= MultiPhaseBelrarexTimeout
                    Application.DoEvents()
                Loop
            Else
                If MultiPhaseListOfSerials(0) Is Nothing Then
                    TXBuffer.AddReadRequestToEnd(&HDF50, 127, enFrom.Read_MultPhaseGetSerialList)
                    timeRequestMade = Now()
                    Do Until MultiPhaseListOfSerials(0) IsNot Nothing Or (Now - timeRequestMade).TotalMilliseconds >= MultiPhaseBelrarexTimeout
                        Application.DoEvents()
                    Loop
                Else
                    ' A filled list whose first serial is "0" asks the card to rebuild its list by
                    ' writing 1 to &HDFDF. Any other first serial clears
                    ' MustRebuildMultiPhaseSerialList.
                    If MultiPhaseListOfSerials(0) = "0" Then

                        fclsMain.acismMultiPhaseACISM.Clear()

                        WaitingForRebuildMultiPhaseSerialListMessagetoBeReturnedFromACC = True 'We will now wait for this to be confirmed or wait for the timer to issue a rebuild
                        TXBuffer.AddWriteRequestToEnd(&HDFDF, 1, enFrom.Write_MultPhaseBuildSerialList)

                        ' This wait has no timeout. It ends only when the rebuild flag is cleared
                        ' elsewhere or the link drops.
                        Do While WaitingForRebuildMultiPhaseSerialListMessagetoBeReturnedFromACC And Not ConnectionStatus = enConnectionStatus.Disconnected
                            WaitAWhile(50, False)
                        Loop
                        ' Manual scanning stays disabled, and the request time is stamped for the
                        ' rebuild that follows.
                        fclsMain.btnMultiPhaseScan.Enabled = False
                        AllowManualScanForSerials = False
                        DateTimeThatWeAskedForMultiPhaseSerials = Now()
                        MustRebuildMultiPhaseSerialList = True
                    Else
                        MustRebuildMultiPhaseSerialList = False
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends nothing itself. It only disables manual scanning and stamps the request time, and only
    ''' for memory map version 20+ with comms card software 200+.
    ''' </summary>
    Public Sub RequestAccScanForMultiPhaseSerials()
        If InverterMemoryMapVersionNumber >= 20 And InverterCommsCardSoftwareVersion >= 200 Then
            fclsMain.btnMultiPhaseScan.Enabled = False
            AllowManualScanForSerials = False
            DateTimeThatWeAskedForMultiPhaseSerials = Now()
        End If

    End Sub


    ''' <summary>
    ''' Maps the structure code to the phases in use. 0 and 1 use L1 only, 2 adds L2, 3 adds L2 and
    ''' L3, 4 adds all three, and 5 adds only L4. Any other code leaves the flags as they were, but
    ''' the buttons and menu items are still refreshed from them.
    ''' </summary>
    Friend Sub UpdateWhichPhasesAreInUse(ByVal StructureValue As UInt16)

        With fclsMain
            Select Case StructureValue
                Case 0, 1
                    MultiPhase_L2InUse = False
                    MultiPhase_L3InUse = False
                    MultiPhase_L4InUse = False
                Case 2
                    MultiPhase_L2InUse = True
                    MultiPhase_L3InUse = False
                    MultiPhase_L4InUse = False

                Case 3
                    MultiPhase_L2InUse = True
                    MultiPhase_L3InUse = True
                    MultiPhase_L4InUse = False
                Case 4
                    MultiPhase_L2InUse = True
                    MultiPhase_L3InUse = True
                    MultiPhase_L4InUse = True
                Case 5
                    MultiPhase_L2InUse = False
                    MultiPhase_L3InUse = False
                    MultiPhase_L4InUse = True
            End Select

            .btnSelectL1.Enabled = True
            .btnSelectL2.Enabled = MultiPhase_L2InUse
            .btnSelectL3.Enabled = MultiPhase_L3InUse
            .btnSelectL4.Enabled = MultiPhase_L4InUse

            .L1ToolStripMenuItem.Visible = True
            .L2ToolStripMenuItem.Visible = MultiPhase_L2InUse
            .L3ToolStripMenuItem.Visible = MultiPhase_L3InUse
            .L4ToolStripMenuItem.Visible = MultiPhase_L4InUse
            ' An unused button keeps a single space as its text so the selector keeps its layout.
            If MultiPhase_L2InUse Then .btnSelectL2.Text = "L2" Else .btnSelectL2.Text = " "
            If MultiPhase_L3InUse Then .btnSelectL3.Text = "L3" Else .btnSelectL3.Text = " "
            If MultiPhase_L4InUse Then .btnSelectL4.Text = "Split" Else .btnSelectL4.Text = " "

            .ShowOrHideMultiPhaseSelector()
        End With
    End Sub

End Module
