' Shows the help PDF in an embedded viewer control and keeps the help window's position between
' sessions. Load creates the viewer and restores the saved bounds, DisplayDoc loads the help file
' the first time it is needed and jumps to a named destination, and FormClosing disposes the
' viewer and writes the bounds back to the registry. DisplayDoc uses the viewer, so it expects
' Load to have run first.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports AxAcroPDFLib
Imports System.IO
Imports Microsoft.Win32


Public Class fclsPDFHelpViewer

    ''' <summary>
    ''' Declared without a type, so it holds an Object, and calls such as setNamedDest and dispose
    ''' are late-bound.
    ''' </summary>
    Friend AxAcroPDFViewer = Nothing


    Private Sub fclsPDFHelpViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SuspendLayout()
        Me.Text = "Help - BELRAREX"
        If AxAcroPDFViewer Is Nothing Then
            AxAcroPDFViewer = New AxAcroPDFLib.AxAcroPDF
            CType(AxAcroPDFViewer, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(AxAcroPDFViewer, AxAcroPDFLib.AxAcroPDF).Parent = Me
            CType(AxAcroPDFViewer, AxAcroPDFLib.AxAcroPDF).Dock = DockStyle.Fill
            CType(AxAcroPDFViewer, System.ComponentModel.ISupportInitialize).EndInit()
        End If
        ' Even when this returns False, it has already set WindowState from the saved value.
        If GetLastWindowPosition() Then
            'nothing to do here
        Else
            ' Falls back to the right half of the working area. For example, a 1920x1040 area
            ' gives location (960, 0) and size 960x1040.
            Me.Location = New Point(My.Computer.Screen.WorkingArea.Width / 2, 0)
            Me.Height = My.Computer.Screen.WorkingArea.Height
            Me.Width = My.Computer.Screen.WorkingArea.Width / 2
        End If
        Me.ResumeLayout()
    End Sub

    Friend Sub DisplayDoc(ByVal NamedDestination As String)
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

        Try
            ' A src of Nothing means no file has been loaded yet, so the PDF is loaded only once
            ' and later calls just navigate.
            If CType(AxAcroPDFViewer, AxAcroPDFLib.AxAcroPDF).src Is Nothing Then
                If IO.File.Exists(HelpFile_NameAndPath) Then
                    CType(AxAcroPDFViewer, AxAcroPDFLib.AxAcroPDF).LoadFile(HelpFile_NameAndPath)
                    CType(AxAcroPDFViewer, AxAcroPDFLib.AxAcroPDF).setView("FitH")

                Else
                    MessageBox.Show("The BELRAREX/SP PRO Help Document is missing!" & ChrW(13) & ChrW(10) & ChrW(13) & ChrW(10) &
                                    "Try reinstalling BELRAREX to resolve this problem.", "BELRAREX",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' Handles pending messages so the control can take in the load before the named
                ' destination is set.
                Application.DoEvents()
            End If
            ' Any failure here or above, including a viewer that cannot be created or used, is
            ' handled by the Catch below.
            AxAcroPDFViewer.setNamedDest(NamedDestination)
        Catch
            MessageBox.Show("The BELRAREX context specific help system is not operating correctly!" & ChrW(13) & ChrW(10) & ChrW(13) & ChrW(10) &
                            "Please install ""Adobe Acrobat"" or ""Adobe Reader"" of version 7 or higher for the BELRAREX help system to function correctly.",
                            "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub fclsPDFHelpViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If AxAcroPDFViewer IsNot Nothing Then
            ' The position is saved only when the viewer exists, which means only after Load has
            ' run.
            AxAcroPDFViewer.dispose()
            SaveLastWindowPosition()
        End If
    End Sub


    Private Function GetLastWindowPosition() As Boolean
        Dim x As Integer
        Dim y As Integer
        Dim height As Integer
        Dim width As Integer

        ' 9999 is the default passed in for a missing value, and the check below treats it as
        ' absent.
        x = mRegistry.GetRegistryValueDWord("HelpLeft", 9999, "WindowState")
        y = mRegistry.GetRegistryValueDWord("HelpTop", 9999, "WindowState")
        width = mRegistry.GetRegistryValueDWord("HelpWidth", 9999, "WindowState")
        height = mRegistry.GetRegistryValueDWord("HelpHeight", 9999, "WindowState")
        Dim WindowState As Integer
        WindowState = mRegistry.GetRegistryValueDWord("HelpWindowState", FormWindowState.Normal, "WindowState")
        If WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

        ' Saved bounds are applied only if all four values were found and the rectangle is visible
        ' on some screen. Otherwise the caller uses its default layout.
        If Not x = 9999 And Not y = 9999 And Not width = 9999 And Not height = 9999 Then
            Dim rec As Rectangle
            rec = New Rectangle(x, y, width, height)
            If IsVisibleOnAnyScreen(rec) Then
                Me.Left = x
                Me.Top = y
                Me.Width = width
                Me.Height = height
                Return True
            End If
        End If
        Return False
    End Function

    Sub SaveLastWindowPosition()
        Select Case Me.WindowState
            Case FormWindowState.Normal
                SetRegistryDWORD("HelpLeft", Me.Left, "WindowState")
                SetRegistryDWORD("HelpTop", Me.Top, "WindowState")
                SetRegistryDWORD("HelpHeight", Me.Height, "WindowState")
                SetRegistryDWORD("HelpWidth", Me.Width, "WindowState")
            ' When the form is maximized or minimized, RestoreBounds gives its normal size and
            ' place. Those bounds are what a maximized window returns to.
            Case Else
                SetRegistryDWORD("HelpLeft", Me.RestoreBounds.Left, "WindowState")
                SetRegistryDWORD("HelpTop", Me.RestoreBounds.Top, "WindowState")
                SetRegistryDWORD("HelpHeight", Me.RestoreBounds.Height, "WindowState")
                SetRegistryDWORD("HelpWidth", Me.RestoreBounds.Width, "WindowState")
        End Select
        ' A minimized state is also written, but on load any state other than Maximized becomes
        ' Normal.
        SetRegistryDWORD("HelpWindowState", Me.WindowState, "WindowState")
    End Sub

End Class
