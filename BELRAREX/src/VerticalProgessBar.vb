''' <summary>
''' A progress bar whose native window gets the vertical style, so it fills from bottom to top.
''' </summary>
Class VerticalProgessBar
    Inherits Windows.Forms.ProgressBar

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = (cp.Style Or &H4) 'PBS_VERTICAL
            Return cp
        End Get
    End Property

End Class
