' A stand-in for what the inverter does with its login password and settings passcode (the
' program's fnAskForAndVerifyPasscode and ConfigureUserPassword). The configuration blocks need
' nothing here: the register store keeps what is written and returns it on read.
'   login     the program writes the 128-bit MD5 hash of the login password (32 ASCII characters,
'             space padded), one byte a word, at &H1F0000; the unit hashes the password it holds
'             at &HC0C5 (32 words, one character each) and answers at &H1F0010: 1 same, 0 not.
'   passcode  a nonzero word written at &HA002 is the settings passcode: the word becomes 1 when it
'             equals the unit's passcode at &HC200 (settings open), 0 when not. Writing 0 there
'             closes the settings again.
' Presets: the login password is the program's default, the settings passcode 1234.
Imports System.Security.Cryptography

Partial Public Class DeviceServer

    Public Const LoginPasswordAddress As UInteger = &HC0C5UI
    Public Const SettingsPasscodeAddress As UInteger = &HC200UI
    Public Const PasscodeStatusAddress As UInteger = &HA002UI
    Public Const LoginHashAddress As UInteger = &H1F0000UI
    Public Const LoginStatusAddress As UInteger = &H1F0010UI

    Private Sub LoadLoginAndPasscodePresets()
        Dim password = "Dalsalio SP PRO".PadRight(32)
        For i = 0 To 31
            Registers(LoginPasswordAddress + CUInt(i)) = CUShort(AscW(password(i)))
        Next
        Registers(SettingsPasscodeAddress) = 1234
    End Sub

    ''' <summary>Answers a login hash or a settings passcode written (Registers locked).</summary>
    Private Sub TakeLoginOrPasscodeLocked(address As UInteger, n As Integer)
        If address = PasscodeStatusAddress AndAlso n = 1 AndAlso Registers(address) <> 0 Then
            Registers(address) = If(Registers(address) = ReadWordLocked(SettingsPasscodeAddress), 1US, 0US)
        ElseIf address = LoginHashAddress AndAlso n = 16 Then
            Dim password(31) As Byte
            For i = 0 To 31
                password(i) = CByte(ReadWordLocked(LoginPasswordAddress + CUInt(i)) And &HFF)
            Next
            Dim hash = MD5.Create().ComputeHash(password)
            Dim same = True
            For i = 0 To 15
                same = same AndAlso Registers(address + CUInt(i)) = hash(i)
            Next
            Registers(LoginStatusAddress) = If(same, 1US, 0US)
        End If
    End Sub

End Class
