' Fills text boxes on the main form from arrays of UShort register values, one routine per group
' of readings or settings. Every routine that takes the debug flag writes each control's own Name
' instead of a value when the flag is set, so the form layout can be checked without live data.
' Version numbers held at module level (memory map, configuration settings, service settings,
' comms card software) decide which array words are read; fields a given firmware lacks are
' blanked with a single space or left untouched. The port-designation routines pass heading texts
' and port codes to shared Add helpers, and the first of them then copies the module-level
' per-port strings into their boxes and empties them. subDisplayServiceSettings can also queue a
' write request on TXBuffer.
Option Strict On
Option Explicit On

Imports System.Reflection.Assembly

Partial Module mDataDisplay

    ''' <summary>
    ''' Shows multi-phase AC status, the input and inverter frequencies and, for memory map 24 and
    ''' later, battery current plus the combined renewable shunt current and power. The array is
    ''' indexed by fixed word offsets, so it must hold at least 22 words.
    ''' </summary>
    Public Sub subDisplayDataMultiPhase2(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)

        ' Default smoothing constants; of these, only the current constant is passed on in this
        ' routine, to the battery current conversion.
        Dim FilterTimeConstant_OverVoltageAlarm As Single = 6
        Dim FilterTimeConstant_CommonVoltageAlarm As Single = 2
        Dim FilterTimeConstant_CommonCurrentAlarm As Single = 2
        Dim FilterTimeConstant_CommonPowerAlarm As Single = 2

        If InstantFilterUpdate_DV_MultiPhase2 Then
            FilterTimeConstant_OverVoltageAlarm = 0
            FilterTimeConstant_CommonVoltageAlarm = 0
            FilterTimeConstant_CommonCurrentAlarm = 0
            FilterTimeConstant_CommonPowerAlarm = 0
        End If
        InstantFilterUpdate_DV_MultiPhase2 = False

        With fclsMain

            If displaycontrolnamefordebug = False Then
                ' From memory map 24 onward this routine leaves the L1 source status box alone, so
                ' it keeps whatever was last written to it.
                If InverterMemoryMapVersionNumber < 24 Then
                    'Then, GenChargeState is part of that data but it is a register only from 24 onwards.
                    .tbMultiACSourceStatusL1.Text = fnConvertAcSourceStatusValueToString(ValueArray(3))
                End If
            Else
                .tbMultiACSourceStatusL1.Text = .tbMultiACSourceStatusL1.Name
            End If

            If displaycontrolnamefordebug = False Then
                .tbMultiAcOutStatus.Text = fnConvertInverterModeValueToString(ValueArray(0))
                ' Sync status is derived from the same mode word as the displayed text, so the box
                ' and InverterIsInSync always come from one reading.
                fclsMain.InverterIsInSync = fnConvertInverterModeValuetoSynchStatus(ValueArray(0))
            Else
                .tbMultiAcOutStatus.Text = .tbMultiAcOutStatus.Name
            End If

            If displaycontrolnamefordebug = False Then
                ' Words 16 and 21 are both signed centi-hertz frequencies shown to two decimals,
                ' with units turned on.
                .tbMultiInputAcHz.Text = fnConvertSignedACFrequencyValueInCentiHzToString(ValueArray(16), True, CType(2, Byte))
            Else
                .tbMultiInputAcHz.Text = .tbMultiInputAcHz.Name
            End If

            If displaycontrolnamefordebug = False Then
                .tbMultiInvFreq.Text = fnConvertSignedACFrequencyValueInCentiHzToString(ValueArray(21), True, CType(2, Byte))
            Else
                .tbMultiInvFreq.Text = .tbMultiInvFreq.Name
            End If

            ' Everything below depends on registers that exist only from memory map 24, so older
            ' maps leave these boxes untouched rather than blanking them.
            If InverterMemoryMapVersionNumber >= 24 Then
                Dim currentTotal As Integer = 0
                Dim dc1 As Integer = 0
                Dim dc2 As Integer = 0
                Dim dcTotal As Integer = 0
                Dim dcPowerTotal1 As Integer = 0
                Dim dcPowerTotal2 As Integer = 0
                Dim dcPowerTotal As Integer = 0
                ' A shunt counts toward the renewable totals only if its configured name is Solar,
                ' Wind or Hydro and the expansion card is enabled. Example: Shunt1Name "Solar"
                ' with ExpansionCardEnabled False gives False, and shunt 1 adds nothing.
                Dim shunt1IsPV As Boolean = (Shunt1Name = "Solar" Or Shunt1Name = "Wind" Or Shunt1Name = "Hydro") And ExpansionCardEnabled
                Dim shunt2IsPV As Boolean = (Shunt2Name = "Solar" Or Shunt2Name = "Wind" Or Shunt2Name = "Hydro") And ExpansionCardEnabled
                If displaycontrolnamefordebug = False Then
                    If shunt1IsPV Then
                        ' Words 9 and 10 hold shunt currents and 11 and 12 shunt powers, read as
                        ' signed 16-bit values and made positive. A shunt reading of -10 therefore
                        ' adds 10, whichever way the current flows.
                        dc1 = Math.Abs(fnConvertUshortToShort(ValueArray(9)))
                        dcPowerTotal1 = Math.Abs(fnConvertUshortToShort(ValueArray(11)))
                    End If
                    If shunt2IsPV Then
                        dc2 = Math.Abs(fnConvertUshortToShort(ValueArray(10)))
                        dcPowerTotal2 = Math.Abs(fnConvertUshortToShort(ValueArray(12)))
                    End If
                    ' Shunts that do not qualify stay at 0. Example: shunt 1 Solar reading 12 and
                    ' shunt 2 not renewable gives dcTotal = 12 + 0 = 12.
                    dcTotal = dc1 + dc2
                    dcPowerTotal = dcPowerTotal1 + dcPowerTotal2
                End If
                If displaycontrolnamefordebug = False Then
                    ' Battery current is a 32-bit value built from words 7 and 8 and reinterpreted
                    ' as signed. The box's current text is passed in together with the smoothing
                    ' constant, which is 2 normally and 0 right after an instant-update request.
                    currentTotal = fnConvertUintegerTointeger(fnConvert2UShortsInto1Uint(ValueArray(7), ValueArray(8)))
                    .tbMultiBatteryCurrentTotal.Text = fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(currentTotal,
                                                                                                                        DispDataCommonScaleForDcCurrent,
                                                                                                                        True,
                                                                                                                        CType(1, Byte),
                                                                                                                        FilterTimeConstant_CommonCurrentAlarm,
                                                                                                                        .tbMultiBatteryCurrentTotal.Text)
                Else
                    .tbMultiBatteryCurrentTotal.Text = .tbMultiBatteryCurrentTotal.Name
                End If

                If displaycontrolnamefordebug = False Then
                    ' With no qualifying shunt, "Disabled" is shown instead of a zero total, so a
                    ' missing renewable source cannot be mistaken for zero output.
                    If shunt1IsPV Or shunt2IsPV Then
                        .tbMultiDCSolarAmpsTotal.Text = fnConvertIntegerDCShuntCurrentValueToString(dcTotal, DispDataCommonScaleForDcCurrent, True, CType(1, Byte))
                    Else
                        .tbMultiDCSolarAmpsTotal.Text = "Disabled"
                    End If
                Else
                    .tbMultiDCSolarAmpsTotal.Text = .tbMultiDCSolarAmpsTotal.Name
                End If
                If displaycontrolnamefordebug = False Then
                    If shunt1IsPV Or shunt2IsPV Then
                        ' Power formatting needs both the DC voltage and DC current scale factors
                        ' and shows two decimals.
                        .tbMultiDCSolarPowerTotal.Text = fnConvertIntegerDCShuntPowerValueToString(dcPowerTotal,
                                                                                                    DispDataCommonScaleForDcVolts,
                                                                                                    DispDataCommonScaleForDcCurrent,
                                                                                                    True,
                                                                                                    2)
                    Else
                        .tbMultiDCSolarPowerTotal.Text = "Disabled"
                    End If
                Else
                    .tbMultiDCSolarPowerTotal.Text = .tbMultiDCSolarPowerTotal.Name
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Shows service-tab settings gated by firmware version numbers. When connected and not in
    ''' debug mode, it then checks one word and may queue a write back to the inverter.
    ''' </summary>
    Public Sub subDisplayServiceSettings(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)
        Dim ValueToSend As UShort
        Dim NewMsg As clsMessage

        With fclsMain

            'Fan Type - used in SOC Coulombic efficiency lookup table
            If displaycontrolnamefordebug = False Then

                ' Fan type is read from word 0 only for remote service settings versions below 12.
                ' On later versions neither InverterFanType nor its box is changed here.
                If InverterRemoteServiceSettingsVersionNumber < 12 Then
                    InverterFanType = ValueArray(0)
                    .tbFanType.Text = InverterFanType.ToString
                End If

                ' The AC input disconnection setting is shown only for the AS4777 single-phase
                ' site structure. Otherwise the box keeps its previous text.
                If CurrentMultiPhaseSiteStructure = MultiPhaseSiteStructure.AS4777_SinglePhase Then
                    .tbPresentACInputDisconnection.Text = ReturnEnabledSlashDisabledDisplayString(ValueArray(4))
                End If

                .tbPresentExpansionCardEnabled.Text = ReturnEnabledSlashDisabledDisplayString(ValueArray(5))
                ' This gate uses the configuration settings version, while the gates below use the
                ' service settings version. Older firmware gets a single space, which clears the
                ' box.
                If InverterConfigurationSettingsVersionNumber >= 24 Then
                    .tbSynchOverloadShutdownCountTrips.Text = ReturnSynchOverloadShutdownCountTripDisplayString(ValueArray(9))
                Else
                    .tbSynchOverloadShutdownCountTrips.Text = " "
                End If

                If InverterServiceSettingsVersionNumber >= 6 Then
                    ' Word 10 is a deci-scaled value shown to two decimals. Word 11 is shown as a
                    ' whole number with a percent sign appended here.
                    .tbEmulatedInductancePercent.Text = fnConvertUnitlessDeciNumberValueToString(ValueArray(10), CType(2, Byte))
                    .tbActiveAntiIslandingSensitivityPercent.Text = fnConvertUnitlessNumberValueToString(ValueArray(11), CType(0, Byte)) & " %"
                Else
                    .tbEmulatedInductancePercent.Text = " "
                    .tbActiveAntiIslandingSensitivityPercent.Text = " "
                End If

                ' Words 13 and 14 exist only from service settings version 7. Word 14 goes through
                ' a separate display helper for independent grid sync.
                If InverterServiceSettingsVersionNumber >= 7 Then
                    .tbAllowPowerOverride.Text = ReturnEnabledSlashDisabledDisplayString(ValueArray(13))
                    .tbIndependentGridDisconnect.Text = ReturnEnabledIndependentGridSyncDisplayString(ValueArray(14))
                Else
                    .tbAllowPowerOverride.Text = " "
                    .tbIndependentGridDisconnect.Text = " "
                End If

                ' Words 15 to 21 are the AC solar gains. Words 22 to 31 alternate voltage and gain
                ' for five breakpoints, 0 to 4, so breakpoint n uses words 22+2n and 23+2n.
                If InverterServiceSettingsVersionNumber >= 9 Then
                    .tbAcSolarIntegralGainConnectedToSource.Text = fnConvertUnitlessNumberValueToString(ValueArray(15), CType(0, Byte))
                    .tbAcSolarDifferentialGainConnectedToSource.Text = fnConvertUnitlessNumberValueToString(ValueArray(16), CType(0, Byte))
                    .tbAcSolarFeedForwardGainConnectedToSource.Text = fnConvertUnitlessNumberValueToString(ValueArray(17), CType(0, Byte))
                    .tbAcSolarProportionalGainConnectedToSource.Text = fnConvertUnitlessNumberValueToString(ValueArray(18), CType(0, Byte))
                    .tbAcSolarIntegralGain.Text = fnConvertUnitlessNumberValueToString(ValueArray(19), CType(0, Byte))
                    .tbAcSolarDifferentialGain.Text = fnConvertUnitlessNumberValueToString(ValueArray(20), CType(0, Byte))
                    .tbAcSolarFeedForwardGain.Text = fnConvertUnitlessNumberValueToString(ValueArray(21), CType(0, Byte))
                    .tbAcSolarProportionalVoltage0.Text = fnConvertUnitlessNumberValueToString(ValueArray(22), CType(0, Byte))
                    .tbAcSolarProportionalGain0.Text = fnConvertUnitlessNumberValueToString(ValueArray(23), CType(0, Byte))
                    .tbAcSolarProportionalVoltage1.Text = fnConvertUnitlessNumberValueToString(ValueArray(24), CType(0, Byte))
                    .tbAcSolarProportionalGain1.Text = fnConvertUnitlessNumberValueToString(ValueArray(25), CType(0, Byte))
                    .tbAcSolarProportionalVoltage2.Text = fnConvertUnitlessNumberValueToString(ValueArray(26), CType(0, Byte))
                    .tbAcSolarProportionalGain2.Text = fnConvertUnitlessNumberValueToString(ValueArray(27), CType(0, Byte))
                    .tbAcSolarProportionalVoltage3.Text = fnConvertUnitlessNumberValueToString(ValueArray(28), CType(0, Byte))
                    .tbAcSolarProportionalGain3.Text = fnConvertUnitlessNumberValueToString(ValueArray(29), CType(0, Byte))
                    .tbAcSolarProportionalVoltage4.Text = fnConvertUnitlessNumberValueToString(ValueArray(30), CType(0, Byte))
                    .tbAcSolarProportionalGain4.Text = fnConvertUnitlessNumberValueToString(ValueArray(31), CType(0, Byte))
                Else
                    .tbAcSolarIntegralGainConnectedToSource.Text = " "
                    .tbAcSolarDifferentialGainConnectedToSource.Text = " "
                    .tbAcSolarFeedForwardGainConnectedToSource.Text = " "
                    .tbAcSolarProportionalGainConnectedToSource.Text = " "
                    .tbAcSolarIntegralGain.Text = " "
                    .tbAcSolarDifferentialGain.Text = " "
                    .tbAcSolarFeedForwardGain.Text = " "
                    .tbAcSolarProportionalVoltage0.Text = " "
                    .tbAcSolarProportionalGain0.Text = " "
                    .tbAcSolarProportionalVoltage1.Text = " "
                    .tbAcSolarProportionalGain1.Text = " "
                    .tbAcSolarProportionalVoltage2.Text = " "
                    .tbAcSolarProportionalGain2.Text = " "
                    .tbAcSolarProportionalVoltage3.Text = " "
                    .tbAcSolarProportionalGain3.Text = " "
                    .tbAcSolarProportionalVoltage4.Text = " "
                    .tbAcSolarProportionalGain4.Text = " "
                End If

                If InverterServiceSettingsVersionNumber >= 10 Then
                    .tbAemoRideThrough.Text = ReturnEnabledSlashDisabledDisplayString(ValueArray(34))
                Else
                    .tbAemoRideThrough.Text = " "
                End If

                ' Word 35 is shown as a whole-number percentage.
                If InverterServiceSettingsVersionNumber >= 13 Then
                    .tbActivePowerDisconnect.Text = fnConvertUnitlessNumberValueToString(ValueArray(35), CType(0, Byte)) & " %"
                Else
                    .tbActivePowerDisconnect.Text = " "
                End If

                ' Words 36 to 39 are the four AC solar filter constants: rising and falling, each
                ' for synced and standalone operation.
                If InverterServiceSettingsVersionNumber >= 14 Then
                    'AC Solar filter constants
                    .tbAcSolarFilterRisingSync.Text = fnConvertUnitlessNumberValueToString(ValueArray(36), CType(0, Byte))
                    .tbAcSolarFilterFallingSync.Text = fnConvertUnitlessNumberValueToString(ValueArray(37), CType(0, Byte))
                    .tbAcSolarFilterRisingStandalone.Text = fnConvertUnitlessNumberValueToString(ValueArray(38), CType(0, Byte))
                    .tbAcSolarFilterFallingStandalone.Text = fnConvertUnitlessNumberValueToString(ValueArray(39), CType(0, Byte))
                Else
                    .tbAcSolarFilterRisingSync.Text = " "
                    .tbAcSolarFilterFallingSync.Text = " "
                    .tbAcSolarFilterRisingStandalone.Text = " "
                    .tbAcSolarFilterFallingStandalone.Text = " "
                End If

                ' Both conditions must hold: service settings version 15 or later and comms card
                ' software 522 or later. If either fails, both boxes are blanked.
                If InverterServiceSettingsVersionNumber >= 15 And InverterCommsCardSoftwareVersion >= 522 Then

                    ' Word 40 uses a converter that also handles the value meaning no export
                    ' limit. Word 41 is the ramp rate, shown to two decimals.
                    .tbCsipDefaultExportLimit.Text = fnConvertExportLimitDeciNumberOr50kNoLimitToString(ValueArray(40), CType(1, Byte))

                    .tbCsipDefaultExportLimitRampRate.Text = fnConvertExportLimitRampRateToString(ValueArray(41), CType(2, Byte))

                Else
                    .tbCsipDefaultExportLimit.Text = " "
                    .tbCsipDefaultExportLimitRampRate.Text = " "
                End If

            Else
                ' The debug branch names only the controls listed here, including tbExportLimit,
                ' which the normal branch does not write.
                .tbFanType.Text = .tbFanType.Name
                .tbPresentACInputDisconnection.Text = .tbPresentACInputDisconnection.Name
                .tbPresentExpansionCardEnabled.Text = .tbPresentExpansionCardEnabled.Name
                .tbSynchOverloadShutdownCountTrips.Text = .tbSynchOverloadShutdownCountTrips.Name
                .tbEmulatedInductancePercent.Text = .tbEmulatedInductancePercent.Name
                .tbActiveAntiIslandingSensitivityPercent.Text = .tbActiveAntiIslandingSensitivityPercent.Name
                .tbExportLimit.Text = .tbExportLimit.Name
                .tbAllowPowerOverride.Text = .tbAllowPowerOverride.Name
                .tbAemoRideThrough.Text = .tbAemoRideThrough.Name
                .tbActivePowerDisconnect.Text = .tbActivePowerDisconnect.Name
                .tbAcSolarFilterRisingSync.Text = .tbAcSolarFilterRisingSync.Name
                .tbAcSolarFilterFallingSync.Text = .tbAcSolarFilterFallingSync.Name
                .tbAcSolarFilterRisingStandalone.Text = .tbAcSolarFilterRisingStandalone.Name
                .tbAcSolarFilterFallingStandalone.Text = .tbAcSolarFilterFallingStandalone.Name
                .tbCsipDefaultExportLimitRampRate.Text = .tbCsipDefaultExportLimitRampRate.Name
                .tbCsipDefaultExportLimit.Text = .tbCsipDefaultExportLimit.Name
            End If

        End With

        ' Runs only with real data and an active connection. Word 1 is compared against &H55; the
        ' comparison is skipped in debug mode, where the array may not hold live data.
        If displaycontrolnamefordebug = False And ConnectionStatus = enConnectionStatus.Connected Then
            ValueToSend = ValueArray(1)
            ' If word 1 is not &H55 and no SOC-before-reset text is pending, &H55 is queued for
            ' register 49666 at the end of TXBuffer. Each refresh that still reads another value
            ' queues another write. Example: readback 0 queues a write; once a later readback
            ' returns &H55, nothing more is queued.
            If ValueToSend <> &H55 And FirmwareGlobals.SocValueBeforeResetAsString = "" Then
                NewMsg = New clsMessage
                NewMsg.SetWithCreatedWriteRequest(49666, New UShort() {&H55}, enFrom.Write_ServiceTab_WriteServiceSetting) 'switch off auto refresh for data in the Service Tab
                TXBuffer.AddRequestToEnd(NewMsg)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows service-tab readings, updates the shared InverterRunHours, and re-applies the
    ''' installer-only enable state each time real data arrives.
    ''' </summary>
    Public Sub subDisplayServiceReadings1(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)

        With fclsMain

            If displaycontrolnamefordebug = False Then

                ' Word 2 is an unsigned percentage shown to one decimal.
                .tbFanLifeInServiceTab.Text = fnConvertUnSignedPercentageValueToString(ValueArray(2), True, CType(1, Byte))

                ' Words 71 and 72 are the two shunt currents. Each is passed with its configured
                ' name and the expansion card flag, so the converter can format each shunt
                ' according to its setup.
                .tbIShunt1InServiceTab.Text = fnConvertSignedDCShuntCurrentValueToString(ValueArray(71), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcCurrent, True, CType(1, Byte))
                .tbIShunt2InServiceTab.Text = fnConvertSignedDCShuntCurrentValueToString(ValueArray(72), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcCurrent, True, CType(1, Byte))
                ' Word 66 is the battery state of charge, shown to one decimal.
                .tbBattSocPercent_inServiceTab.Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(66), True, CType(1, Byte))

                ' Words 0 and 1 form a 32-bit minute count converted to hours as a Single. For
                ' example, 90 minutes becomes 1.5 hours.
                InverterRunHours = fnConvert32bitTimeInMinutesValueToHoursAsSingle(ValueArray(0), ValueArray(1)) 'data was extracted from Reg 33028 in the datalogging thread. Is recorded in clsMaintenanceRecords.xls to reset counters for HD battery replacements

                '**********************************************************************************************
                'use this formal software locking method to ungrey installer only controls in the service tab
                .EnableOrDisableInstallerOnlyServiceSettings()
                '**********************************************************************************************
            Else
                ' The debug branch does not update InverterRunHours or call the installer-only
                ' enabling, so both keep their last values.
                .tbFanLifeInServiceTab.Text = .tbFanLifeInServiceTab.Name
                .tbIShunt1InServiceTab.Text = .tbIShunt1InServiceTab.Name
                .tbIShunt2InServiceTab.Text = .tbIShunt2InServiceTab.Name
                .tbBattSocPercent_inServiceTab.Text = .tbBattSocPercent_inServiceTab.Name
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds the port-designation view. Each checkbox heading label on tabIO is paired with the
    ''' port code read from its register word and handed to the output or input helper. The word
    ''' indexes are not in order and must match the register layout, so the array must reach at
    ''' least index 166 when version 28 or later is in use.
    ''' </summary>
    Public Sub subDisplayData_PortDesignationSubTab(ByVal ValueArray() As UShort)

        With fclsMain
            'outputs
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbGeneratorRunOutput), ValueArray(0))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbGeneratorStartOutput), ValueArray(1))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbInitialOutput), ValueArray(117))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbBulkOutput), ValueArray(118))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAbsorbOutput), ValueArray(2))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbFloatOutput), ValueArray(3))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbEqualiseOutput), ValueArray(103))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbTimedAssertOutput), ValueArray(4))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbBatteryVoltageOutput), ValueArray(21))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbSoCOutput), ValueArray(24))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbDigitalControlOutput), ValueArray(27))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAnalogControlOutput), ValueArray(28))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAlarmOutput), ValueArray(30))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcLoadKwhCtrlOutput), ValueArray(32))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcLoadKwCtrlOutput), ValueArray(34))
            'Inputs
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbInitialInput), ValueArray(119))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbBulkInput), ValueArray(121))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbAbsorbInput), ValueArray(123))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbFloatReturnInput), ValueArray(35))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbEqualiseInput), ValueArray(125))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorFaultInput), ValueArray(36))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorLowFuelInput), ValueArray(37))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorNoFuelInput), ValueArray(38))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorAvailableInput), ValueArray(39))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbDigitalControlInput), ValueArray(41))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbAcInputPowerLevelInput), ValueArray(42))
            ' The analog control input goes through its own analog helper rather than the digital
            ' input helper.
            AddSoftwareAnalogInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbAnalogControlInput), ValueArray(46))
            ' These two go through the output helper even though they sit with the inputs.
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbHighBatteryAlert), ValueArray(66))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbRemoteAcInputContactor), ValueArray(67))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbLowBattShdwnOverrride), ValueArray(72))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorRemoteStart), ValueArray(98))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbChargerLockoutInput), ValueArray(160))

            ' Each later configuration version adds one output mapping: 27 adds word 165 and 28
            ' adds word 166. Older versions skip them entirely.
            If InverterConfigurationSettingsVersionNumber >= 27 Then
                AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcSourceInToleranceOutput), ValueArray(165))
            End If

            If InverterConfigurationSettingsVersionNumber >= 28 Then
                AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbZeroPercentAcCoupledOutput), ValueArray(166))
            End If

            ' Every per-port string is published to its box, including any text added before this
            ' call by the other port routines.
            .tbNoOutputAssigned.Text = NoOutputAssignedString
            .tbRelay1Output.Text = Relay1OutputString
            .tbRelay2Output.Text = Relay2OutputString
            .tbRelay3Output.Text = Relay3OutputString
            .tbRelay4Output.Text = Relay4OutputString
            .tbOpto1Output.Text = Opto1OutputString
            .tbOpto2Output.Text = Opto2OutputString
            .tbOpto3Output.Text = Opto3OutputString
            .tbOpto1Input.Text = Opto1InputString
            .tbOpto2Input.Text = Opto2InputString
            .tbOpto3Input.Text = Opto3InputString
            .tbOpto4Input.Text = Opto4InputString
            .tbAnalog1Input.Text = Analog1InputString
            .tbAnalog2Input.Text = Analog2InputString

            ' Clearing after publishing makes each refresh rebuild the port strings from nothing.
            ' Text added after this point appears only on the next call of this routine.
            NoOutputAssignedString = ""
            Relay1OutputString = ""
            Relay2OutputString = ""
            Relay3OutputString = ""
            Relay4OutputString = ""
            Opto1OutputString = ""
            Opto2OutputString = ""
            Opto3OutputString = ""
            Opto1InputString = ""
            Opto2InputString = ""
            Opto3InputString = ""
            Opto4InputString = ""
            Analog1InputString = ""
            Analog2InputString = ""

        End With

    End Sub

    ''' <summary>
    ''' Adds further output and input mappings from a second register block. It writes no boxes
    ''' itself; its text reaches the screen only when subDisplayData_PortDesignationSubTab next
    ''' publishes the shared strings.
    ''' </summary>
    Public Sub subDisplayData_PortDesignationSubTab2(ByVal ValueArray() As UShort)

        'outputs
        With fclsMain
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcCoupledInverterControl), ValueArray(67))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbExternalRegulatorBypass), ValueArray(0))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbExternalRegulatorControl), ValueArray(1))
            AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbBackupSelectOutput), ValueArray(18))
            'Inputs
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbAllowExportInput), ValueArray(14))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbGridAvailableInput), ValueArray(16))
            AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbPowerOverrideInput), ValueArray(71))
            ' Word 87 (an output) and word 88 (an input) are read only from configuration version
            ' 29.
            If InverterConfigurationSettingsVersionNumber >= 29 Then
                AddSoftwareOuputFunctionalityToOutputString(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcCoupledAlarmOutput), ValueArray(87))
                AddSoftwareInputFunctionalityToInputString(.getTextOfInputHeadingLabel(.tabIO, .cbInverterLockoutInput), ValueArray(88))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Adds port mappings for eight hybrid schedules using fixed label text instead of form
    ''' headings. Each schedule occupies a 23-word block: the output code is at 17 + 23k and the
    ''' input code two words earlier, at 15 + 23k. Example: schedule 3 (k = 2) uses words 63 and 61.
    ''' The array therefore needs at least 179 words.
    ''' </summary>
    Public Sub subDisplayData_PortDesignationSubTab3(ByVal ValueArray() As UShort)

        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 1 (Out)", ValueArray(17))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 2 (Out)", ValueArray(40))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 3 (Out)", ValueArray(63))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 4 (Out)", ValueArray(86))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 5 (Out)", ValueArray(109))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 6 (Out)", ValueArray(132))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 7 (Out)", ValueArray(155))
        AddSoftwareOuputFunctionalityToOutputString("Hybrid Schedule 8 (Out)", ValueArray(178))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 1 (In)", ValueArray(15))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 2 (In)", ValueArray(38))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 3 (In)", ValueArray(61))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 4 (In)", ValueArray(84))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 5 (In)", ValueArray(107))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 6 (In)", ValueArray(130))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 7 (In)", ValueArray(153))
        AddSoftwareInputFunctionalityToInputString("Hybrid Schedule 8 (In)", ValueArray(176))

    End Sub

    ''' <summary>
    ''' Shows build and version information on the R and D tab. Only the build date, build time and
    ''' version text come from the array; the other values are the module-level version numbers and
    ''' comms card flag already held.
    ''' </summary>
    Public Sub subDisplayData_RAndDOnlyDataSubTab(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)

        With fclsMain

            'R and D only:
            If displaycontrolnamefordebug = False Then
                ' Words 30 and 31 hold the build date in BCD, and word 32 holds the build time in
                ' BCD.
                .tbBuildDate.Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(30), ValueArray(31), True)
                .tbBuildTime.Text = fnConvertTimeThatWasStoredInBCDToString(ValueArray(32))
                ' The version text combines word 29 with word 0.
                .tbVersionNumberInRD.Text = fnConvertSoftwareVersionAndSringInverterSupportValueToString(ValueArray(29), ValueArray(0))
                .tbInverterConfigVersion.Text = InverterConfigurationSettingsVersionNumber.ToString
                .tbInverterMemoryMapVersion.Text = InverterMemoryMapVersionNumber.ToString
                .tbInverterServiceSettingsVersion.Text = InverterServiceSettingsVersionNumber.ToString
                .tbInverterCommsCardAttached.Text = InverterCommsCardAttached.ToString

            Else
                .tbBuildDate.Text = .tbBuildDate.Name
                .tbBuildTime.Text = .tbBuildTime.Name
                .tbVersionNumberInRD.Text = .tbVersionNumberInRD.Name
                .tbInverterConfigVersion.Text = .tbInverterConfigVersion.Name
                .tbInverterMemoryMapVersion.Text = .tbInverterMemoryMapVersion.Name
                .tbInverterServiceSettingsVersion.Text = .tbInverterServiceSettingsVersion.Name
                .tbInverterCommsCardAttached.Text = .tbInverterCommsCardAttached.Name
            End If

        End With

    End Sub

End Module
