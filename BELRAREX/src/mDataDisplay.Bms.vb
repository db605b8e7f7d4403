' Fills the BMS pages of the main form from arrays of 16-bit register values. One routine fills
' the battery summary, one fills the detail for the selected module, and one sets a warning
' triangle for each module from a bit mask. The summary routine stores the module count, clamped
' to ten, in BmsNumberOfModules. The module routine reads that count to decide whether its panels
' are active and how many select buttons to show, so the summary should be refreshed before the
' module data. When the conditions are not met, both routines disable their group boxes and blank
' every field to a single space so no stale reading is left on screen.
Option Strict On
Option Explicit On

Imports System.Math
Imports System.IO.Ports
Partial Module mDataDisplay

#Region "Display Data"

    ''' <summary>
    ''' Register map used here: 1 model, 2–3 serial, 5 charge voltage limit, 6–7 charge current
    ''' limit, 8–9 discharge current limit, 10 voltage, 11–12 current, 13 temperature, 14 alarms, 15
    ''' warnings, 16 SoC, 17 SoH, 18 module count and 19 per-module warning bits. ValueArray must
    ''' therefore hold at least 20 entries whenever the live branch runs. Passing True for
    ''' displaycontrolnamefordebug skips all of this and labels each field with its control name.
    ''' </summary>
    Public Sub subDisplayData_Bms(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)

        ' The FFFF check runs before the debug test, so it is applied in both modes.
        Call mFactory.CheckForEntirelyFFFF(ValueArray, "BMS")

        With fclsMain

            Dim ThisTemp As String

            If displaycontrolnamefordebug = False Then

                ThisTemp = fnConvertBMSModelValueToString(ValueArray(1))

                'Update the BMS Data
                If (InverterMemoryMapVersionNumber >= 18) And (InverterCommsCardAttached >= 1) And (InverterBmsIsAttached <> TriBool.StateFalse) Then

                    'Enable the groupbox
                    .gbTechData_Bms.Enabled = True

                    'These values common to all BMS
                    .tbTechBmsBatteryCurrent.Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(11),
                                                                                                      ValueArray(12),
                                                                                                      DispDataCommonScaleForDcCurrent, True, 1)
                    .tbTechBmsChargeILimit.Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(6),
                                                                                                    ValueArray(7),
                                                                                                    DispDataCommonScaleForDcCurrent, True, 1)
                    .tbTechBmsDischargeILimit.Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(8),
                                                                                                       ValueArray(9),
                                                                                                       DispDataCommonScaleForDcCurrent, True, 1)
                    ' Temperature is shown with no decimals, while voltages keep one decimal
                    ' place.
                    .tbTechBmsBatteryTemperature.Text = fnConvertUnsignedTemperatureValueToString(ValueArray(13), DispDataCommonScaleForTemperature, True, 0)
                    .tbTechBmsBatteryVoltage.Text = fnConvertSignedDCVoltageValueToString(ValueArray(10), DispDataCommonScaleForDcVolts, True, 1)
                    .tbTechBmsChargeVLimit.Text = fnConvertSignedDCVoltageValueToString(ValueArray(5), DispDataCommonScaleForDcVolts, True, 1)
                    .tbTechBmsModel.Text = fnConvertBMSModelValueToString(ValueArray(1))
                    .tbTechBmsSoC.Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(16), True, 1)

                    ' This count is shared with subDisplayData_BmsModules, which reads it to size
                    ' the module selection buttons.
                    BmsNumberOfModules = ValueArray(18)

                    ' The count is capped at ten because the form has exactly ten select buttons
                    ' and ten status pictures. For example, a register value of 14 is stored as
                    ' 10.
                    If BmsNumberOfModules > 10 Then BmsNumberOfModules = 10

                    'For Gen1 only
                    If BmsNumberOfModules > 0 Then
                        .tbTechBmsSerial.Text = "Not Applicable"
                    Else
                        .tbTechBmsSerial.Text = fnConvertLG32bitBigEndianSerialNumberToString(ValueArray(2), ValueArray(3))
                    End If

                    .tbTechBmsSoH.Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(17), True, 1)
                    ' Alarm and warning words are each expanded into a text list by their own
                    ' converter.
                    .tbTechBmsAlarms.Text = fnConvertLGBmsAlarmsValueToList(ValueArray(14))
                    .tbTechBmsWarnings.Text = fnConvertLGBmsWarningsValueToList(ValueArray(15))

                    Dim BitwiseList As UInt16
                    ' Register 19 carries one warning bit per module and is passed straight to the
                    ' triangle routine.
                    BitwiseList = ValueArray(19)

                    subUpdateBMS_ModuleSelection_WarningTriangles(BitwiseList)

                Else
                    'Disable the groupbox
                    .gbTechData_Bms.Enabled = False

                    ' The module selection, status and readings panels are also disabled here. The
                    ' module routine only re-enables them if its own conditions hold.
                    .gbBmsSelect.Enabled = False
                    .gbBmsStatus.Enabled = False
                    .gbBmsReadings.Enabled = False

                    ' Blank fields are set to a single space rather than an empty string.
                    .tbTechBmsBatteryCurrent.Text = " "
                    .tbTechBmsChargeILimit.Text = " "
                    .tbTechBmsDischargeILimit.Text = " "
                    .tbTechBmsBatteryTemperature.Text = " "
                    .tbTechBmsBatteryVoltage.Text = " "
                    .tbTechBmsChargeVLimit.Text = " "
                    .tbTechBmsModel.Text = " "
                    .tbTechBmsSoC.Text = " "
                    .tbTechBmsSerial.Text = " "
                    .tbTechBmsSoH.Text = " "
                    .tbTechBmsAlarms.Text = " "
                    .tbTechBmsWarnings.Text = " "

                    ' Passing zero clears all ten warning pictures, since no bit is set.
                    subUpdateBMS_ModuleSelection_WarningTriangles(0)

                End If

                ' The initial SoC group box is re-evaluated after every live update, in both
                ' branches, but not in debug mode.
                ResetInitialSoCGroupBoxByBmsState()

            Else

                ' Debug mode writes each box's own Name into its Text so the layout can be matched
                ' to the code. Enabled states and warning pictures are left untouched in this
                ' mode.
                .tbTechBmsBatteryCurrent.Text = DirectCast(.tbTechBmsBatteryCurrent, System.Windows.Forms.Control).Name
                .tbTechBmsChargeILimit.Text = DirectCast(.tbTechBmsChargeILimit, System.Windows.Forms.Control).Name
                .tbTechBmsDischargeILimit.Text = DirectCast(.tbTechBmsDischargeILimit, System.Windows.Forms.Control).Name
                .tbTechBmsBatteryTemperature.Text = DirectCast(.tbTechBmsBatteryTemperature, System.Windows.Forms.Control).Name
                .tbTechBmsBatteryVoltage.Text = DirectCast(.tbTechBmsBatteryVoltage, System.Windows.Forms.Control).Name
                .tbTechBmsChargeVLimit.Text = DirectCast(.tbTechBmsChargeVLimit, System.Windows.Forms.Control).Name
                .tbTechBmsModel.Text = DirectCast(.tbTechBmsModel, System.Windows.Forms.Control).Name
                .tbTechBmsSoC.Text = DirectCast(.tbTechBmsSoC, System.Windows.Forms.Control).Name
                .tbTechBmsSerial.Text = DirectCast(.tbTechBmsSerial, System.Windows.Forms.Control).Name
                .tbTechBmsSoH.Text = DirectCast(.tbTechBmsSoH, System.Windows.Forms.Control).Name
                .tbTechBmsAlarms.Text = DirectCast(.tbTechBmsAlarms, System.Windows.Forms.Control).Name
                .tbTechBmsWarnings.Text = DirectCast(.tbTechBmsWarnings, System.Windows.Forms.Control).Name

            End If

        End With

    End Sub

    ''' <summary>
    ''' ValueArray holds one module's registers: 0–1 serial, 2 hardware version, 3 software version,
    ''' 4 module type, 5 status bits, 7 and 10–11 faults, 8 alarms, 9 warnings, 12 SoC, 13 SoH, 14
    ''' voltage, 15 current, 16–18 minimum, maximum and average cell voltages, 19 balance, 20–21
    ''' current limits, 22–23 power limits and 24–26 temperatures. At least 27 entries are needed in
    ''' the live branch. The panel titles are updated at the end of both live branches.
    ''' </summary>
    Public Sub subDisplayData_BmsModules(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)

        ' As in the summary routine, this check runs whether or not debug mode is requested.
        Call mFactory.CheckForEntirelyFFFF(ValueArray, "BMS Modules")

        With fclsMain

            Dim newBAT1 As String
            Dim newText As String

            If displaycontrolnamefordebug = False Then

                newText = ""
                newBAT1 = ""
                'New Not Service Setup First
                If (BmsNumberOfModules > 0) And (InverterMemoryMapVersionNumber >= 18) And (InverterBmsIsAttached = TriBool.StateTrue) Then
                    .btnBmsDisplaySelect1.Enabled = (BmsNumberOfModules >= 1)
                    ' Buttons 2 to 10 are shown up to the module count. For example, a count of 3
                    ' shows buttons 2 and 3 and hides 4 through 10.
                    .btnBmsDisplaySelect2.Visible = (BmsNumberOfModules >= 2)
                    .btnBmsDisplaySelect3.Visible = (BmsNumberOfModules >= 3)
                    .btnBmsDisplaySelect4.Visible = (BmsNumberOfModules >= 4)
                    .btnBmsDisplaySelect5.Visible = (BmsNumberOfModules >= 5)
                    .btnBmsDisplaySelect6.Visible = (BmsNumberOfModules >= 6)
                    .btnBmsDisplaySelect7.Visible = (BmsNumberOfModules >= 7)
                    .btnBmsDisplaySelect8.Visible = (BmsNumberOfModules >= 8)
                    .btnBmsDisplaySelect9.Visible = (BmsNumberOfModules >= 9)
                    .btnBmsDisplaySelect10.Visible = (BmsNumberOfModules >= 10)

                    .gbBmsSelect.Enabled = True
                    .gbBmsStatus.Enabled = True
                    ' The group titles carry the selected module number. With BMSModuleToRead = 3
                    ' they read "Module 3 Status" and "Module 3 Readings".
                    newText = "Module " & BMSModuleToRead.ToString & " Status"
                    .gbBmsReadings.Enabled = True
                    newBAT1 = "Module " & BMSModuleToRead.ToString & " Readings"

                    .tbBmsModuleType.Text = fnConvertLGBmsModuleTypeToString(ValueArray(4))
                    .tbBmsModuleSerial.Text = fnConvertLG32bitBigEndianSerialNumberToString(ValueArray(0), ValueArray(1))
                    .tbBmsModuleHardwareVersion.Text = fnConvertLGVersionToString(ValueArray(2))
                    .tbBmsModuleSoftwareVersion.Text = fnConvertLGVersionToString(ValueArray(3))
                    ' Each status field reads one bit of register 5 by index. Bit 0 is discharge,
                    ' 1 fan, 2 hotswap, 8 alarm, 9 warning, 10 and 11 the two faults, 12 PFET, 13
                    ' CFET, 14 DFET and 15 charge.
                    .tbBmsModuleHotswap.Text = fnBitStatus(ValueArray(5), 2)
                    .tbBmsModuleFault1.Text = fnBitStatus(ValueArray(5), 10)
                    .tbBmsModuleFault2.Text = fnBitStatus(ValueArray(5), 11)
                    .tbBmsModuleAlarm.Text = fnBitStatus(ValueArray(5), 8)
                    .tbBmsModuleWarning.Text = fnBitStatus(ValueArray(5), 9)
                    .tbBmsModuleFan.Text = fnBitStatus(ValueArray(5), 1)
                    .tbBmsModuleDischarge.Text = fnBitStatus(ValueArray(5), 0)
                    .tbBmsModuleCharge.Text = fnBitStatus(ValueArray(5), 15)
                    .tbBmsModuleDFET.Text = fnBitStatus(ValueArray(5), 14)
                    .tbBmsModuleCFET.Text = fnBitStatus(ValueArray(5), 13)
                    .tbBmsModulePFET.Text = fnBitStatus(ValueArray(5), 12)
                    ' The faults list is built from three separate registers, 7, 10 and 11, while
                    ' alarms and warnings each use one register.
                    .tbBmsModuleFaults.Text = fnConvertLGBmsModuleFaultsValuesToList(ValueArray(7), ValueArray(10), ValueArray(11))
                    .tbBmsModuleAlarms.Text = fnConvertLGBmsModuleAlarmsValueToList(ValueArray(8))
                    .tbBmsModuleWarnings.Text = fnConvertLGBmsModuleWarningsValueToList(ValueArray(9))
                    .tbBmsModuleSoC.Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(12), True, 1)
                    .tbBmsModuleSoH.Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(13), True, 1)
                    ' Module current here is a single signed 16-bit register, unlike the 32-bit
                    ' pack current in the summary.
                    .tbBmsModuleCurrent.Text = fnConvertSignedDCCurrentValueToString(ValueArray(15), DispDataCommonScaleForDcCurrent, True, 1)
                    .tbBmsModuleVoltage.Text = fnConvertSignedDCVoltageValueToString(ValueArray(14), DispDataCommonScaleForDcVolts, True, 1)
                    ' Cell voltages get two decimals because they are much smaller than the module
                    ' voltage shown with one.
                    .tbBmsModuleVoltageCellMin.Text = fnConvertSignedDCVoltageValueToString(ValueArray(16), DispDataCommonScaleForDcVolts, True, 2)
                    .tbBmsModuleVoltageCellMax.Text = fnConvertSignedDCVoltageValueToString(ValueArray(17), DispDataCommonScaleForDcVolts, True, 2)
                    .tbBmsModuleVoltageCellAvg.Text = fnConvertSignedDCVoltageValueToString(ValueArray(18), DispDataCommonScaleForDcVolts, True, 2)
                    ' The balance register is handed to the custom balance control as a raw value.
                    ' The blank branch calls Clear on it instead of writing a space.
                    .mscBmsModuleCellBalance.BmsBalanceValue = ValueArray(19)
                    ' Power limits are scaled with both the voltage and current scale factors and
                    ' shown with two decimals.
                    .tbBmsModuleLimitChargeW.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(22), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                    .tbBmsModuleLimitDischargeW.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(23), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                    .tbBmsModuleLimitChargeI.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(20), DispDataCommonScaleForDcCurrent, True, 1)
                    .tbBmsModuleLimitDischargeI.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(21), DispDataCommonScaleForDcCurrent, True, 1)
                    .tbBmsModuleTemp1.Text = fnConvertSignedTemperatureValueToString(ValueArray(24), DispDataCommonScaleForTemperature, True, 0)
                    .tbBmsModuleTemp2.Text = fnConvertSignedTemperatureValueToString(ValueArray(25), DispDataCommonScaleForTemperature, True, 0)
                    .tbBmsModuleTempAvg.Text = fnConvertSignedTemperatureValueToString(ValueArray(26), DispDataCommonScaleForTemperature, True, 0)
                Else
                    .gbBmsSelect.Enabled = False
                    .gbBmsStatus.Enabled = False
                    ' Without an active module the titles drop the number and read just "Module
                    ' Status" and "Module Readings".
                    newText = "Module Status"
                    .gbBmsReadings.Enabled = False
                    newBAT1 = "Module Readings"

                    .tbBmsModuleType.Text = " "
                    .tbBmsModuleSerial.Text = " "
                    .tbBmsModuleSoftwareVersion.Text = " "
                    .tbBmsModuleHardwareVersion.Text = " "
                    .tbBmsModuleHotswap.Text = " "
                    .tbBmsModuleFault1.Text = " "
                    .tbBmsModuleFault2.Text = " "
                    .tbBmsModuleAlarm.Text = " "
                    .tbBmsModuleWarning.Text = " "
                    .tbBmsModuleFan.Text = " "
                    .tbBmsModuleDischarge.Text = " "
                    .tbBmsModuleCharge.Text = " "
                    .tbBmsModuleDFET.Text = " "
                    .tbBmsModuleCFET.Text = " "
                    .tbBmsModulePFET.Text = " "
                    .tbBmsModuleFaults.Text = " "
                    .tbBmsModuleAlarms.Text = " "
                    .tbBmsModuleWarnings.Text = " "
                    .tbBmsModuleSoC.Text = " "
                    .tbBmsModuleSoH.Text = " "
                    .tbBmsModuleCurrent.Text = " "
                    .tbBmsModuleVoltage.Text = " "
                    .tbBmsModuleVoltageCellMin.Text = " "
                    .tbBmsModuleVoltageCellMax.Text = " "
                    .tbBmsModuleVoltageCellAvg.Text = " "
                    .mscBmsModuleCellBalance.Clear()
                    .tbBmsModuleLimitChargeW.Text = " "
                    .tbBmsModuleLimitDischargeW.Text = " "
                    .tbBmsModuleLimitChargeI.Text = " "
                    .tbBmsModuleLimitDischargeI.Text = " "
                    .tbBmsModuleTemp1.Text = " "
                    .tbBmsModuleTemp2.Text = " "
                    .tbBmsModuleTempAvg.Text = " "

                End If

                'Only if necessary
                If .gbBmsStatus.Text <> newText Then .gbBmsStatus.Text = newText
                If .gbBmsReadings.Text <> newBAT1 Then .gbBmsReadings.Text = newBAT1
            Else

                ' Debug mode labels each module field with its control name. The balance control
                ' and panel titles are left as they are.
                .tbBmsModuleType.Text = DirectCast(.tbBmsModuleType, System.Windows.Forms.Control).Name
                .tbBmsModuleSerial.Text = DirectCast(.tbBmsModuleSerial, System.Windows.Forms.Control).Name
                .tbBmsModuleSoftwareVersion.Text = DirectCast(.tbBmsModuleSoftwareVersion, System.Windows.Forms.Control).Name
                .tbBmsModuleHardwareVersion.Text = DirectCast(.tbBmsModuleHardwareVersion, System.Windows.Forms.Control).Name
                .tbBmsModuleHotswap.Text = DirectCast(.tbBmsModuleHotswap, System.Windows.Forms.Control).Name
                .tbBmsModuleFault1.Text = DirectCast(.tbBmsModuleFault1, System.Windows.Forms.Control).Name
                .tbBmsModuleFault2.Text = DirectCast(.tbBmsModuleFault2, System.Windows.Forms.Control).Name
                .tbBmsModuleAlarm.Text = DirectCast(.tbBmsModuleAlarm, System.Windows.Forms.Control).Name
                .tbBmsModuleWarning.Text = DirectCast(.tbBmsModuleWarning, System.Windows.Forms.Control).Name
                .tbBmsModuleFan.Text = DirectCast(.tbBmsModuleFan, System.Windows.Forms.Control).Name
                .tbBmsModuleDischarge.Text = DirectCast(.tbBmsModuleDischarge, System.Windows.Forms.Control).Name
                .tbBmsModuleCharge.Text = DirectCast(.tbBmsModuleCharge, System.Windows.Forms.Control).Name
                .tbBmsModuleDFET.Text = DirectCast(.tbBmsModuleDFET, System.Windows.Forms.Control).Name
                .tbBmsModuleCFET.Text = DirectCast(.tbBmsModuleCFET, System.Windows.Forms.Control).Name
                .tbBmsModulePFET.Text = DirectCast(.tbBmsModulePFET, System.Windows.Forms.Control).Name
                .tbBmsModuleFaults.Text = DirectCast(.tbBmsModuleFaults, System.Windows.Forms.Control).Name
                .tbBmsModuleAlarms.Text = DirectCast(.tbBmsModuleAlarms, System.Windows.Forms.Control).Name
                .tbBmsModuleWarnings.Text = DirectCast(.tbBmsModuleWarnings, System.Windows.Forms.Control).Name
                .tbBmsModuleSoC.Text = DirectCast(.tbBmsModuleSoC, System.Windows.Forms.Control).Name
                .tbBmsModuleSoH.Text = DirectCast(.tbBmsModuleSoH, System.Windows.Forms.Control).Name
                .tbBmsModuleCurrent.Text = DirectCast(.tbBmsModuleCurrent, System.Windows.Forms.Control).Name
                .tbBmsModuleVoltage.Text = DirectCast(.tbBmsModuleVoltage, System.Windows.Forms.Control).Name
                .tbBmsModuleVoltageCellMin.Text = DirectCast(.tbBmsModuleVoltageCellMin, System.Windows.Forms.Control).Name
                .tbBmsModuleVoltageCellMax.Text = DirectCast(.tbBmsModuleVoltageCellMax, System.Windows.Forms.Control).Name
                .tbBmsModuleVoltageCellAvg.Text = DirectCast(.tbBmsModuleVoltageCellAvg, System.Windows.Forms.Control).Name
                .tbBmsModuleLimitChargeW.Text = DirectCast(.tbBmsModuleLimitChargeW, System.Windows.Forms.Control).Name
                .tbBmsModuleLimitDischargeW.Text = DirectCast(.tbBmsModuleLimitDischargeW, System.Windows.Forms.Control).Name
                .tbBmsModuleLimitChargeI.Text = DirectCast(.tbBmsModuleLimitChargeI, System.Windows.Forms.Control).Name
                .tbBmsModuleLimitDischargeI.Text = DirectCast(.tbBmsModuleLimitDischargeI, System.Windows.Forms.Control).Name
                .tbBmsModuleTemp1.Text = DirectCast(.tbBmsModuleTemp1, System.Windows.Forms.Control).Name
                .tbBmsModuleTemp2.Text = DirectCast(.tbBmsModuleTemp2, System.Windows.Forms.Control).Name
                .tbBmsModuleTempAvg.Text = DirectCast(.tbBmsModuleTempAvg, System.Windows.Forms.Control).Name

            End If

        End With


    End Sub

    ''' <summary>
    ''' Bit n of BitwiseList sets the warning picture of module n+1. For example, a value of 5 (bits
    ''' 0 and 2) shows triangles on modules 1 and 3. Every picture is either set or cleared on each
    ''' call, so a triangle disappears as soon as its bit clears.
    ''' </summary>
    Public Sub subUpdateBMS_ModuleSelection_WarningTriangles(ByVal BitwiseList As UInt16)

        With fclsMain

            If (BitwiseList And 1) <> 0 Then
                ' The shared 16-pixel warning bitmap is cast to Image and assigned, and the same
                ' object is reused for every module.
                .picBmsStatus1.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus1.Image = Nothing
            End If
            If (BitwiseList And 2) <> 0 Then
                .picBmsStatus2.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus2.Image = Nothing
            End If
            If (BitwiseList And 4) <> 0 Then
                .picBmsStatus3.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus3.Image = Nothing
            End If
            If (BitwiseList And 8) <> 0 Then
                .picBmsStatus4.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus4.Image = Nothing
            End If
            If (BitwiseList And 16) <> 0 Then
                .picBmsStatus5.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus5.Image = Nothing
            End If
            ' Bit 5 (32) is module 6.
            If (BitwiseList And 32) <> 0 Then
                .picBmsStatus6.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus6.Image = Nothing
            End If
            If (BitwiseList And 64) <> 0 Then
                .picBmsStatus7.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus7.Image = Nothing
            End If
            If (BitwiseList And BmsModuleAddressesToReadUpdated) <> 0 Then
                .picBmsStatus8.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus8.Image = Nothing
            End If
            ' Bit 8 (value 256) is module 9 and bit 9 (value 512) is module 10, the last picture
            ' on the form.
            If (BitwiseList And 256) <> 0 Then
                .picBmsStatus9.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus9.Image = Nothing
            End If
            If (BitwiseList And 512) <> 0 Then
                .picBmsStatus10.Image = DirectCast(bmpWarning16, Image)
            Else
                .picBmsStatus10.Image = Nothing
            End If

        End With

    End Sub

#End Region

End Module
