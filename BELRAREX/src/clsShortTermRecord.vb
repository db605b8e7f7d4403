''' <summary>
''' Decodes one short-term log record, given as an array of 16-bit words, into a timestamp and a
''' fixed set of display strings. The constructor keeps the words, builds the timestamp from words 0
''' and 1, and takes five scale factors from the last five words. It then calls
''' ConvertToFormatedString once to fill 36 strings whose positions come from enShortTermLogIndex.
''' Words 29 and 30 are read differently depending on InverterDetailedLoggedDataFormatVersionNumber.
''' The strings are computed only at construction, and LogDataAsStringArray and DisplayData only
''' hand them out or show them.
''' </summary>
Public Class clsShortTermRecord

#Region "Class Members"
    ''' <summary>
    ''' Refers to the array passed to the constructor itself, not a copy of it.
    ''' </summary>
    Private RawLoggedData() As UInt16
    Private DateTimeAsValue As Date
    ''' <summary>
    ''' The five scale fields hold raw word values widened to Double. Each is passed into every
    ''' conversion call for its kind of quantity.
    ''' </summary>
    Private CommonScaleForAcVolts As Double
    Private CommonScaleForAcCurrent As Double
    Private CommonScaleForDcVolts As Double
    Private CommonScaleForDcCurrent As Double
    Private CommonScaleForTemperature As Double
    Private LogDataAsValueStr() As String
    ''' <summary>
    ''' Size of LogDataAsValueStr; it covers enShortTermLogIndex values 0 to 35.
    ''' </summary>
    Private Const NumberOfElementsAsValue As Int16 = 36
#End Region
    ''' <summary>
    ''' The array must hold at least 39 words, because ConvertToFormatedString reads up to word 38
    ''' and raises IndexOutOfRangeException otherwise. With 44 words, the scales come from words 39
    ''' to 43, right after the last data word. With fewer, the scale positions fall on data words.
    ''' </summary>
    Public Sub New(ByVal ShortArray() As UInt16)
        ReDim RawLoggedData(ShortArray.Length - 1)
        RawLoggedData = ShortArray
        ' Words 0 and 1 together give the record time and are passed to
        ' ConvertSecondsfromYear2000ToVBDateTime in that order.
        DateTimeAsValue = ConvertSecondsfromYear2000ToVBDateTime(RawLoggedData(0), RawLoggedData(1))
        CommonScaleForAcVolts = RawLoggedData(RawLoggedData.Length - 5)
        CommonScaleForAcCurrent = RawLoggedData(RawLoggedData.Length - 4)
        CommonScaleForDcVolts = RawLoggedData(RawLoggedData.Length - 3)
        CommonScaleForDcCurrent = RawLoggedData(RawLoggedData.Length - 2)
        CommonScaleForTemperature = RawLoggedData(RawLoggedData.Length - 1)
        ' Must run after the scales and timestamp are set, because every field conversion reads
        ' them.
        ConvertToFormatedString()
    End Sub
    ReadOnly Property DateTimeStamp() As Date
        Get
            Return DateTimeAsValue
        End Get
    End Property
    ''' <summary>
    ''' Returns the internal array itself, so a caller that changes an element changes this record's
    ''' strings.
    ''' </summary>
    Public Function LogDataAsStringArray() As String()
        Return LogDataAsValueStr
    End Function

    Private Sub ConvertToFormatedString()
        ' Allocates 36 slots, and both version branches below assign every index from 0 to 35.
        ReDim LogDataAsValueStr(NumberOfElementsAsValue - 1)
        ' Converts the decoded time back to seconds, so this slot holds that number as text rather
        ' than the raw words.
        LogDataAsValueStr(enShortTermLogIndex.AbsoluteTime) = ConvertVBDateTimeToSecondsfromYear2000(DateTimeAsValue)
        ' Formats date and time separately and joins them with " - ", giving the pattern
        ' dd/MM/yyyy - HH:mm:ss.
        LogDataAsValueStr(enShortTermLogIndex.FormatedTime) = DateTimeAsValue.ToString("dd/MM/yyyy") & " - " & DateTimeAsValue.ToString("HH:mm:ss")
        ' This value and the four accumulated values after it span two consecutive words each,
        ' passed lower index first. The fields from word 12 onward use one word each.
        LogDataAsValueStr(enShortTermLogIndex.InverterACPower) = fnConvert32bitSignedACPowerValueToString(RawLoggedData(2), RawLoggedData(3), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCInputAccumulated) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(RawLoggedData(4), RawLoggedData(5), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCOutputAccumulated) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(RawLoggedData(6), RawLoggedData(7), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.BatteryInAccumulated) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(RawLoggedData(8), RawLoggedData(9), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.BatteryOutAccumulated) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(RawLoggedData(10), RawLoggedData(11), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCVoltageAve) = fnConvertSignedDCVoltageValueToString(RawLoggedData(12), CommonScaleForDcVolts, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCVoltageMin) = fnConvertSignedDCVoltageValueToString(RawLoggedData(13), CommonScaleForDcVolts, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCVoltageMax) = fnConvertSignedDCVoltageValueToString(RawLoggedData(14), CommonScaleForDcVolts, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCMidVoltageAve) = fnConvertSignedDCVoltageValueToString(RawLoggedData(15), CommonScaleForDcVolts, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCMidVoltageMin) = fnConvertSignedDCVoltageValueToString(RawLoggedData(16), CommonScaleForDcVolts, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.DCMidVoltageMax) = fnConvertSignedDCVoltageValueToString(RawLoggedData(17), CommonScaleForDcVolts, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.InverterDCCurrent) = fnConvertSignedDCCurrentValueToString(RawLoggedData(18), CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.Shunt1Current) = fnConvertSignedDCCurrentValueToString(RawLoggedData(19), CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.Shunt2Current) = fnConvertSignedDCCurrentValueToString(RawLoggedData(20), CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.LoadACPowerAve) = fnConvertSignedACPowerValueToString(RawLoggedData(21), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2, False)
        LogDataAsValueStr(enShortTermLogIndex.LoadACPowerMax) = fnConvertSignedACPowerValueToString(RawLoggedData(22), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2, False)
        LogDataAsValueStr(enShortTermLogIndex.ACInputPower) = fnConvertSignedACPowerValueToString(RawLoggedData(23), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2, False)
        LogDataAsValueStr(enShortTermLogIndex.ACVoltage) = fnConvertSignedACVoltageValueToString(RawLoggedData(24), CommonScaleForAcVolts, False, 1)
        ' Frequency and state of charge are the only readings converted without a scale factor.
        LogDataAsValueStr(enShortTermLogIndex.ACFrequency) = fnConvertSignedACFrequencyValueInCentiHzToString(RawLoggedData(25), False, 2)
        LogDataAsValueStr(enShortTermLogIndex.TransformerTemperature) = fnConvertSignedTemperatureValueToString(RawLoggedData(26), CommonScaleForTemperature, False, 0)
        LogDataAsValueStr(enShortTermLogIndex.HeatsinkTemperature) = fnConvertSignedTemperatureValueToString(RawLoggedData(27), CommonScaleForTemperature, False, 0)
        LogDataAsValueStr(enShortTermLogIndex.BatteryTemperature) = fnConvertSignedBattTemperatureValueToString(RawLoggedData(28), CommonScaleForTemperature, False, 0, True)
        ' Format versions below 3 carry internal and ambient temperatures in words 29 and 30. From
        ' version 3 those words carry the two totals handled further down, and the temperature
        ' slots are left as empty strings.
        If InverterDetailedLoggedDataFormatVersionNumber < 3 Then
            LogDataAsValueStr(enShortTermLogIndex.InternalTemperature) = fnConvertSignedTemperatureValueToString(RawLoggedData(29), CommonScaleForTemperature, False, 0)
            LogDataAsValueStr(enShortTermLogIndex.AmbientTemperature) = fnConvertSignedTemperatureValueToString(RawLoggedData(30), CommonScaleForTemperature, False, 0)
        Else
            LogDataAsValueStr(enShortTermLogIndex.InternalTemperature) = ""
            LogDataAsValueStr(enShortTermLogIndex.AmbientTemperature) = ""
        End If
        LogDataAsValueStr(enShortTermLogIndex.StateofCharge) = fnConvertUnSignedSOCPercentageValueToString(RawLoggedData(31), False, 1)
        LogDataAsValueStr(enShortTermLogIndex.ACInputkWhAccumulated) = fnConvertUnSignedACEnergyValueInkWhToString(RawLoggedData(32), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.ACLoadkWhAccumulated) = fnConvertUnSignedACEnergyValueInkWhToString(RawLoggedData(33), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.Shunt1kWhAccumulated) = fnConvertSignedDCEnergyValueInKwhToString(RawLoggedData(34), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        LogDataAsValueStr(enShortTermLogIndex.Shunt2kWhAccumulated) = fnConvertSignedDCEnergyValueInKwhToString(RawLoggedData(35), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        ' The analogue inputs pass 1 as the last argument, where the other DC voltage slots pass
        ' 2.
        LogDataAsValueStr(enShortTermLogIndex.AnalogueIn1DCVoltage) = fnConvertSignedDCVoltageValueToString(RawLoggedData(36), CommonScaleForDcVolts, False, 1)
        LogDataAsValueStr(enShortTermLogIndex.AnalogueIn2DCVoltage) = fnConvertSignedDCVoltageValueToString(RawLoggedData(37), CommonScaleForDcVolts, False, 1)
        LogDataAsValueStr(enShortTermLogIndex.ACExportkWhAccumulated) = fnConvertUnSignedACEnergyValueInkWhToString(RawLoggedData(38), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If InverterDetailedLoggedDataFormatVersionNumber >= 3 Then
            ' &HFFFF in word 29 or 30 marks no reading, so the slot is set to an empty string
            ' instead of being converted.
            If RawLoggedData(29) = &HFFFF Then
                LogDataAsValueStr(enShortTermLogIndex.TotalKacoPower) = ""
            Else
                LogDataAsValueStr(enShortTermLogIndex.TotalKacoPower) = fnConvertSignedACPowerValueToString(RawLoggedData(29), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2, False)
            End If
            If RawLoggedData(30) = &HFFFF Then
                LogDataAsValueStr(enShortTermLogIndex.TotalKacoEnergy) = ""
            Else
                LogDataAsValueStr(enShortTermLogIndex.TotalKacoEnergy) = fnConvertUnSignedACEnergyValueInkWhToString(RawLoggedData(30), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
            End If
        Else
            ' Older formats carry no totals, so both slots become empty strings rather than
            ' staying Nothing.
            LogDataAsValueStr(enShortTermLogIndex.TotalKacoPower) = ""
            LogDataAsValueStr(enShortTermLogIndex.TotalKacoEnergy) = ""
        End If
    End Sub
    ''' <summary>
    ''' Joins every string, each followed by CRLF, and shows them in a single message box.
    ''' </summary>
    Public Sub DisplayData()
        Dim a As String = ""
        For x = 0 To LogDataAsValueStr.Length - 1
            a = a & LogDataAsValueStr(x) & vbCrLf
        Next
        MsgBox(a)
    End Sub
    ''' <summary>
    ''' Member order sets each string's slot in LogDataAsValueStr, so inserting a member shifts
    ''' every later index. The five scaling-factor members take values 36 to 40, past the end of the
    ''' 36-element array, and this class never uses them to index it.
    ''' </summary>
    Friend Enum enShortTermLogIndex
        AbsoluteTime
        FormatedTime
        InverterACPower
        DCInputAccumulated
        DCOutputAccumulated
        BatteryInAccumulated
        BatteryOutAccumulated
        DCVoltageAve
        DCVoltageMin
        DCVoltageMax
        DCMidVoltageAve
        DCMidVoltageMin
        DCMidVoltageMax
        InverterDCCurrent
        Shunt1Current
        Shunt2Current
        LoadACPowerAve
        LoadACPowerMax
        ACInputPower
        ACVoltage
        ACFrequency
        TransformerTemperature
        HeatsinkTemperature
        BatteryTemperature
        InternalTemperature
        AmbientTemperature
        StateofCharge
        ACInputkWhAccumulated
        ACLoadkWhAccumulated
        Shunt1kWhAccumulated
        Shunt2kWhAccumulated
        AnalogueIn1DCVoltage
        AnalogueIn2DCVoltage
        ACExportkWhAccumulated
        TotalKacoPower
        TotalKacoEnergy
        ACVoltScalingFactor
        ACCurrentScalingFactor
        DCVoltScalingFactor
        DCCurrentScalingFactor
        TemperatureScalingFactor
    End Enum

End Class
