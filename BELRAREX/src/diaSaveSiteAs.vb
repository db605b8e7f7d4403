' Collects a site folder name and a parent folder location, then accepts the dialog only when both
' pass checks. Forbidden characters and a leading space are blocked as keys are typed in
' tbSiteName. OK_Button_Click repeats those checks, because pasted text does not go through
' KeyPress one character at a time. It also requires the parent folder to exist and the combined
' folder not to exist yet.
Imports System.IO

Public Class diaSaveSiteAs

    ''' <summary>
    ''' Marking the key Handled discards it, so the character never reaches the text box.
    ''' </summary>
    Private Sub tbSiteName_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbSiteName.KeyPress

        If e.KeyChar = "\" Or e.KeyChar = "/" Or e.KeyChar = ":" _
        Or e.KeyChar = "*" Or e.KeyChar = "?" Or e.KeyChar = Chr(34) _
        Or e.KeyChar = "<" Or e.KeyChar = ">" Or e.KeyChar = "|" _
        Or e.KeyChar = "." Or e.KeyChar = "," Or e.KeyChar = ";" _
        Or e.KeyChar = "[" Or e.KeyChar = "]" Or e.KeyChar = "=" Then
            e.Handled = True
            ' The tooltip appears 5 pixels right of the box's left edge and 2.5 box-heights below
            ' its top, and it hides after 5000 ms.
            ToolTip1.Show("The ""Site Folder Name"" cannot contain any of the following characters:" + vbLf + Chr(13) + _
            " \ / : * ? "" < > | . , ; [ ] =", Me, tbSiteName.Location + New Point(5, 2.5 * tbSiteName.Height), 5000)
        ElseIf e.KeyChar = " " And tbSiteName.Text.Length = 0 Then
            e.Handled = True
            ToolTip1.Show("The ""Site Folder Name"" cannot start with a space:", Me, tbSiteName.Location + New Point(5, 2.5 * tbSiteName.Height), 5000)
        Else
            ' Any accepted key dismisses a warning tooltip that is still showing.
            ToolTip1.Hide(Me)
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Remove trailing \ character on folder
        If Strings.Right(tbFolderLocation.Text, 1) = "\" Then tbFolderLocation.Text = Strings.Left(tbFolderLocation.Text, tbFolderLocation.TextLength - 1)

        If tbSiteName.Text = "" Then
            ToolTip1.Show("The Site Folder Name cannot be blank.", Me, tbSiteName.Location + New Point(5, 2.5 * tbSiteName.Height), 5000)
            Exit Sub
        End If

        ' These are the same characters that the KeyPress filter blocks.
        If tbSiteName.Text.IndexOfAny("\/:*?""<>|.,;[]=".ToCharArray()) >= 0 Then
            ToolTip1.Show("The ""Site Folder Name"" cannot contain any of the following characters:" + vbLf + Chr(13) + _
            " \ / : * ? "" < > | . , ; [ ] =", Me, tbSiteName.Location + New Point(5, 2.5 * tbSiteName.Height), 5000)
            Exit Sub
        End If

        If tbSiteName.Text.StartsWith(" ") Then
            ToolTip1.Show("The ""Site Folder Name"" cannot start with a space:", Me, tbSiteName.Location + New Point(5, 2.5 * tbSiteName.Height), 5000)
            Exit Sub
        End If


        If Directory.Exists(tbFolderLocation.Text) Then

            ' For example, with "C:\Sites" and "Alpha", the dialog closes only if "C:\Sites\Alpha"
            ' is not an existing directory; otherwise it stays open for another name.
            If Not Directory.Exists(tbFolderLocation.Text + "\" + tbSiteName.Text) Then

                ' Setting DialogResult before Close makes a ShowDialog caller receive OK.
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            Else

                MessageBox.Show("The selected file/folder already exists." + vbCrLf + vbCrLf + _
                                "Please select a new name or folder location.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        Else

            MessageBox.Show("The selected folder location does not exist." + vbCrLf + vbCrLf + _
                            "Please select another folder location.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub butSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelectFolder.Click

        ' Every result except Cancel is accepted, but the path is copied only if that directory
        ' exists.
        If FolderBrowserDialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then

            If Directory.Exists(FolderBrowserDialog.SelectedPath) Then

                tbFolderLocation.Text = FolderBrowserDialog.SelectedPath

            End If

        End If

    End Sub

    Private Sub diaSaveSiteAs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
