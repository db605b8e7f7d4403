' Turns one block of 16-bit readings into text for the history and technical data sub-tabs on the
' main form, writing straight into fclsMain's labels and text boxes. Each caller passes the array
' in; the subs keep no state and return nothing, and every box is simply overwritten on each call.
' The technical data sub reads several module-level flags (HideReadingForNonL1,
' HideReadingForSlaves, InverterBmsIsAttached, RAndDModeEnabled, ExpansionCardEnabled,
' InverterMemoryMapVersionNumber) as it goes, so those flags must be set before the call for the
' tab to match the connected unit. The conversion of each reading to text is left to the
' fnConvert... helpers.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.IO.Ports
Imports BELRAREX.clsDisplayCAN_Data
Partial Module mDataDisplay

#Region "Variables"


    'This variable was initially created as a global function in 
'mDataObjects module but in 30n, we have decided to remove
'a few modules...so I have added the variable here.
'
'In v33, the value was increased from 20 of L1 registers
'to 32 of L1 registers.

#End Region
#Region "Subroutine to display History Data Tab Sub-Tabs"

    '******************************************************************************************************************************
    'Name:          subDisplayData_ACAndDCHistorySubTabs_YearToDateRolloverDate
    'File:          mDataDisplay.vb
    'Type:          Module (mDataDisplay)
    'Purpose:       This subroutine displays the Year To Date Rollover Date data in all the AC/DC history sub-tabs on the main form
    '
    'Inputs:        ValueArray = Array of 16-bit values
    'Outputs:       None
    '
    'Date created:  12/Mar/2010
    '
    'Change history:
    '
    'Reason:
    'Date:
    'By:
    '******************************************************************************************************************************
    Public Sub subDisplayData_ACAndDCHistorySubTabs_YearToDateRolloverDate(ByVal ValueArray() As UShort)
        ' The text is built once and the same string is copied into every YTD rollover label, so
        ' the history sub-tabs always agree. ValueArray must hold at least two elements or the
        ' indexing throws IndexOutOfRangeException.
        Dim strDataDisplayText As String

        ' Format with "00" pads each element to at least two digits: elements 3 and 12 give
        ' "03/12", and 0 and 0 give "00/00". Element 0 is always written first and element 1
        ' second.
        strDataDisplayText = Format(ValueArray(0), "00") & "/" & Format(ValueArray(1), "00")

        ' Eleven labels, suffixed 0 to 10, receive the string; a new history sub-tab label must be
        ' added to this list to be kept in step.
        fclsMain.lblYearStartingOn0.Text = strDataDisplayText
        fclsMain.lblYearStartingOn1.Text = strDataDisplayText
        fclsMain.lblYearStartingOn2.Text = strDataDisplayText
        fclsMain.lblYearStartingOn3.Text = strDataDisplayText
        fclsMain.lblYearStartingOn4.Text = strDataDisplayText
        fclsMain.lblYearStartingOn5.Text = strDataDisplayText
        fclsMain.lblYearStartingOn6.Text = strDataDisplayText
        fclsMain.lblYearStartingOn7.Text = strDataDisplayText
        fclsMain.lblYearStartingOn8.Text = strDataDisplayText
        fclsMain.lblYearStartingOn9.Text = strDataDisplayText
        fclsMain.lblYearStartingOn10.Text = strDataDisplayText

    End Sub
#End Region

#Region "Subroutine to display Technical Data Tab Sub-Tab"

    '******************************************************************************************************************************
    'Name:          subDisplayData_TechnicalDataSubTab
    'File:          mDataDisplay.vb
    'Type:          Module (mDataDisplay)
    'Purpose:       This subroutine displays Technical Data Sub-Tab information on the main form
    '
    'Inputs:        ValueArray = Array of 16-bit values
    'Outputs:       None
    '
    'Date created:  12/Mar/2010
    '
    'Change history:
    '
    'Reason:
    'Date:
    'By:
    '******************************************************************************************************************************
    Public Sub subDisplayData_TechnicalDataSubTab(ByVal ValueArray() As UShort, ByVal displaycontrolnamefordebug As Boolean)
        ' Every block below follows one shape. When displaycontrolnamefordebug is True the box
        ' shows its own control Name, so each box on the form can be matched to the field that
        ' fills it, and ValueArray is never read at all. Otherwise the reading is converted and
        ' shown. With the flag False, index 123 is always read, so the array needs at least 124
        ' elements. If InverterMemoryMapVersionNumber is 22 or more, index 153 is read, which
        ' needs 154 elements. The locals declared here are only used by the midpoint error and
        ' cable loss percentage blocks.
        Dim decInverterPowerFactor As Decimal
        Dim decACVoltsHighLimit As Decimal
        Dim decACVoltsLowLimit As Decimal
        Dim decACVoltsInputValue As Decimal
        Dim decInverterOutputReactivePower As Decimal
        Dim decInverterOutputApparentPower As Decimal
        Dim decInverterOutputPower As Decimal
        Dim decDCVoltsIP1 As Decimal
        Dim decDCVoltsIP2 As Decimal
        Dim decDCVolts As Decimal
        Dim decDCCurrent As Decimal
        Dim decDCPower As Decimal

        'Battery module 1 pack current
        With fclsMain.tbBatteryCurrent
            ' In this block and the others that test the debug flag against True, the name check
            ' comes before any hide check, so debug mode still shows names for hidden readings.
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                ' When HideReadingForNonL1 is set, the box shows "-" and no element of ValueArray
                ' is read for it. The same rule applies to every battery and charge reading that
                ' follows.
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Elements 111 and 112 are passed together as one 32-bit pack current, scaled
                    ' by the common DC current scale.
                    .Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(111), ValueArray(112), DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End If
        End With

        'Battery Volts
        With fclsMain.tbBatteryVolts_InTechTab
            ' This test is written the other way round from the battery current block but has the
            ' same effect: the name is shown only in debug mode. No hide flag applies here, so
            ' battery volts is always shown.
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertSignedDCVoltageValueToString(ValueArray(70), DispDataCommonScaleForDcVolts, True, 1)
            Else
                .Text = .Name
            End If
        End With

        'DC Volts
        With fclsMain.tbDCVolts
            If displaycontrolnamefordebug = False Then
                ' DC volts comes from element 25, while the tech-tab battery volts comes from
                ' element 70; both use the same DC volts scale and converter.
                .Text = fnConvertSignedDCVoltageValueToString(ValueArray(25), DispDataCommonScaleForDcVolts, True, 1)
            Else
                .Text = .Name
            End If
        End With

        'Battery midpoint
        With fclsMain.tbBatteryMidPoint
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Only TriBool.StateTrue suppresses the midpoint reading; any other state of
                    ' InverterBmsIsAttached shows the value from element 49.
                    If InverterBmsIsAttached = TriBool.StateTrue Then
                        .Text = "Not Applicable"
                    Else
                        .Text = fnConvertSignedDCVoltageValueToString(ValueArray(49), DispDataCommonScaleForDcVolts, True, 1)
                    End If
                End If
            End If
        End With

        'Battery midpoint error
        With fclsMain.tbBatteryMidpointError
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    If InverterBmsIsAttached = TriBool.StateTrue Then
                        .Text = "Not Applicable"
                    Else
                        ' The same converter is called with False here and its result goes through
                        ' CDec. That form must therefore give a plain number string, or CDec
                        ' throws InvalidCastException. Elements 49 (midpoint) and 70 (battery
                        ' volts) are the two inputs to the error percentage.
                        decDCVoltsIP1 = CDec(fnConvertSignedDCVoltageValueToString(ValueArray(49), DispDataCommonScaleForDcVolts, False, 2))
                        decDCVoltsIP2 = CDec(fnConvertSignedDCVoltageValueToString(ValueArray(70), DispDataCommonScaleForDcVolts, False, 2))


                        ' Both voltages must be above zero before the percentage is worked out. If
                        ' either is zero or negative, nothing is assigned, and the box keeps
                        ' whatever text it showed after the previous call.
                        If decDCVoltsIP1 > 0 And decDCVoltsIP2 > 0 Then
                            .Text = fnConvertUnsignedMidpointErrorPercentageValueToString(decDCVoltsIP1, decDCVoltsIP2, True, 2)
                        End If
                    End If
                End If
            End If
        End With

        'Battery SOC
        With fclsMain.tbBatterySocTech
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' State of charge comes from element 108 and is shown to one decimal place
                    ' through the SOC-specific percentage converter.
                    .Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(108), True, 1)
                End If
            End If
        End With

        'Charge index
        With fclsMain.tbChargeIndex
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Charge index from element 52 is passed with 3 as its only extra argument,
                    ' unlike the scaled readings around it.
                    .Text = fnConvertChargeIndexValueToString(ValueArray(52), 3)
                End If
            End If
        End With

        'Charger Status
        With fclsMain.tbChargeStatus
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Charger status from element 48 is passed raw; the converter alone decides
                    ' the text shown.
                    .Text = fnConvertChargerStatusValueToString(ValueArray(48))
                End If
            End If
        End With

        'DC Battery Power
        With fclsMain.tbDCBatteryPower
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Elements 26 and 27 form one 32-bit DC battery power value. Both the DC volts
                    ' and DC current scales are passed, because the power scale follows from the
                    ' two.
                    .Text = fnConvert32bitSignedDCBatteryPowerValueToString(ValueArray(26), ValueArray(27), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                End If
            End If
        End With

        'Battery Cable Loss (Watts)
        With fclsMain.tbBatteryCableLoss
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Cable loss in watts comes from the single element 53, converted with zero
                    ' decimals using the same pair of DC scales.
                    .Text = fnConvertUnSignedDCPowerValueToStringInWatts(ValueArray(53), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 0)
                End If
            End If
        End With

        'Battery Cable Loss (%)
        With fclsMain.tbBatteryCableLossPercent
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' The percentage is recomputed from the raw elements, not read back from the
                    ' two boxes above, so it does not depend on the order the boxes are filled.
                    ' The False flag gives a form CDec can parse.
                    decDCPower = CDec(fnConvert32bitSignedDCBatteryPowerValueToString(ValueArray(26), ValueArray(27), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, False, 2))
                    ' decDCCurrent here receives the plain-number form of the element 53 reading
                    ' shown in tbBatteryCableLoss, not a current.
                    decDCCurrent = CDec(fnConvertUnSignedDCPowerValueToStringInWatts(ValueArray(53), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, False, 0))
                    ' The battery power and cable loss from the two lines above are the two inputs
                    ' to the percentage, shown to one decimal place.
                    .Text = fnConvertSignedCableLossPercentageValueToString(decDCPower, decDCCurrent, True, 1)
                End If
            End If
        End With

        'Days to Recharge
        With fclsMain.tbDaystoRecharge
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Days to recharge from element 89 goes through the same days-to-equalise
                    ' converter that element 51 uses below, so both boxes share one text format.
                    .Text = fnConvertDaysToEqualiseValueToString(ValueArray(89), 0)
                End If
            End If
        End With

        'Days since recharge
        With fclsMain.tbDaysSinceRecharge
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Days since recharge (element 90) and days since equalise (element 50) are
                    ' shown as plain unitless counts with no decimals.
                    .Text = fnConvertUnitlessNumberValueToString(ValueArray(90), 0)
                End If
            End If
        End With

        'Days to Equalise
        With fclsMain.tbDaystoEqualise
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Days to equalise uses element 51 with zero decimals.
                    .Text = fnConvertDaysToEqualiseValueToString(ValueArray(51), 0)
                End If
            End If
        End With

        'Days since equalise
        With fclsMain.tbDaysSinceEqualise
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertUnitlessNumberValueToString(ValueArray(50), 0)
                End If
            End If
        End With

        'Inverter output power
        With fclsMain.tbInverterACPower
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                ' Elements 67 and 68 form the 32-bit inverter output power. No hide flag applies
                ' to any of the four inverter output boxes, so they are shown for every unit.
                .Text = fnConvert32bitSignedACPowerValueToStringUsingRnDSignConv(ValueArray(67), ValueArray(68), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
            End If
        End With

        'Inverter output reactive power
        With fclsMain.tbInverterReactivePower
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                ' Reactive power is the single element 69, using the common AC volts and current
                ' scales.
                .Text = fnConvertSignedACReactivePowerValueToString(ValueArray(69), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
            End If
        End With

        'Inverter output apparent power
        With fclsMain.tbInverterApparentPower
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                ' Apparent power is derived from the same three elements used for real power (67,
                ' 68) and reactive power (69). This keeps it in step with those two boxes on each
                ' call.
                .Text = fnConvertSignedACApparentPowerValueToString(ValueArray(67), ValueArray(68), ValueArray(69), _
                    DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
            End If
        End With

        'Inverter output pf
        With fclsMain.tbInverterPowerFactor
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                ' The power factor converter gets the same three elements plus the box's current
                ' text. Its result can therefore depend on what the box showed after the previous
                ' call.
                .Text = fnConvertSignedACPowerFactorValueToString(ValueArray(67), ValueArray(68), ValueArray(69), _
                    DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, .Text)
            End If
        End With

        'AC Source Power
        With fclsMain.tbAcSourcePower
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                ' From this block on, HideReadingForSlaves, not HideReadingForNonL1, decides
                ' whether a reading is replaced by "-".
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    ' The element used for AC source power depends on the memory map version. For
                    ' example, version 19 reads element 117 and version 20 or later reads element
                    ' 150. A unit at version 21 also shows "Not Applicable" further down for
                    ' filter capacitor life and load ripple, because those need version 22.
                    If InverterMemoryMapVersionNumber >= 20 Then
                        .Text = fnConvertSignedACPowerValueToString(ValueArray(150), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                    Else
                        .Text = fnConvertSignedACPowerValueToString(ValueArray(117), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, False)
                    End If
                End If
            End If
        End With

        'AC Source Reactive Power
        With fclsMain.tbAcSourceReactivePower
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    ' AC source reactive power always comes from element 109, whatever the memory
                    ' map version.
                    .Text = fnConvertSignedACSourceReactivePowerValueToString(ValueArray(109), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                End If
            End If
        End With

        'Transformer temperature 
        With fclsMain.tbTransformerTemperature
            If displaycontrolnamefordebug = False Then
                ' Temperatures are shown with zero decimals using the common temperature scale:
                ' transformer from element 40, control board from 38 and inlet air from 41.
                .Text = fnConvertSignedTemperatureValueToString(ValueArray(40), DispDataCommonScaleForTemperature, True, 0)
            Else
                .Text = .Name
            End If
        End With

        'Heat sink Temperature 
        With fclsMain.tbHeatsinkTemperature
            If displaycontrolnamefordebug = False Then
                'A text box with a SLASH in the centre...
                If RAndDModeEnabled = True Then
                    ' In R&D mode both heatsink readings, elements 34 and 35, are shown side by
                    ' side with " / " between them.
                    .Text = fnConvertSignedTemperatureValueToString(ValueArray(34), DispDataCommonScaleForTemperature, True, 0) & " / " & fnConvertSignedTemperatureValueToString(ValueArray(35), DispDataCommonScaleForTemperature, True, 0)
                Else
                    ' Outside R&D mode, the two heatsink elements are handed together to a single
                    ' converter for the hottest temperature, and one value is shown.
                    .Text = fnConvertSignedHottestTemperatureValueToString(ValueArray(34), ValueArray(35), DispDataCommonScaleForTemperature, True, 0)
                End If
            Else
                .Text = .Name
            End If
        End With

        'Control Board Temperature 
        With fclsMain.tbControlBoardTemperature
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertSignedTemperatureValueToString(ValueArray(38), DispDataCommonScaleForTemperature, True, 0)
            Else
                .Text = .Name
            End If
        End With

        'Inlet Air Temperature 
        With fclsMain.tbInletAirTemperature
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertSignedTemperatureValueToString(ValueArray(41), DispDataCommonScaleForTemperature, True, 0)
            Else
                .Text = .Name
            End If
        End With


        With fclsMain.tbBatteryTemperature
            If displaycontrolnamefordebug = False Then
                ' Battery temperature from element 39 is the only temperature whose converter also
                ' gets ExpansionCardEnabled.
                .Text = fnConvertSignedBattTemperatureValueToString(ValueArray(39), DispDataCommonScaleForTemperature, True, 0, ExpansionCardEnabled)
            Else
                .Text = .Name
            End If
        End With

        'Fan Speed
        With fclsMain.tbFanSpeed
            If displaycontrolnamefordebug = False Then
                ' Fan speed is element 45 shown as a whole-number percentage.
                .Text = fnConvertUnSignedPercentageValueToString(ValueArray(45), True, 0)
            Else
                .Text = .Name
            End If
        End With

        'Digital Input Status 1 - 4 text boxes
        With fclsMain.tbDigitalInStatus1
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    ' The four digital inputs are elements 61 to 64 in order. Each is passed with
                    ' ExpansionCardEnabled to the same status converter used for the outputs.
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(61), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalInStatus2
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(62), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalInStatus3
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(63), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalInStatus4
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(64), ExpansionCardEnabled)
                End If
            End If
        End With

        'General Purpose DC Voltages 1 - 2 text boxes
        'GEN 1 DC Voltage
        With fclsMain.tbGeneralPurpose1
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    ' General purpose DC voltages 1 and 2 are elements 65 and 66. They use the
                    ' expansion card voltage converter, which also gets ExpansionCardEnabled, and
                    ' are shown to one decimal place.
                    .Text = fnConvertSignedExpCardDCVoltageValueToString(ValueArray(65), ExpansionCardEnabled, DispDataCommonScaleForDcVolts, True, 1)
                End If
            End If
        End With

        'GEN 2 DC Voltage
        With fclsMain.tbGeneralPurpose2
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertSignedExpCardDCVoltageValueToString(ValueArray(66), ExpansionCardEnabled, DispDataCommonScaleForDcVolts, True, 1)
                End If
            End If
        End With


        'Digital Output Status 1 - 7 text boxes
        With fclsMain.tbDigitalOutStatus1
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    ' The seven digital outputs are elements 54 to 60 in order. Outputs 1 to 7 map
                    ' to consecutive elements, so adding an output means extending that range.
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(54), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalOutStatus2
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(55), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalOutStatus3
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(56), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalOutStatus4
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(57), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalOutStatus5
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(58), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalOutStatus6
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(59), ExpansionCardEnabled)
                End If
            End If
        End With

        With fclsMain.tbDigitalOutStatus7
            If displaycontrolnamefordebug = True Then
                .Text = .Name
            Else
                If HideReadingForSlaves = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertDigInput_OutputStatusValueToString(ValueArray(60), ExpansionCardEnabled)
                End If
            End If
        End With

        'Unit model number
        With fclsMain.tbUnitModelNumber
            If displaycontrolnamefordebug = False Then
                ' Element 72 drives both the model number here and the ratings description below.
                .Text = fnConvertInverterModelValueToModelNumberString(ValueArray(72), True)
            Else
                .Text = .Name
            End If
        End With

        'Unit model ratings
        With fclsMain.tbUnitModelRatings
            If displaycontrolnamefordebug = False Then
                ' The ratings description combines the model element 72 with element 75, which is
                ' also shown on its own as the unit revision number.
                .Text = fnConvertInverterModelValueToModelDescriptionString(ValueArray(72), ValueArray(75))
            Else
                .Text = .Name
            End If
        End With

        'Unit serial number
        With fclsMain.tbUnitSerialNumber
            If displaycontrolnamefordebug = False Then
                ' Elements 73 and 74 are passed together as one 32-bit unit serial number.
                .Text = fnConvert32BitSerialNumberValueToString(ValueArray(73), ValueArray(74))
            Else
                .Text = .Name
            End If
        End With

        'Unit revision number
        With fclsMain.tbUnitRevNumber
            If displaycontrolnamefordebug = False Then
                ' The unit revision number is element 75 shown as a plain integer.
                .Text = fnConvertUnitlessNumberValueToString(ValueArray(75), 0)
            Else
                .Text = .Name
            End If
        End With

        'Unit modification status
        With fclsMain.tbUnitModStatus
            If displaycontrolnamefordebug = False Then
                ' Unit modification status comes from element 76.
                .Text = fnConvertModStatusNumberToString(ValueArray(76))
            Else
                .Text = .Name
            End If
        End With

        With fclsMain.tbVersionNumber
            If displaycontrolnamefordebug = False Then
                ' The version text is built from elements 29 and 0. tbVersionNumberInRD makes the
                ' identical call at the end of this sub, so the two boxes always show the same
                ' text.
                .Text = fnConvertSoftwareVersionAndSringInverterSupportValueToString(ValueArray(29), ValueArray(0))
            Else
                .Text = .Name
            End If
        End With

        With fclsMain.tbStringInverterSupport
            If displaycontrolnamefordebug = False Then
                ' String inverter support is derived from the same two elements, 29 and 0, as the
                ' version number.
                .Text = fnConvertStringInverterSupportValueToString(ValueArray(29), ValueArray(0))
            Else
                .Text = .Name
            End If
        End With

        'Text box for Grid Code number
        With fclsMain.tbGridSoftwareVersion

            If displaycontrolnamefordebug = False Then

                ' A disabled box is blanked instead of converted. Its Enabled state is set
                ' elsewhere, so disabling it is enough to hide the grid code version without
                ' touching this code.
                If .Enabled = False Then
                    .Text = vbNullString
                Else
                    .Text = fnConvertSoftwareVersionNumberValueToString(ValueArray(33), 2)
                End If

            Else
                .Text = .Name
            End If

        End With

        'Inverter Unit Run Hours                (in hours)
        With fclsMain.tbInverterRunHrsTotalAcc
            If displaycontrolnamefordebug = False Then
                ' Elements 42 and 43 form a 32-bit run time in minutes, shown as hours to one
                ' decimal place.
                .Text = fnConvert32bitTimeInMinutesValueToHoursString(ValueArray(42), ValueArray(43), True, 1)
            Else
                .Text = .Name
            End If
        End With

        '*************************************
        '* Technical Data Sub-Tab Info       *
        '*                                   *
        '* DISPLAY CARDS AND ACC INFO HERE   *
        '*************************************
        'Control PCA - Serial Number
        With fclsMain.tbControlPCASerialNumber
            If displaycontrolnamefordebug = False Then
                ' Control PCA identity comes from elements 77 to 80: serial number from the pair
                ' 77 and 78, revision from 79 and modification status from 80.
                .Text = fnConvert32BitSerialNumberValueToString(ValueArray(77), ValueArray(78))
            Else
                .Text = .Name
            End If
        End With

        'Control PCA - Revision Number
        With fclsMain.tbControlPCARevNumber
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertUnitlessNumberValueToString(ValueArray(79), 0)
            Else
                .Text = .Name
            End If
        End With

        'Control PCA - Modification Status
        With fclsMain.tbControlPCAModStatus
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertModStatusNumberToString(ValueArray(80))
            Else
                .Text = .Name
            End If
        End With

        'Power Module 1 - Serial Number
        With fclsMain.tbPM1SerialNumber
            ' Power module 1 identity is elements 81 to 84, following the same serial, revision
            ' and modification layout as the control PCA.
            If displaycontrolnamefordebug = False Then
                .Text = fnConvert32BitSerialNumberValueToString(ValueArray(81), ValueArray(82))
            Else
                .Text = .Name
            End If
        End With

        'Power Module 1 - Revision Number
        With fclsMain.tbPM1RevNumber
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertUnitlessNumberValueToString(ValueArray(83), 0)
            Else
                .Text = .Name
            End If
        End With

        'Power Module 1 - Modification Status
        With fclsMain.tbPM1ModStatus
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertModStatusNumberToString(ValueArray(84))
            Else
                .Text = .Name
            End If
        End With

        'Power Module 2 - Serial Number
        With fclsMain.tbPM2SerialNumber
            ' Power module 2 identity is elements 85 to 88, in the same layout as module 1.
            If displaycontrolnamefordebug = False Then
                .Text = fnConvert32BitSerialNumberValueToString(ValueArray(85), ValueArray(86))
            Else
                .Text = .Name
            End If
        End With

        'Power Module 2 - Revision Number
        With fclsMain.tbPM2RevNumber
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertUnitlessNumberValueToString(ValueArray(87), 0)
            Else
                .Text = .Name
            End If
        End With

        'Power Module 2 - Modification Status
        With fclsMain.tbPM2ModStatus
            If displaycontrolnamefordebug = False Then
                .Text = fnConvertModStatusNumberToString(ValueArray(88))
            Else
                .Text = .Name
            End If
        End With

        'ACC Serial Number
        With fclsMain.tbAccSerialNumber

            If displaycontrolnamefordebug = False Then

                ' As with the grid code version, each of the four ACC boxes is blanked when
                ' disabled, and its elements (2 to 6) are read only when it is enabled.
                If .Enabled = False Then
                    .Text = vbNullString
                Else
                    ' Elements 2 and 3 are passed together as one 32-bit ACC serial number.
                    .Text = fnConvert32BitSerialNumberValueToString(ValueArray(2), ValueArray(3))
                End If

            Else
                .Text = .Name
            End If

        End With

        'ACC Revision Number
        With fclsMain.tbAccRevisionNumber

            If displaycontrolnamefordebug = False Then

                If .Enabled = False Then
                    .Text = vbNullString
                Else
                    .Text = fnConvertUnitlessNumberValueToString(ValueArray(4), 0)
                End If

            Else
                .Text = .Name
            End If

        End With

        'ACC Modification status
        With fclsMain.tbAccModStatus

            If displaycontrolnamefordebug = False Then

                If .Enabled = False Then
                    .Text = vbNullString
                Else
                    .Text = fnConvertModStatusNumberToString(ValueArray(5))
                End If

            Else
                .Text = .Name
            End If

        End With

        'ACC Software Version Number
        With fclsMain.tbAccSoftwareVersion

            If displaycontrolnamefordebug = False Then

                If .Enabled = False Then
                    .Text = vbNullString
                Else
                    ' The ACC software version is element 6, formatted by the same converter and
                    ' argument as the grid code version (element 33).
                    .Text = fnConvertSoftwareVersionNumberValueToString(ValueArray(6), 2)
                End If

            Else
                .Text = .Name
            End If

        End With

        'Percentage of accumulated capacitor's life used
        ' Note that the unscaled reading is in 32.768 units/1 % of life used
        '
        With fclsMain.tbCapacitorLifeConsumedPM1

            If displaycontrolnamefordebug = False Then
                ' Capacitor life used for power modules 1 and 2 comes from elements 46 and 47,
                ' each shown to one decimal place.
                .Text = fnConvertUnSignedPercentageValueToString(ValueArray(46), True, 1)
            Else
                .Text = .Name
            End If

        End With

        With fclsMain.tbCapacitorLifeConsumedPM2

            If displaycontrolnamefordebug = False Then
                .Text = fnConvertUnSignedPercentageValueToString(ValueArray(47), True, 1)
            Else
                .Text = .Name
            End If

        End With

        'Fan Life
        '
        ' Note that the unscaled reading is in 32.768 units/1 % of life consumed
        '
        With fclsMain.tbFanLife

            If displaycontrolnamefordebug = False Then
                ' Fan life is element 44, using the same percentage converter and decimals as the
                ' capacitor life readings.
                .Text = fnConvertUnSignedPercentageValueToString(ValueArray(44), True, 1)
            Else
                .Text = .Name
            End If

        End With

        With fclsMain.tbCapacitorLifeConsumedFilter
            If displaycontrolnamefordebug = False Then
                ' Filter capacitor life exists only from memory map version 22. Older maps show
                ' "Not Applicable", and element 152 is not read for them.
                If InverterMemoryMapVersionNumber >= 22 Then
                    .Text = fnConvertUnSigned14bitPercentageValueToString(ValueArray(152), True, 1)
                Else
                    .Text = "Not Applicable"
                End If
            Else
                .Text = .Name
            End If
        End With

        'Load V highest HF ripple
        '
        With fclsMain.tbLoadVoltsHighFrequencyRipple
            If displaycontrolnamefordebug = False Then
                If InverterMemoryMapVersionNumber >= 22 Then
                    ' The highest HF ripple on the load voltage is element 153, read only from
                    ' memory map version 22; it uses the AC volts scale with no decimals.
                    .Text = fnConvertSignedACVoltageValueToString(ValueArray(153), DispDataCommonScaleForAcVolts, True, 0)
                Else
                    .Text = "Not Applicable"
                End If
            Else
                .Text = .Name
            End If
        End With

        'Inverter output RMS Volts
        '
        With fclsMain.tbACInverterRmsVolts_Tech
            If displaycontrolnamefordebug = False Then
                ' Inverter RMS output volts from element 123 is read on every non-debug call. It
                ' is the index that sets the minimum array length when the version-gated elements
                ' are skipped.
                .Text = fnConvertSignedACVoltageValueToString(ValueArray(123), DispDataCommonScaleForAcVolts, True, 0)
            Else
                .Text = .Name
            End If
        End With

        'Build Date
        With fclsMain.tbBuildDate
            If displaycontrolnamefordebug = False Then
                ' Build date comes from elements 30 and 31, which the converter decodes as BCD.
                .Text = fnConvertDateThatWasStoredInBCDToString(ValueArray(30), ValueArray(31), True)
            Else
                .Text = .Name
            End If
        End With

        'Build Time
        With fclsMain.tbBuildTime
            If displaycontrolnamefordebug = False Then
                ' Element 32 holds the build time.
                .Text = fnConvertTimeThatWasStoredInBCDToString(ValueArray(32))
            Else
                .Text = .Name
            End If
        End With

        'Version Number
        With fclsMain.tbVersionNumberInRD
            If displaycontrolnamefordebug = False Then
                ' This repeats the tbVersionNumber call on the same elements, so the R&D version
                ' box matches the main one.
                .Text = fnConvertSoftwareVersionAndSringInverterSupportValueToString(ValueArray(29), ValueArray(0))
            Else
                .Text = .Name
            End If
        End With

    End Sub

#End Region


End Module
