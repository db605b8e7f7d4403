' A stand-in for the FTDI D2XX driver declarations (D2XX_Unit_NET), for this machine.
' No FTDI device or D2XX library exists here, so the device count is always 0, and Sleep is a
' plain thread sleep.
Imports System.Threading

Module D2XX_Unit_NET

    Friend Const FT_OK As Integer = 0

    Friend FT_Status As Integer
    Friend FT_Device_Count As Integer

    ''' <summary>
    ''' Pauses the calling thread for the given number of milliseconds.
    ''' </summary>
    Friend Sub Sleep(ByVal Milliseconds As Integer)
        Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>
    ''' Reports the number of FTDI devices attached. On this machine there are none, so Count is
    ''' set to 0 and FT_OK is returned whatever the buffer and flags are.
    ''' </summary>
    Friend Function FT_GetNumberOfDevices(ByRef Count As Integer, ByVal Buffer As String, ByVal Flags As Integer) As Integer
        Count = 0
        Return FT_OK
    End Function

End Module
