Public Class clsEventRecord
    Public Enum enEventType
        Operational = 0
        Alert = 1
    End Enum
    Public Sub New(ByVal raw() As UInt16, ByVal t As enEventType, ByVal x As Long)
    End Sub
    ReadOnly Property DateTimeStamp() As Date
    Public Function LogDataAsStringArray() As String()
        Return Nothing
    End Function
End Class
Public Class clsLongTermRecord
    Public Sub New(ByVal raw() As UInt16)
    End Sub
    ReadOnly Property DateTimeStamp() As Date
    Public Function LogDataAsStringArray() As String()
        Return Nothing
    End Function
End Class
