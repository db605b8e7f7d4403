' A stand-in for the inverter library class Inverter.clsInverter, for this machine. Only the
' operational event value that mDataDisplay uses is given.

Namespace Inverter

    Public Class clsInverter

        Public Enum OperationalEventValue As UShort
            ' The message built from this value says the shutdown emergency override (SEO) is
            ' active. The operational event table (fnConvertOperationalEventValueToString) has no
            ' "not allowed" entry; code 78, "Digital Input - Emergency Shutdown Override active",
            ' is the entry whose text fits that message.
            SEO_NOT_ALLOWED_DEPRECIATED = 78
        End Enum

    End Class

End Namespace
