''' <summary>
''' Shows the given named destination name in a read-out text box as a non-modal window, and closes
''' with an OK result when the button is pressed.
''' </summary>
Public Class fclsDisplayRightClickHelpLinkName

    Friend Sub showNamedDestName(ByVal NameOfNamedDest As String)

        tbNameOfNamedDest.Text = NameOfNamedDest

        Me.BringToFront()
        Me.Show()

    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Records OK so any caller reading DialogResult after closing can tell the user confirmed.
        DialogResult = DialogResult.OK
        Me.Close() 'code that closes this window
    End Sub
End Class
