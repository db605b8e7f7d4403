''' <summary>
''' The start-up splash that the application framework shows while fclsMain loads. The logo is the
''' program's own icon; the background is the embedded waves picture.
''' </summary>
Public Class SplashScreen_BelraRex

    Public Sub New()
        InitializeComponent()
        Dim IconStream As System.IO.Stream = GetType(SplashScreen_BelraRex).Assembly.GetManifestResourceStream("BELRAREX.IconForMainForm.ico")
        If IconStream IsNot Nothing Then
            Using AppIcon As New Icon(IconStream, 64, 64)
                PictureBox1.Image = AppIcon.ToBitmap()
            End Using
            IconStream.Close()
        End If
        subExtractEmbeddedImagesFromResources()
        Me.BackgroundImage = bmpSplashWaves
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    ''' <summary>
    ''' Shows what the start-up is doing. The splash may be on its own thread, and may already be
    ''' gone when a late caller reaches it.
    ''' </summary>
    Friend Sub UpdateLoadingLabel(ByVal LoadingText As String)
        If Me.IsDisposed Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateLoadingLabel), LoadingText)
        Else
            lblLoading.Text = LoadingText
            lblLoading.Refresh()
        End If
    End Sub

End Class
