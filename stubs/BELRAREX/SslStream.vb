Imports System.Net.Security
Imports System.Security.Authentication

''' <summary>
''' Stands in for one member that fails under Mono, SslStream.HashStrength: Mono's TLS names no hash
''' algorithm for any cipher and then throws when asked for its strength, which the relay login
''' (mSelectLive) records. In the program's namespace this class takes the place of the framework's
''' SslStream for mSelectLive; the strength is 0 when no hash algorithm is named.
''' </summary>
Public Class SslStream
    Inherits System.Net.Security.SslStream

    Public Sub New(ByVal InnerStream As IO.Stream, ByVal LeaveInnerStreamOpen As Boolean, ByVal UserCertificateValidationCallback As RemoteCertificateValidationCallback, ByVal UserCertificateSelectionCallback As LocalCertificateSelectionCallback)
        MyBase.New(InnerStream, LeaveInnerStreamOpen, UserCertificateValidationCallback, UserCertificateSelectionCallback)
    End Sub

    Public Overrides ReadOnly Property HashStrength As Integer
        Get
            If HashAlgorithm = HashAlgorithmType.None Then Return 0
            Return MyBase.HashStrength
        End Get
    End Property

End Class
