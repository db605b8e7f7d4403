'The webclient class duh
Public Class WebClient
    Inherits Net.WebClient

    ''' <summary>
    ''' Zero means no override, so each request keeps its default timeout; any other value, in
    ''' milliseconds, is applied to every request this client makes.
    ''' </summary>
    Dim _TimeoutMS As Integer = 0

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal TimeoutMS As Integer)
        MyBase.New()
        _TimeoutMS = TimeoutMS
    End Sub

    Public WriteOnly Property setTimeout() As Integer
        Set(ByVal Value As Integer)
            _TimeoutMS = Value
        End Set
    End Property


    Protected Overrides Function GetWebRequest(ByVal address As System.Uri) As System.Net.WebRequest
        Dim wr As System.Net.WebRequest
        wr = MyBase.GetWebRequest(address)
        ' Nothing for an Integer is 0, so the override is skipped until a nonzero timeout is set;
        ' 5000 gives each request five seconds.
        If _TimeoutMS <> Nothing Then
            wr.Timeout = _TimeoutMS
        End If

        Return wr
    End Function

End Class
