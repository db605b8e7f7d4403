' A stand-in for the MpgParser library (MpgParser_namespace.MpgParser), for this machine. Only the
' inverter-model enum that the firmware form uses is given. Its values are the string-inverter
' support bits (enStringInverterSupport), because the form compares them with
' StringInverterToSupportInLoadedFirmware.

Namespace Global.MpgParser_namespace

    Public Class MpgParser

        Public Enum eMpgInverterModel As UShort
            PowadorEtc = 1
            ABB = 2
            Fronius = 4
            SelectSun = 8
        End Enum

    End Class

End Namespace
