''' <summary>
''' One operational or alert event log record. Words 0 and 1 hold the timestamp as seconds from the
''' logging epoch (low word first) and word 2 the event code; any further words of the entry are
''' kept but not shown. The raw words are decoded at construction into the strings written under
''' the event CSV header.
''' </summary>
Public Class clsEventRecord

#Region "Class Members"
    Private RawLoggedData() As UInt16
    Private DateTimeAsValue As Date
    Private EventType As enEventType
    Private LogDataAsValueStr() As String
    Private Const NumberOfElementsAsValue As Int16 = 5
#End Region

    ''' <summary>
    ''' Matches the event type codes of fnConvertEventTypeValueValueToString.
    ''' </summary>
    Public Enum enEventType
        Operational = 0
        Alert = 1
    End Enum

    ''' <summary>
    ''' TimeOffsetInSeconds is added to the logged timestamp; the download passes 0.
    ''' </summary>
    Public Sub New(ByVal ShortArray() As UInt16, ByVal TypeOfEvent As enEventType, ByVal TimeOffsetInSeconds As Long)
        RawLoggedData = ShortArray
        EventType = TypeOfEvent
        DateTimeAsValue = ConvertSecondsfromYear2000ToVBDateTime(RawLoggedData(0), RawLoggedData(1)).AddSeconds(TimeOffsetInSeconds)
        ConvertToFormatedString()
    End Sub

    ReadOnly Property DateTimeStamp() As Date
        Get
            Return DateTimeAsValue
        End Get
    End Property

    Public Function LogDataAsStringArray() As String()
        Return LogDataAsValueStr
    End Function

    Private Sub ConvertToFormatedString()
        ReDim LogDataAsValueStr(NumberOfElementsAsValue - 1)
        LogDataAsValueStr(enEventLogIndex.AbsoluteTime) = ConvertVBDateTimeToSecondsfromYear2000(DateTimeAsValue)
        LogDataAsValueStr(enEventLogIndex.FormatedTime) = DateTimeAsValue.ToString("dd/MM/yyyy") & " - " & DateTimeAsValue.ToString("HH:mm:ss")
        LogDataAsValueStr(enEventLogIndex.EventType) = fnConvertEventTypeValueValueToString(EventType)
        LogDataAsValueStr(enEventLogIndex.EventCode) = RawLoggedData(2).ToString
        If EventType = enEventType.Alert Then
            LogDataAsValueStr(enEventLogIndex.EventDescription) = fnConvertAlertEventValueToString(RawLoggedData(2))
        Else
            LogDataAsValueStr(enEventLogIndex.EventDescription) = fnConvertOperationalEventValueToRenamedString(RawLoggedData(2))
        End If
    End Sub

    ''' <summary>
    ''' Member order is the column order in LogDataAsValueStr, so the event CSV template must have
    ''' this many columns in this order.
    ''' </summary>
    Friend Enum enEventLogIndex
        AbsoluteTime
        FormatedTime
        EventType
        EventCode
        EventDescription
    End Enum

End Class
