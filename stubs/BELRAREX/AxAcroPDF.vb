' A stand-in for the Acrobat PDF ActiveX control wrapper (AxAcroPDFLib.AxAcroPDF), for this
' machine. No PDF renderer exists here, so the control shows, in a label, the file and the section
' (named destination) it was asked to display. dispose() is the inherited Control.Dispose.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

' It sits in the program's own namespace (BELRAREX.AxAcroPDFLib): code written as
' AxAcroPDFLib.AxAcroPDF finds it, while the file-level "Imports AxAcroPDFLib.AxAcroPDF" in
' mFileAndFolderFunctions.vb stays unbound, so the control's Left/Right properties do not hide the
' string functions Left and Right there.
Namespace AxAcroPDFLib

    Public Class AxAcroPDF
        Inherits Control
        Implements ISupportInitialize

        Private srcValue As String = Nothing
        Private NamedDestValue As String = ""
        Private ReadOnly lblShown As New Label

        Public Sub New()
            lblShown.Dock = DockStyle.Fill
            lblShown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Controls.Add(lblShown)
        End Sub

        ''' <summary>
        ''' The file last loaded; Nothing until LoadFile has been called.
        ''' </summary>
        Public ReadOnly Property src() As String
            Get
                Return srcValue
            End Get
        End Property

        ''' <summary>
        ''' Records the file to show and returns whether it exists.
        ''' </summary>
        Public Function LoadFile(ByVal FileName As String) As Boolean
            srcValue = FileName
            ShowRequest()
            Return File.Exists(FileName)
        End Function

        ''' <summary>
        ''' The zoom mode has no meaning for a label, so it is accepted and ignored.
        ''' </summary>
        Public Sub setView(ByVal View As String)
        End Sub

        Public Sub setNamedDest(ByVal NamedDest As String)
            NamedDestValue = NamedDest
            ShowRequest()
        End Sub

        Private Sub ShowRequest()
            lblShown.Text = "File: " & srcValue & vbCrLf & "Section: " & NamedDestValue
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
