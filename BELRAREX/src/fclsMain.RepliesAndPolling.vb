''' <summary>
''' Where each reply goes, by the tag its request carries, and the periodic reads (the main timer
''' tick) that keep the visible tab and the link alive.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>
    ''' Enabled as soon as the form is built, so it ticks every 50 ms for the whole run. Its handler
    ''' draws only while Quick View is the selected tab, so on any other tab each tick does nothing.
    ''' </summary>
    Private WithEvents tmrFrontPanelLeds As New Timer With {.Interval = 50, .Enabled = True}
    ''' <summary>
    ''' When MainTimerTick last queued something on the link. It is also reset when the periodic
    ''' reads go, because those reads keep the link in use too. It starts at DateTime.MinValue, so
    ''' the first check always finds it due.
    ''' </summary>
    Private LastKeepAlive As DateTime
    ''' <summary>
    ''' Starts at DateTime.MinValue, so the first refresh after start-up always includes the slow
    ''' reads.
    ''' </summary>
    Private LastSlowReads As DateTime
    ''' <summary>
    ''' A keep-alive is queued only when this long passes with no periodic reads. The refresh rate
    ''' is at least 500 ms and 1000 ms by default, so keep-alives appear only when the refresh rate
    ''' is above 3000 ms. For example, at 10000 ms they go at about 3, 6 and 9 s, and the reads go
    ''' at 10 s.
    ''' </summary>
    Private Const KeepAliveIntervalInMs As Integer = 3000
    ''' <summary>
    ''' This is tested only inside subQueueReadsForVisibleTab, so the real spacing rounds up to a
    ''' whole number of refreshes. At 1000 ms the slow reads come every 10 s; at 4000 ms they come
    ''' every 12 s.
    ''' </summary>
    Private Const SlowReadsIntervalInMs As Integer = 10000

#Region "Dispatcher"
    ''' <summary>
    ''' Stores a reply where the waiting code or the display routine expects it. W holds the read
    ''' words, or for a write the echoed words.
    ''' </summary>
    Private Sub subDispatchReply(ByVal Request As clsMessage, ByVal W() As UInt16)
        ' The tag is the enFrom value that QueueRead gave the request, and the reply comes back
        ' with that request. A tag with no case falls through, and its reply is dropped. Each case
        ' indexes W directly, so W must hold at least as many words as that case reads.
        Select Case Request.GetFrom
            ' ---- connect, versions and link
            Case enFrom.Read_InterfaceVersionNumbers
                ' Words 0 to 5 are the six local interface version numbers, in this order.
                InverterConfigurationSettingsVersionNumber = W(0)
                InverterServiceSettingsVersionNumber = W(1)
                InverterMemoryMapVersionNumber = W(2)
                InverterEventLoggedDataFormatVersionNumber = W(3)
                InverterDetailedLoggedDataFormatVersionNumber = W(4)
                InverterDailySummaryLoggedDataFormatVersionNumber = W(5)
                ' The local read also fills the three remote numbers from words 0 to 2, so they
                ' have a value even if no remote read follows. A later
                ' Read_RemoteInterfaceVersionNumbers reply overwrites them.
                InverterRemoteConfigurationSettingsVersionNumber = W(0)
                InverterRemoteServiceSettingsVersionNumber = W(1)
                InverterRemoteMemoryMapVersionNumber = W(2)
            Case enFrom.Read_RemoteInterfaceVersionNumbers
                InverterRemoteConfigurationSettingsVersionNumber = W(0)
                InverterRemoteServiceSettingsVersionNumber = W(1)
                InverterRemoteMemoryMapVersionNumber = W(2)
            Case enFrom.Read_InverterEmbededSoftwareVersionInfo, enFrom.Read_InverterEmbededSoftwareVersionOnlyInfo
                InverterEmbededSoftwareVersion = fnConvertSoftwareVersionNumberValueToString(W(0), 2)
                ' Words 1 and 2 are passed as a BCD date and word 3 as a BCD time, joined by one
                ' space. A reply shorter than four words leaves the stored build date and time as
                ' they were.
                If W.Length >= 4 Then InverterEmbededSoftwareBuildDateAndTime = fnConvertDateThatWasStoredInBCDToString(W(1), W(2), True) & " " & fnConvertTimeThatWasStoredInBCDToString(W(3))
                HaveReadTheSoftwareVersion = True
            Case enFrom.Read_InverterSerialNoAndModel
                ActualSP_PROModelInteger = W(0)
                ActualSP_PROModelShortString = fnConvertInverterModelValueToModelNumberString(W(0))
                ActualSP_PROModelLongString = fnConvertInverterModelValueToModelNumberString(W(0), True)
                ' The serial comes from words 1 and 2, passed in the same order as the word pairs
                ' in subStoreMultiPhaseSerialList. UnitSerialNumber gets the same string.
                ActualSP_PROSerialNumberString = fnConvert32BitSerialNumberValueToString(W(1), W(2))
                UnitSerialNumber = ActualSP_PROSerialNumberString
                ' The hardware revision is a fourth word that may be absent. When present, it also
                ' chooses the front panel type through SelectFrontPanelType.
                If W.Length >= 4 Then
                    ActualSP_PROHardwareRevision = W(3)
                    InverterHardwareRevision = W(3)
                    SelectFrontPanelType(W(3))
                End If
            ' This reply must hold at least 17 words. Word 0 is the model; then come four groups
            ' of serial pair, revision and mod status: the unit (1 to 4), the control board (5 to
            ' 8), PM1 (9 to 12) and PM2 (13 to 16).
            Case enFrom.Read_InverterHardwareVersionInfo
                UnitSerialNumber = fnConvert32BitSerialNumberValueToString(W(1), W(2))
                UnitRevNumber = W(3).ToString
                UnitModStatus = fnConvertModStatusNumberToString(W(4))
                ControlPCASerialNumber = fnConvert32BitSerialNumberValueToString(W(5), W(6))
                ControlPCARevNumber = W(7).ToString
                ControlPCAModStatus = fnConvertModStatusNumberToString(W(8))
                PM1SerialNumber = fnConvert32BitSerialNumberValueToString(W(9), W(10))
                PM1RevNumber = W(11).ToString
                PM1ModStatus = fnConvertModStatusNumberToString(W(12))
                PM2SerialNumber = fnConvert32BitSerialNumberValueToString(W(13), W(14))
                PM2RevNumber = W(15).ToString
                PM2ModStatus = fnConvertModStatusNumberToString(W(16))
                InverterHardwareRevision = W(3)
                HaveReadTheHardwareVersion = True
                UnitModelNumber = fnConvertInverterModelValueToModelNumberString(W(0), True)
            ' Layout: serial in words 0 and 1, revision in 2, mod status in 3, software version in
            ' 4. Revision and software version are kept both as display strings and as raw
            ' numbers.
            Case enFrom.Read_CommsCardHardwareVersionInfo
                UnitCommsCardRevNumber = W(2).ToString
                UnitCommsCardModStatus = fnConvertModStatusNumberToString(W(3))
                UnitCommsCardEmbededSoftwareVersion = fnConvertSoftwareVersionNumberValueToString(W(4), 2)
                InverterCommsCardRevision = W(2)
                InverterCommsCardSoftwareVersion = W(4)
                UnitCommsCardSerialNumber = fnConvert32BitSerialNumberValueToString(W(0), W(1))
            Case enFrom.Read_InverterSringInverterConfigStatus
                InverterStringInverterSupportNumber = W(0)
                InverterCommsCardAttached = W(1)
            Case enFrom.Read_CommonScaleFactors
                ' The six scale factors start at word 0 here. The config-data read below carries
                ' the same six from word 6.
                subStoreScaleFactors(W, 0)
            Case enFrom.Read_CommonScaleFactorsWithConfigData
                ' Word 4 sets ExpansionCardEnabled for any non-zero value. Word 5 is cast straight
                ' to enUnitApp without a range check.
                NumberOfKacosConnected = W(2)
                ExpansionCardEnabled = (W(4) <> 0)
                UnitApplicationType = CType(W(5), enUnitApp)
                subStoreScaleFactors(W, 6)
            Case enFrom.Read_AllPortsLoggedIn
                ' All three fields receive the same word 0.
                SP_PROComportWeAreTalkingTo = W(0)
                SP_PROComportWeAreEmulating = W(0)
                AllPortsLoggedIn = W(0)
            Case enFrom.Read_InverterRxBufferSlotsAndAlarmBeeperStatus
                ' The keep-alive read asks for three words, and only word 2, the beeper state, is
                ' kept. Words 0 and 1 are ignored here.
                InverterAlarmBeeperState = W(2)
            Case enFrom.Read_ShuntNamesAndStandaloneRegion
                Shunt1Name = mConfig.ReturnShuntDisplayString(W(0))
                Shunt2Name = mConfig.ReturnShuntDisplayString(W(1))
                UnitRegionType = W(2)
            Case enFrom.Read_PowerQualityModesEnabled
                ' Two separate bits of word 0 are tested, each setting its own flag. For example,
                ' W(0) = &H30 sets both flags, and &H20 sets only the DRM one.
                PowerQualityModesEnabledInConfig_DRM = (W(0) And &H20) <> 0
                PowerQualityModesEnabledInConfig_GenManagement = (W(0) And &H10) <> 0
            Case enFrom.Read_DisplayedDataTab_ApplicationType
                UnitApplicationType = CType(W(0), enUnitApp)

            ' ---- token and the wait helpers
            Case enFrom.Read_BELRAREXWritingToken
                ' The fields in this group are the ones the waiting code checks after it queues a
                ' read; the dispatcher only stores into them.
                BELRAREXWritingTokenValue = W(0)
            Case enFrom.Read_WaitForReturnValue
                Read_WaitForReturn_Value = W(0)
            Case enFrom.Read_WaitForReturnArray
                ' This stores the reply array itself, so the waiting code gets these exact words.
                Read_WaitForReturn_Array = W
            Case enFrom.Read_QuickView_GeneratorBtnAcknowledgment, enFrom.Read_QuickView_OutputModeBtnAcknowledgment, enFrom.Read_QuickView_AlarmSilenceBtnAcknowledgment
                ' All three acknowledgments write one field, so the latest reply of the three is
                ' what a waiter sees.
                ButtonPressAcknowledgment = W(0)

            ' ---- data view, now and quick view
            Case enFrom.Read_DisplayedDataTab_NowTab
                subDisplayData_NowSubTab(W, False)
            Case enFrom.Read_DisplayedDataTab_NowTabNetworkPower
                subDisplayData_NowNetworkPowerSubTab(W, False)
            Case enFrom.Read_DisplayedDataTab_Now_Today_Tech_KACOModels
                subDisplayData_Now_Today_Tech_KacoModelsCapacityAndOEM(W, False)
            Case enFrom.Read_DisplayedDataTab_NowTab_ServiceRequired
                ' Unlike the other display calls, this one is handed its target text box and gets
                ' no flag argument.
                subDisplayServiceRequiredValues(tbServiceRequiredReason, W)
            Case enFrom.Read_DisplayedDataTab_NowMpptTarget
                subDisplayData_Now_Mppt_Target(W, False)
            Case enFrom.Read_DisplayedDataTab_Now_Tech_MPPT
                subDisplayData_Now_Tech_MPPT(W, False)
            Case enFrom.Read_DisplayedDataTab_TodayTab
                subDisplayData_TodaySubTab(W, False)
            Case enFrom.Read_DisplayedDataTab_DCHistoryTab
                subDisplayData_DCHistorySubTab(W, False)
            Case enFrom.Read_DisplayedDataTab_ACHistoryTab
                subDisplayData_ACHistorySubTab(W, False)
            Case enFrom.Read_DisplayedDataTab_ACHistoryTab2
                subDisplayData_ACHistorySubTab2(W, False)
            Case enFrom.Read_DisplayedDataTab_YearToDateRollOverDate
                subDisplayData_ACAndDCHistorySubTabs_YearToDateRolloverDate(W)
            Case enFrom.Read_DisplayedDataTab_TechDataTab
                subDisplayData_TechnicalDataSubTab(W, False)
            Case enFrom.Read_DisplayedDataTab_TechDataTab2_Kaco
                subDisplayData_TechnicalDataSubTab2_Kaco(W, False)
            Case enFrom.Read_DisplayedDataTab_TechDataTab3_Charger
                subDisplayData_TechnicalDataSubTab3_Charger(W, False)
            Case enFrom.Read_DisplayedDataTab_TechDataTab4_DRM
                subDisplayData_TechnicalDataSubTab4_DRM(W, False)
            Case enFrom.Read_DisplayedDataTab_BMS
                subDisplayData_Bms(W, False)
            Case enFrom.Read_DisplayedDataTab_BMS_Module
                subDisplayData_BmsModules(W, False)
            Case enFrom.Read_DisplayedDataTab_WiringDiagramTab
                subDisplayData_PortDesignationSubTab(W)
            Case enFrom.Read_DisplayedDataTab_WiringDiagramTab2
                subDisplayData_PortDesignationSubTab2(W)
            Case enFrom.Read_DisplayedDataTab_WiringDiagramTab3
                subDisplayData_PortDesignationSubTab3(W)
            Case enFrom.Read_DisplayedDataTab_MultiPhase1
                subDisplayDataMultiPhase1(W, False)
            Case enFrom.Read_DisplayedDataTab_MultiPhase2
                subDisplayDataMultiPhase2(W, False)
            Case enFrom.Read_DisplayedDataTab_RAndDOnlyTab
                subDisplayData_RAndDOnlyDataSubTab(W, False)
            Case enFrom.Read_QuickView_mainData
                ' Quick View replies go to the mQuickView module, not to a display routine of this
                ' form.
                mQuickView.SubUpdateDataForDisplayInQuickViewTab(W)

            ' ---- service tab
            Case enFrom.Read_ServiceTab_AllSettings
                subDisplayServiceSettings(W, False)
            Case enFrom.Read_ServiceTab_Readings1
                subDisplayServiceReadings1(W, False)
            Case enFrom.Read_ServiceTab_DownloadAllSettings
                ' Copies as many words as both the reply and the backup row allow, into the row of
                ' the phase being read. For example, a 10-word reply into an 8-wide row copies
                ' words 0 to 7 and drops the rest. A shorter reply leaves the row's later columns
                ' as they were.
                For Index As Integer = 0 To Math.Min(W.Length, FirmwareBackupServiceSettings.GetLength(1)) - 1
                    FirmwareBackupServiceSettings(mMultiPhase.CurrentMultiPhaseConfigPhase, Index) = W(Index)
                Next
            Case enFrom.Read_ServiceTab_ValueUsedForZeroingShunt
                ValueUsedForZeroingShunt = W(0)
            Case enFrom.Read_ServiceTab_DateTime_For_Checking_The_Clock
                ' Parsed only into InverterTime, for code that compares the unit's clock with this
                ' PC's clock.
                InverterTime = fnClockWordsToDate(W)
            Case enFrom.Read_ServiceTab_DateTime_ForDisplay
                InverterTime = fnClockWordsToDate(W)
                ' The same parse as above, also shown on the Service tab. The request queued at
                ' 622 reads 7 words for it.
                tbInverterDate.Text = InverterTime.ToString("dd/MM/yyyy")
                tbInverterTime.Text = InverterTime.ToString("HH:mm:ss")
            Case enFrom.Read_InverterCommissionedState
                ' Maps the state word: 0 means not commissioned; 1 and &HFFFF both mean
                ' commissioned; 2 means degraded; any other value, such as 3, means undefined.
                Select Case W(0)
                    Case 0 : ActualSP_PROIsCommissioned = enCommissionedState.StateFalse
                    Case 1, &HFFFF : ActualSP_PROIsCommissioned = enCommissionedState.StateTrue
                    Case 2 : ActualSP_PROIsCommissioned = enCommissionedState.StateDegraded
                    Case Else : ActualSP_PROIsCommissioned = enCommissionedState.StateUndefined
                End Select
            Case enFrom.Read_ConfigSentinel
                ConfigSentinelValue = W(0)
            Case enFrom.Write_ServiceTab_WriteServiceSetting
                ' A write reply echoes the words it stored. If the echo differs from the request's
                ' data words, the flag is raised. This code only ever sets the flag, never clears
                ' it.
                If Not fnEchoMatchesRequest(Request, W) Then OneOrMoreServiceSettingWasOutOfRange = True

            ' ---- configuration
            Case enFrom.Read_ConfigTab_CommonConfigSettingsPart1
                ' The last-column numbers give rows of 224, 32, 128, 128, 256 and 256 words. A
                ' buffer that already exists keeps the size it was first made with.
                subStoreConfigBlock(TempBufferCommonConfigSettings, 223, W)
            Case enFrom.Read_ConfigTab_CommonConfigSettingsPart2
                subStoreConfigBlock(TempBufferCommonConfigSettingsPart2, 31, W)
            Case enFrom.Read_ConfigTab_AppTypeConfigSettings
                subStoreConfigBlock(TempBufferApplicationConfigSettings, 127, W)
            Case enFrom.Read_ConfigTab_BattTypeConfigSettings
                subStoreConfigBlock(TempBufferBatteryConfigSettings, 127, W)
            Case enFrom.Read_ConfigTab_SystemSchedulerConfigSettings
                subStoreConfigBlock(TempBufferSystemSchedulerSettings, 255, W)
            Case enFrom.Read_ConfigTab_SystemSchedulerConfigNames
                subStoreConfigBlock(TempBufferSystemSchedulerNames, 255, W)
            Case enFrom.Write_ConfigTab_CommonConfigSettings_PartA, enFrom.Write_ConfigTab_CommonConfigSettings_PartB, enFrom.Write_ConfigTab_CommonConfigSettings_PartC,
                 enFrom.Write_ConfigTab_AppTypeConfigSettings, enFrom.Write_ConfigTab_BattTypeConfigSettings, enFrom.Write_ConfigTab_SystemSchedulerConfigSettings
                ' All six config writes share one out-of-range flag, so it cannot tell which block
                ' failed.
                If Not fnEchoMatchesRequest(Request, W) Then OneOrMoreConfigSettingWasOutOfRange = True

            ' ---- multi-phase
            Case enFrom.Read_MultiPhaseOneResult
                ' Any reply to this read also marks the multi-phase link alive, whatever value it
                ' carries.
                mMultiPhase.CurrentMultiPhaseOneResult = W(0)
                mMultiPhase.CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue
            Case enFrom.Read_MultiPhaseOneResultArray
                mMultiPhase.CurrentMultiPhaseOneResultArray = W
                mMultiPhase.CurrentMultiPhaseSplinkisAlive = TriBool.StateTrue
            Case enFrom.Write_MultiPhaseBelrarexGatewayNumber, enFrom.Write_MultiPhaseResetInverter
                ' Only the arrival of the reply counts for these two writes; its words are not
                ' checked.
                mMultiPhase.CurrentMultiPhaseGatewayAnswered = True
            Case enFrom.Write_MultPhaseBuildSerialList
                ' Clears the wait for a serial-list rebuild that the comms card has now
                ' acknowledged.
                WaitingForRebuildMultiPhaseSerialListMessagetoBeReturnedFromACC = False
            Case enFrom.Read_MultPhaseGetSerialList
                subStoreMultiPhaseSerialList(W)
            Case enFrom.Read_InverterMultiPhaseStructure
                ActualSP_PROMultiPhaseStructure = W(0)
                ' The structure word is stored raw and also passed on, so mMultiPhase can work out
                ' which phases are in use.
                mMultiPhase.UpdateWhichPhasesAreInUse(W(0))

            ' ---- logged data download
            Case enFrom.Read_OperationalEvents_InfoRegardingLogging
                ' Info layout, the same for all four logs: word 0 sectors used, word 1 entry size,
                ' words 2 and 3 the 32-bit current log address (low word first), word 4 entry
                ' count. The reply needs at least 5 words.
                OperationalEvents_SizeOfEachLogEntry = W(1) : OperationalEvents_AddressOfCurrentLog = fnLongWord(W, 2) : OperationalEvents_NumberOfEntries = W(4)
                OperationalEvents_NumberOfSectorsUsed = W(0)
            Case enFrom.Read_AlertEvents_InfoRegardingLogging
                AlertEvents_SizeOfEachLogEntry = W(1) : AlertEvents_AddressOfCurrentLog = fnLongWord(W, 2) : AlertEvents_NumberOfEntries = W(4)
                AlertEvents_NumberOfSectorsUsed = W(0)
            Case enFrom.Read_DetailedLoggedData_InfoRegardingLogging
                DetailedLoggedData_SizeOfEachLogEntry = W(1) : DetailedLoggedData_AddressOfCurrentLog = fnLongWord(W, 2) : DetailedLoggedData_NumberOfEntries = W(4)
                DetailedLoggedData_NumberOfSectorsUsed = W(0)
            Case enFrom.Read_DailySummaryLoggedData_InfoRegardingLogging
                DailySummaryLoggedData_SizeOfEachLogEntry = W(1) : DailySummaryLoggedData_AddressOfCurrentLog = fnLongWord(W, 2) : DailySummaryLoggedData_NumberOfEntries = W(4)
                DailySummaryLoggedData_NumberOfSectorsUsed = W(0)
            Case enFrom.Read_OperationalEvents_SectorAddresses
                ' Each log's sector reply becomes its own table of 32-bit addresses, built by
                ' fnSectorTable.
                OperationalEvents_SectorStartAndFinishAddresses = fnSectorTable(W)
            Case enFrom.Read_AlertEvents_SectorAddresses
                AlertEvents_SectorStartAndFinishAddresses = fnSectorTable(W)
            Case enFrom.Read_DetailedLoggedData_SectorAddresses
                DetailedLoggedData_SectorStartAndFinishAddresses = fnSectorTable(W)
            Case enFrom.Read_DailySummaryLoggedData_SectorAddresses
                DailySummaryLoggedData_SectorStartAndFinishAddresses = fnSectorTable(W)
            Case enFrom.Read_OperationalEvents_SearchStatusAndFoundAddresses
                ' Search layout, the same for all four logs: word 0 status, words 1 and 2 start of
                ' the found range, words 3 and 4 its end, word 5 the number of entries found.
                OperationalEvents_StartAddressOfFoundRange = fnLongWord(W, 1) : OperationalEvents_EndAddressOfFoundRange = fnLongWord(W, 3) : OperationalEvents_NumberOfFoundEntries = W(5)
                OperationalEvents_SearchStatus = W(0)
            Case enFrom.Read_AlertEvents_SearchStatusAndFoundAddresses
                AlertEvents_StartAddressOfFoundRange = fnLongWord(W, 1) : AlertEvents_EndAddressOfFoundRange = fnLongWord(W, 3) : AlertEvents_NumberOfFoundEntries = W(5)
                AlertEvents_SearchStatus = W(0)
            Case enFrom.Read_DetailedLoggedData_SearchStatusAndFoundAddresses
                DetailedLoggedData_StartAddressOfFoundRange = fnLongWord(W, 1) : DetailedLoggedData_EndAddressOfFoundRange = fnLongWord(W, 3) : DetailedLoggedData_NumberOfFoundEntries = W(5)
                DetailedLoggedData_SearchStatus = W(0)
            Case enFrom.Read_DailySummaryLoggedData_SearchStatusAndFoundAddresses
                DailySummaryLoggedData_StartAddressOfFoundRange = fnLongWord(W, 1) : DailySummaryLoggedData_EndAddressOfFoundRange = fnLongWord(W, 3) : DailySummaryLoggedData_NumberOfFoundEntries = W(5)
                DailySummaryLoggedData_SearchStatus = W(0)
            Case enFrom.Read_OperationalEvents_MainData
                ' The entry size comes from the matching info read, so that read must be answered
                ' first. Each page of records is appended to the array, which must already exist
                ' (at least empty), because Concat on Nothing throws.
                Dim Records() As Object = fnUnpackLogEntries(W, OperationalEvents_SizeOfEachLogEntry, enLoggedDataType.OperationalEvents)
                OperationalEvent_ArrayOfLogedDataRecords = OperationalEvent_ArrayOfLogedDataRecords.Concat(Records.Cast(Of clsEventRecord)).ToArray
            Case enFrom.Read_AlertEvents_MainData
                Dim Records() As Object = fnUnpackLogEntries(W, AlertEvents_SizeOfEachLogEntry, enLoggedDataType.AlertEvents)
                AlertEvent_ArrayOfLogedDataRecords = AlertEvent_ArrayOfLogedDataRecords.Concat(Records.Cast(Of clsEventRecord)).ToArray
            Case enFrom.Read_DetailedLoggedData_MainData
                Dim Records() As Object = fnUnpackLogEntries(W, DetailedLoggedData_SizeOfEachLogEntry, enLoggedDataType.DetailedData)
                ShortTerm_ArrayOfLoggedDataRecords = ShortTerm_ArrayOfLoggedDataRecords.Concat(Records.Cast(Of clsShortTermRecord)).ToArray
            Case enFrom.Read_DailySummaryLoggedData_MainData
                Dim Records() As Object = fnUnpackLogEntries(W, DailySummaryLoggedData_SizeOfEachLogEntry, enLoggedDataType.DailySummaryData)
                LongTerm_ArrayOfLoggedDataRecords = LongTerm_ArrayOfLoggedDataRecords.Concat(Records.Cast(Of clsLongTermRecord)).ToArray

            ' ---- firmware update
            Case enFrom.Read_FirmwareUpdate_Crc32UpdateStatus
                ' Missing or shorter than 5 elements, the buffer is remade with 11 elements, which
                ' loses its old content. Then up to 5 words are copied. For example, a 3-word
                ' reply fills elements 0 to 2, and elements 3 and 4 keep their earlier or zeroed
                ' values.
                If FirmwareCRC32Status Is Nothing OrElse FirmwareCRC32Status.Length < 5 Then ReDim FirmwareCRC32Status(10)
                Array.Copy(W, FirmwareCRC32Status, Math.Min(5, W.Length))
            Case enFrom.Read_FirmwareUpdate_BlankFlashStatus
                FirmwareFlashBlankStatus = W(0)
            Case enFrom.Read_FirmwareUpdate_CompareFirmwareDataPacket
                ' The whole reply array is kept as the comparison packet.
                FirmwareGlobals.FirmwareComparisonPacket = W
            Case enFrom.Read_FirmwareUpdate_PresentSoC
                FirmwareGlobals.SocValueBeforeReset = W(0)
                ' The state of charge is kept both raw and as a text percentage, from before the
                ' unit resets.
                FirmwareGlobals.SocValueBeforeResetAsString = fnConvertUnSignedSOCPercentageValueToString(W(0), True, 1)
            Case enFrom.Read_FirmwareUpdate_StoredSoftware
                FirmwareGlobals.CurrentStoredVersionNumber = W(0)
            Case enFrom.Read_FirmwareUpdate_StoredAccSoftware
                FirmwareGlobals.CurrentCommsCardStoredVersionNumber = W(0)

            Case enFrom.Write_EnableRandDReadDebug
                ' Only the arrival of the write's reply turns the R&D debug read on.
                RAndDDebugReadIsActive = True
        End Select
    End Sub

    ''' <summary>
    ''' Six consecutive words from First, in a fixed order. For example, First = 6 reads words 6 to
    ''' 11, so W must hold at least First + 6 words.
    ''' </summary>
    Private Sub subStoreScaleFactors(ByVal W() As UInt16, ByVal First As Integer)
        DispDataCommonScaleForAcVolts = W(First)
        DispDataCommonScaleForAcCurrent = W(First + 1)
        DispDataCommonScaleForDcVolts = W(First + 2)
        DispDataCommonScaleForDcCurrent = W(First + 3)
        DispDataCommonScaleForTemperature = W(First + 4)
        DispDataCommonScaleForInternalVoltages = W(First + 5)
    End Sub

    ''' <summary>
    ''' A config block read lands in the row of the unit being read; the buffers are made when the
    ''' first block arrives.
    ''' </summary>
    Private Sub subStoreConfigBlock(ByRef Buffer(,) As UInt16, ByVal LastColumn As Integer, ByVal W() As UInt16)
        ' Four rows, phase indexes 0 to 3. ByRef hands the new array back to the caller's field.
        ' It is made only once, so later blocks keep the first size.
        If Buffer Is Nothing Then ReDim Buffer(3, LastColumn)
        ' Copies as many words as both the reply and the row allow. For example, a 300-word reply
        ' into a 256-wide row stores 256 words; a 10-word reply stores 10 and leaves the rest of
        ' the row alone.
        For Index As Integer = 0 To Math.Min(W.Length - 1, Buffer.GetUpperBound(1))
            ' The row is chosen by CurrentMultiPhaseConfigPhase at the moment of dispatch. It must
            ' still name the unit that was asked until its reply comes in.
            Buffer(mMultiPhase.CurrentMultiPhaseConfigPhase, Index) = W(Index)
        Next
    End Sub

    ''' <summary>
    ''' The comms card's list of the units it sees: 64 serials as low/high word pairs. A unit's ID
    ''' is its place in the list, which ends at the first zero serial.
    ''' </summary>
    Private Sub subStoreMultiPhaseSerialList(ByVal W() As UInt16)
        ' Two words make one serial, and an odd last word is ignored. For example, 128 words give
        ' 64 serials.
        Dim AllSerials(W.Length \ 2 - 1) As String
        For Index As Integer = 0 To AllSerials.Length - 1
            AllSerials(Index) = fnConvert32BitSerialNumberValueToString(W(2 * Index), W(2 * Index + 1))
        Next
        mMultiPhase.MultiPhaseListOfSerialsInAccIncludingZeros = AllSerials
        ' The used list ends just before the first entry that converts to "0". For example,
        ' serials A, B, "0", C give a used list of A and B; C stays only in the list that includes
        ' zeros.
        Dim Used As Integer = Array.IndexOf(AllSerials, "0")
        If Used < 0 Then Used = AllSerials.Length
        ' If the very first serial is "0", the list becomes the single entry "0" rather than an
        ' empty array.
        mMultiPhase.MultiPhaseListOfSerials = If(Used = 0, New String() {"0"}, AllSerials.Take(Used).ToArray)
        DateTimeThatWeCheckedForMultiPhaseSerials = Now
        ' The ready flag is set last, after both lists and the timestamp are stored, so code
        ' waiting on it sees them complete.
        mMultiPhase.MultiPhase_SerialScanResultsReady = True
    End Sub

    Private Function fnLongWord(ByVal W() As UInt16, ByVal Index As Integer) As UInt32
        ' Low word first. Each word is widened before the shift, so the high word is not lost. For
        ' example, W(i) = &H1234 and W(i + 1) = &H0002 give &H21234.
        Return CUInt(W(Index)) Or (CUInt(W(Index + 1)) << 16)
    End Function

    ''' <summary>Sector table: start and end address of each sector, from lo/hi word pairs.</summary>
    Private Function fnSectorTable(ByVal W() As UInt16) As UInt32()
        ' Each word pair becomes one UInt32, and an odd last word is ignored. For example, 8 words
        ' give 4 entries: the start and end of two sectors.
        Dim Table(W.Length \ 2 - 1) As UInt32
        For Index As Integer = 0 To Table.Length - 1
            Table(Index) = fnLongWord(W, 2 * Index)
        Next
        Return Table
    End Function

    Private Function fnUnpackLogEntries(ByVal W() As UInt16, ByVal SizeOfEachEntry As Integer, ByVal DataType As enLoggedDataType) As Object()
        ' Starts empty. If the entry size is 0 (the info read has not answered yet), this empty
        ' array is returned and no records are added.
        Dim Records() As Object = {}
        If SizeOfEachEntry > 0 Then mRawDataDownload.subUnPackMainData(W, SizeOfEachEntry, Records, DataType)
        Return Records
    End Function

    Private Function fnEchoMatchesRequest(ByVal Request As clsMessage, ByVal W() As UInt16) As Boolean
        ' The words the request sent are compared with the words echoed back. A false result is
        ' what raises the out-of-range flags in the dispatcher.
        Return fnCompareUShortArray(clsMessage.fnGetRequestOrresponseDataWords(Request.GetRequest), W, True)
    End Function
#End Region

#Region "Periodic reads"
    ''' <summary>
    ''' The main timer tick: while connected and nothing else is waiting, reads the blocks of the
    ''' tab on screen once per refresh, and keeps the link alive when it would otherwise be idle.
    ''' </summary>
    Private Sub MainTimerTick()
        ' Both tests use Or, so both are always evaluated. The tick does nothing unless the
        ' transmit buffer is open and required.
        If Not TXBuffer.Open Or Not TXBuffer.Required Then Exit Sub
        ' Any message still queued blocks new reads, so reads never pile up behind a slow link.
        ' The tick just waits for the queue to drain.
        If TXBuffer.GetLength > 0 Then Exit Sub
        ' When reads are due they also count as link activity and reset the keep-alive clock. So a
        ' keep-alive goes only when a refresh is not due.
        If (Now - LastPeriodicReads).TotalMilliseconds >= RefreshRateInMs() Then
            LastPeriodicReads = Now
            LastKeepAlive = Now
            subQueueReadsForVisibleTab()
        ElseIf (Now - LastKeepAlive).TotalMilliseconds >= KeepAliveIntervalInMs Then
            LastKeepAlive = Now
            KeepAliveConnection(True)
        End If
    End Sub

    Private Function RefreshRateInMs() As Integer
        ' The registry value defaults to 1000 ms and has a floor of 500 ms. For example, a stored
        ' 200 gives 500.
        Return Math.Max(500, GetRegistryValueDWord(RegRefreshRate, 1000, ""))
    End Function

    Private Sub QueueRead(ByVal Address As UInt32, ByVal Words As Integer, ByVal From As enFrom)
        ' The request carries the word count minus one in a byte, so Words must be 1 to 256 or
        ' CByte throws OverflowException. Callers pass a NoOfLocations constant + 1, so the byte
        ' sent equals that constant.
        TXBuffer.AddReadRequestToEnd(Address, CByte(Words - 1), From)
    End Sub

    ''' <summary>Queues the reads whose replies fill the tab the user is looking at.</summary>
    Private Sub subQueueReadsForVisibleTab()
        ' These four reads go on every tab, once per slow-read interval, before the reads for the
        ' visible tab.
        If (Now - LastSlowReads).TotalMilliseconds >= SlowReadsIntervalInMs Then
            LastSlowReads = Now
            QueueRead(AddCommonScaleForAcVolts, 6, enFrom.Read_CommonScaleFactors)
            QueueRead(AddShunt1Name, 3, enFrom.Read_ShuntNamesAndStandaloneRegion)
            QueueRead(AddEnablePowerQualityModes, 1, enFrom.Read_PowerQualityModesEnabled)
            QueueRead(AddServiceRequiredReason0, 20, enFrom.Read_DisplayedDataTab_NowTab_ServiceRequired)
        End If
        If MainTabControl.SelectedTab Is tabQuickView Then
            ' Quick View needs the scale factors with config data, as well as its own block.
            QueueRead(AddStartOfCommonScaleFactorsWithConfigData, NoOfLocationsCommonScaleFactorsWithConfigData + 1, enFrom.Read_CommonScaleFactorsWithConfigData)
            QueueRead(AddQuickView_StartOfRead, NoOfLocationsQuickViewDataRead + 1, enFrom.Read_QuickView_mainData)
        ElseIf MainTabControl.SelectedTab Is tabDataView Then
            ' Data View reads depend on its selected sub-tab. A sub-tab with no branch below
            ' queues nothing beyond the slow reads.
            Dim Page As TabPage = DataViewTabControl.SelectedTab
            If Page Is tabNow Then
                QueueRead(AddStartOfNowDisplayData, NoOfLocationsNowDisplayData + 1, enFrom.Read_DisplayedDataTab_NowTab)
                QueueRead(AddStartOfNetworkPowerDisplayData, NoOfLocationsNetworkPowerDisplayData + 1, enFrom.Read_DisplayedDataTab_NowTabNetworkPower)
                ' The model-numbers block is read on the Now, Today and AC-coupled technical
                ' sub-tabs.
                QueueRead(AddStartOfElleniaModelNumbersDisplayData, NoOfLocationsElleniaModelNumbersDisplayData + 1, enFrom.Read_DisplayedDataTab_Now_Today_Tech_KACOModels)
            ElseIf Page Is tabToday Then
                QueueRead(AddStartOfTodayDisplayData, NoOfLocationsTodayDisplayData + 1, enFrom.Read_DisplayedDataTab_TodayTab)
                QueueRead(AddStartOfElleniaModelNumbersDisplayData, NoOfLocationsElleniaModelNumbersDisplayData + 1, enFrom.Read_DisplayedDataTab_Now_Today_Tech_KACOModels)
            ElseIf Page Is tabDCHistory Or Page Is tabACHistory Then
                ' Both history sub-tabs need the year-to-date rollover date, which is queued
                ' before their data blocks.
                QueueRead(AddYearToDateRollOverDay, 2, enFrom.Read_DisplayedDataTab_YearToDateRollOverDate)
                If Page Is tabDCHistory Then
                    QueueRead(AddStartOfDCHistoryDisplayData, NoOfLocationsDCHistoryDisplayData + 1, enFrom.Read_DisplayedDataTab_DCHistoryTab)
                Else
                    QueueRead(AddStartOfACHistoryDisplayData, NoOfLocationsACHistoryDisplayData + 1, enFrom.Read_DisplayedDataTab_ACHistoryTab)
                    QueueRead(AddStartOfACHistoryDisplayData2, NoOfLocationsACHistoryDisplayData2 + 1, enFrom.Read_DisplayedDataTab_ACHistoryTab2)
                End If
            ElseIf Page Is tabTechnicalData Then
                QueueRead(AddStartOfTechnicalDataDisplayData, NoOfLocationsTechnicalDataDisplayData + 1, enFrom.Read_DisplayedDataTab_TechDataTab)
                QueueRead(AddStartOfTechnicalDataDisplayData3, NoOfLocationsTechnicalDataDisplayData3 + 1, enFrom.Read_DisplayedDataTab_TechDataTab3_Charger)
                QueueRead(AddStartOfTechnicalDataDisplay4, NoOfLocationsTechnicalDataDisplay4 + 1, enFrom.Read_DisplayedDataTab_TechDataTab4_DRM)
            ElseIf Page Is tabTechnicalAcCoupled Then
                QueueRead(AddStartOfElleniaModelNumbersDisplayData, NoOfLocationsElleniaModelNumbersDisplayData + 1, enFrom.Read_DisplayedDataTab_Now_Today_Tech_KACOModels)
                QueueRead(AddStartOfTechnicalDataDisplayData2, NoOfLocationsTechnicalDataDisplayData2 + 1, enFrom.Read_DisplayedDataTab_TechDataTab2_Kaco)
            ElseIf Page Is tabMppt Then
                QueueRead(AddStartOfNowMpptTargetDisplayData, NoOfLocationsNowMpptTargetDisplayData + 1, enFrom.Read_DisplayedDataTab_NowMpptTarget)
                QueueRead(AddStartOfDataDisplayData_MPPT, NoOfLocationsDataDisplayData_MPPT + 1, enFrom.Read_DisplayedDataTab_Now_Tech_MPPT)
            ElseIf Page Is tabBms Then
                QueueRead(AddStartOfBmsData, NoOfLocationsBmsData + 1, enFrom.Read_DisplayedDataTab_BMS)
                ' BMSModuleToRead counts from 1. For example, module 1 reads at the base address,
                ' and module 3 at the base plus twice BmsModuleAddressesToReadOriginal. A value
                ' below 1 gives a negative offset, which makes CUInt throw.
                QueueRead(AddStartOfBmsModuleData + CUInt((BMSModuleToRead - 1) * BmsModuleAddressesToReadOriginal), NoOfLocationsBmsModuleData + 1, enFrom.Read_DisplayedDataTab_BMS_Module)
            ElseIf Page Is tabMultiPhaseData Then
                QueueRead(AddStartOfMultiPhaseData1, NoOfLocationsMultiPhaseData1 + 1, enFrom.Read_DisplayedDataTab_MultiPhase1)
                QueueRead(AddStartOfMultiPhaseData2, NoOfLocationsMultiPhaseData2 + 1, enFrom.Read_DisplayedDataTab_MultiPhase2)
            ElseIf Page Is tabPortDesignation Then
                ' The three port-designation reads are queued in the order 2, 3, then the first
                ' block.
                QueueRead(AddStartOfPortDesignationRead2, NoOfLocationsPortDesignationRead2 + 1, enFrom.Read_DisplayedDataTab_WiringDiagramTab2)
                QueueRead(AddStartOfPortDesignationRead3, NoOfLocationsPortDesignationRead3 + 1, enFrom.Read_DisplayedDataTab_WiringDiagramTab3)
                QueueRead(AddStartOfPortDesignationRead, NoOfLocationsPortDesignationRead + 1, enFrom.Read_DisplayedDataTab_WiringDiagramTab)
            ElseIf Page Is tabRAndDOnlyData Then
                QueueRead(AddStartOfRAndDOnlyDisplayData, NoOfLocationsRAndDOnlyDisplayData + 1, enFrom.Read_DisplayedDataTab_RAndDOnlyTab)
            End If
        ElseIf MainTabControl.SelectedTab Is tabService Then
            QueueRead(AddStartOfServiceSettings, NoOfLocationsServiceSettings + 1, enFrom.Read_ServiceTab_AllSettings)
            QueueRead(AddStartOfServiceReadings1, NoOfLocationsServiceReadings1 + 1, enFrom.Read_ServiceTab_Readings1)
            ' Seven words for the clock, shown in the date and time boxes on the Service tab.
            QueueRead(AddReadDateAndTime, 7, enFrom.Read_ServiceTab_DateTime_ForDisplay)
        End If
    End Sub

    ''' <summary>The front panel's 2 s flash cycle, one 50 ms step a tick.</summary>
    Private Sub tmrFrontPanelLeds_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrFrontPanelLeds.Tick
        ' A 2 s cycle in 50 ms steps is 40 ticks. The LED display moves on only while Quick View
        ' is shown.
        If MainTabControl.SelectedTab Is tabQuickView Then mQuickView.subUpdateLEDDisplay()
    End Sub

    ''' <summary>
    ''' A short read that tells the unit this link is still in use and reads its free receive
    ''' slots and alarm beeper state.
    ''' </summary>
    Friend Sub KeepAliveConnection(ByVal KeepAlive As Boolean)
        ' Or evaluates both tests. Nothing is queued when the caller passes False or the link is
        ' closed.
        If Not KeepAlive Or Not LinkIsOpen Then Exit Sub
        ' Three words, of which the dispatcher keeps only word 2, the beeper state.
        QueueRead(AddRemainingMessageSlotsComms1, 3, enFrom.Read_InverterRxBufferSlotsAndAlarmBeeperStatus)
    End Sub
#End Region

End Class
