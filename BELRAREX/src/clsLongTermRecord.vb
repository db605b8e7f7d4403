''' <summary>
''' One daily summary (long-term) log record. Words 0 and 1 hold the timestamp as seconds from the
''' logging epoch (low word first). From word 2 on the record holds the day's totals in the order of
''' the Today block (&amp;HA0AF onward, as shown by subDisplayData_TodaySubTab), and, as in
''' clsShortTermRecord, the last five words are the AC volts, AC current, DC volts, DC current and
''' temperature scale factors. Totals that would fall on the scale factors of a short entry are left
''' empty.
''' </summary>
Public Class clsLongTermRecord

#Region "Class Members"
    ''' <summary>
    ''' The whole entry as passed in; it is kept by reference, and the scale factors are read from
    ''' its end, so entries of any length up to the full 36 words decode.
    ''' </summary>
    Private RawLoggedData() As UInt16
    Private DateTimeAsValue As Date
    Private CommonScaleForAcVolts As Double
    Private CommonScaleForAcCurrent As Double
    Private CommonScaleForDcVolts As Double
    Private CommonScaleForDcCurrent As Double
    Private CommonScaleForTemperature As Double
    Private LogDataAsValueStr() As String
    ''' <summary>
    ''' Must equal the number of enLongTermLogIndex members, 26 from AbsoluteTime to Kaco5kWh, or
    ''' ConvertToFormatedString writes past the array.
    ''' </summary>
    Private Const NumberOfElementsAsValue As Int16 = 26
    ''' <summary>
    ''' Word of the record that holds Today block word 0 (DC kWh in, low word).
    ''' </summary>
    Private Const FirstTotalWord As Integer = 2
#End Region

    Public Sub New(ByVal ShortArray() As UInt16)
        RawLoggedData = ShortArray
        ' Unlike clsEventRecord, no time offset is added, so AbsoluteTime and FormatedTime are
        ' written from the logged timestamp as it stands.
        DateTimeAsValue = ConvertSecondsfromYear2000ToVBDateTime(RawLoggedData(0), RawLoggedData(1))
        ' The scale factors are taken from the end, so an entry shorter than five words throws
        ' here before any total is decoded.
        CommonScaleForAcVolts = RawLoggedData(RawLoggedData.Length - 5)
        CommonScaleForAcCurrent = RawLoggedData(RawLoggedData.Length - 4)
        CommonScaleForDcVolts = RawLoggedData(RawLoggedData.Length - 3)
        CommonScaleForDcCurrent = RawLoggedData(RawLoggedData.Length - 2)
        CommonScaleForTemperature = RawLoggedData(RawLoggedData.Length - 1)
        ConvertToFormatedString()
    End Sub

    ReadOnly Property DateTimeStamp() As Date
        Get
            Return DateTimeAsValue
        End Get
    End Property

    ''' <summary>
    ''' Callers get this instance's array itself, so any change they make to it shows in later
    ''' calls.
    ''' </summary>
    Public Function LogDataAsStringArray() As String()
        Return LogDataAsValueStr
    End Function

    ''' <summary>
    ''' True when Today block words TodayWord to TodayWord + WordCount - 1 lie before the scale
    ''' factors.
    ''' </summary>
    Private Function IsLogged(ByVal TodayWord As Integer, ByVal WordCount As Integer) As Boolean
        ' The scale factors start at word Length - 5, so the last word a total needs must lie
        ' before them. Example: a 12-word entry has them at words 7-11; IsLogged(2, 2) checks word
        ' 5 and passes, IsLogged(4, 2) checks word 7 and fails, so DCkWhNet and every later column
        ' stay empty.
        Return FirstTotalWord + TodayWord + WordCount - 1 < RawLoggedData.Length - 5
    End Function

    ''' <summary>
    ''' Record word holding Today block word TodayWord.
    ''' </summary>
    Private Function W(ByVal TodayWord As Integer) As UInt16
        ' There is no bounds check here; every call in ConvertToFormatedString is guarded by
        ' IsLogged over the same words.
        Return RawLoggedData(FirstTotalWord + TodayWord)
    End Function

    Private Sub ConvertToFormatedString()
        ReDim LogDataAsValueStr(NumberOfElementsAsValue - 1)
        ' ReDim leaves String elements as Nothing, so every column is set to an empty string
        ' first; totals that IsLogged skips then reach the CSV as empty fields.
        For Index As Integer = 0 To NumberOfElementsAsValue - 1
            LogDataAsValueStr(Index) = ""
        Next
        LogDataAsValueStr(enLongTermLogIndex.AbsoluteTime) = ConvertVBDateTimeToSecondsfromYear2000(DateTimeAsValue)
        LogDataAsValueStr(enLongTermLogIndex.FormatedTime) = DateTimeAsValue.ToString("dd/MM/yyyy") & " - " & DateTimeAsValue.ToString("HH:mm:ss")

        ' The five two-word totals take Today block words 0-9 in pairs, and each pair goes to its
        ' column through the same W offsets, so a pair is only decoded when both of its words are
        ' present.
        If IsLogged(0, 2) Then LogDataAsValueStr(enLongTermLogIndex.DCkWhIn) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(W(0), W(1), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(2, 2) Then LogDataAsValueStr(enLongTermLogIndex.DCkWhOut) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(W(2), W(3), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        ' Net uses the signed two-word conversion, while the in and out totals beside it use the
        ' unsigned one.
        If IsLogged(4, 2) Then LogDataAsValueStr(enLongTermLogIndex.DCkWhNet) = fnConvert32bitSignedDCEnergyValueInKwhToStringAndFlipSign(W(4), W(5), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(6, 2) Then LogDataAsValueStr(enLongTermLogIndex.BatteryInkWh) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(W(6), W(7), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(8, 2) Then LogDataAsValueStr(enLongTermLogIndex.BatteryOutkWh) = fnConvert32bitUnSignedDCEnergyValueInKwhToString(W(8), W(9), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        ' From Today word 10 on, each total is one word, and its column index is the Today word
        ' minus 3, for example word 10 to column 7 and word 28 to column 25.
        If IsLogged(10, 1) Then LogDataAsValueStr(enLongTermLogIndex.InverterDCkWh) = fnConvertSignedDCEnergyValueInKwhToString(W(10), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(11, 1) Then LogDataAsValueStr(enLongTermLogIndex.Shunt1kWh) = fnConvertSignedDCEnergyValueInKwhToString(W(11), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(12, 1) Then LogDataAsValueStr(enLongTermLogIndex.Shunt2kWh) = fnConvertSignedDCEnergyValueInKwhToString(W(12), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        ' The float and run-hour totals use no scale factors and are passed through the
        ' minutes-to-hours conversion.
        If IsLogged(13, 1) Then LogDataAsValueStr(enLongTermLogIndex.FloatHours) = fnConvertTimeInMinutesValueToHoursString(W(13), False, 2)
        If IsLogged(14, 1) Then LogDataAsValueStr(enLongTermLogIndex.TimeFloatAchieved) = fnConvertTimethatfloatwasachievedToString(W(14))
        ' AC totals are scaled by the AC volts and current factors, while the DC totals above use
        ' the DC pair.
        If IsLogged(15, 1) Then LogDataAsValueStr(enLongTermLogIndex.ACLoadkWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(15), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(16, 1) Then LogDataAsValueStr(enLongTermLogIndex.ACInputkWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(16), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(17, 1) Then LogDataAsValueStr(enLongTermLogIndex.ACInputHours) = fnConvertTimeInMinutesValueToHoursString(W(17), False, 2)
        If IsLogged(18, 1) Then LogDataAsValueStr(enLongTermLogIndex.InverterRunHours) = fnConvertTimeInMinutesValueToHoursString(W(18), False, 2)
        If IsLogged(19, 1) Then LogDataAsValueStr(enLongTermLogIndex.ACExportkWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(19), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(20, 1) Then LogDataAsValueStr(enLongTermLogIndex.Shunt1PeakPower) = fnConvertSignedDCPowerValueToString(W(20), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(21, 1) Then LogDataAsValueStr(enLongTermLogIndex.Shunt2PeakPower) = fnConvertSignedDCPowerValueToString(W(21), CommonScaleForDcVolts, CommonScaleForDcCurrent, False, 2)
        If IsLogged(22, 1) Then LogDataAsValueStr(enLongTermLogIndex.TotalKacokWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(22), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        ' Peak AC power uses the signed power conversion rather than the unsigned energy
        ' conversion of the AC totals around it.
        If IsLogged(23, 1) Then LogDataAsValueStr(enLongTermLogIndex.TotalKacoPeakPower) = fnConvertSignedACPowerValueToStringAndRemoveSign(W(23), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(24, 1) Then LogDataAsValueStr(enLongTermLogIndex.Kaco1kWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(24), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(25, 1) Then LogDataAsValueStr(enLongTermLogIndex.Kaco2kWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(25), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(26, 1) Then LogDataAsValueStr(enLongTermLogIndex.Kaco3kWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(26), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        If IsLogged(27, 1) Then LogDataAsValueStr(enLongTermLogIndex.Kaco4kWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(27), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
        ' Today word 28 sits at entry word 30, so only an entry of 36 words or more, with its
        ' scale factors at 31-35, fills this last column.
        If IsLogged(28, 1) Then LogDataAsValueStr(enLongTermLogIndex.Kaco5kWh) = fnConvertUnSignedACEnergyValueInkWhToString(W(28), CommonScaleForAcVolts, CommonScaleForAcCurrent, False, 2)
    End Sub

    ''' <summary>
    ''' Member order is the column order in LogDataAsValueStr, so the daily summary CSV template
    ''' must have this many columns in this order.
    ''' </summary>
    Friend Enum enLongTermLogIndex
        ''' <summary>
        ''' Columns 0 and 1 come from the timestamp; DCkWhIn through BatteryOutkWh take two Today
        ''' words each, and every later column takes one, in Today block order.
        ''' </summary>
        AbsoluteTime
        FormatedTime
        DCkWhIn
        DCkWhOut
        DCkWhNet
        BatteryInkWh
        BatteryOutkWh
        InverterDCkWh
        Shunt1kWh
        Shunt2kWh
        FloatHours
        TimeFloatAchieved
        ACLoadkWh
        ACInputkWh
        ACInputHours
        InverterRunHours
        ACExportkWh
        Shunt1PeakPower
        Shunt2PeakPower
        TotalKacokWh
        TotalKacoPeakPower
        Kaco1kWh
        Kaco2kWh
        Kaco3kWh
        Kaco4kWh
        Kaco5kWh
    End Enum

End Class
