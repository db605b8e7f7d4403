''' <summary>
''' Shows a message box without blocking the calling thread.
''' </summary>
Public Class clsMessageBoxOnNewThread

    Private textToBeDisplayedInMessageBox As String

    Public Sub show(ByVal TextToDisp As String, Optional ByVal MessageBoxIcon As MessageBoxIcon = MessageBoxIcon.Exclamation)
        ' Each started thread is given its own copy of the text, so a second show call made before
        ' it runs does not change the text of the first box.
        textToBeDisplayedInMessageBox = TextToDisp

        ' A new Thread is foreground by default, so the process stays up until the box is closed.
        ' The box shows the icon asked for.
        Dim newThread As New Threading.Thread(Sub() MessageBox.Show(TextToDisp, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon))

        ' Start the new thread
        newThread.Start()
    End Sub

    Public Sub subLowLevelShowMessageBoxExclamation()
        MessageBox.Show(textToBeDisplayedInMessageBox, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


    End Sub

    Public Sub subLowLevelShowMessageBoxInformation()
        MessageBox.Show(textToBeDisplayedInMessageBox, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub

    Public Sub subLowLevelShowMessageBoxWarning()
        MessageBox.Show(textToBeDisplayedInMessageBox, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)


    End Sub
End Class
