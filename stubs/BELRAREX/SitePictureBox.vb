' A stand-in for one member that fails here: PictureBox.ImageLocation on the main window's site
' pictures. Mono loads an ImageLocation through one download per picture box, so a second set while
' the first load still runs (a site opened right after the default one) throws
' NotSupportedException, and its synchronous load hands the path to GDI+, which takes no "\".
' This box loads the file at once, reading it through a stream so that MONO_IOMAP maps the path.
Imports System.IO

Public Class SitePictureBox
    Inherits System.Windows.Forms.PictureBox

    Public Shadows Property ImageLocation As String
        Get
            Return MyBase.ImageLocation
        End Get
        Set(ByVal value As String)
            WaitOnLoad = True
            Try
                MyBase.ImageLocation = value
            Catch
                Try
                    Image = Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(value)))
                Catch
                    Image = ErrorImage
                End Try
            Finally
                WaitOnLoad = False
            End Try
        End Set
    End Property

End Class
