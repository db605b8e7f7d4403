' A stand-in for one member that fails here: SerialPort.ReadExisting on the remote modem
' programmer's port. Mono's ReadExisting reads with the port's read timeout (infinite) even when
' nothing has come in, so with no modem answering the programmer waits for ever instead of reading
' "". This port returns "" when nothing is waiting, as the program expects.
Imports System.ComponentModel

Public Class ModemSerialPort
    Inherits System.IO.Ports.SerialPort

    Public Sub New(ByVal Container As IContainer)
        MyBase.New(Container)
    End Sub

    Public Shadows Function ReadExisting() As String
        If BytesToRead = 0 Then Return ""
        Return MyBase.ReadExisting()
    End Function

End Class
