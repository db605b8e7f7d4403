' Shows a help panel on how to reach context help, either at startup or on request, and also takes
' a passcode for a one-time R&D mode. A registry DWord decides whether the panel appears at
' startup, and the checkbox rewrites that value as soon as it is toggled. The closing handler runs
' however the form is closed, and in one-time R&D mode it sets the shared R&D flags from the
' passcode box.
Option Strict On

Public Class fclsHelpOnHelp

    Enum enViewMode
        OnStartUp
        FromBELRAREX
    End Enum


    Friend Sub display(ByVal ViewMode As enViewMode)
        ' At startup the form is modal and shows the don't-show controls. From BELRAREX it is
        ' modeless and reuses an open window.
        Select Case ViewMode
            Case enViewMode.OnStartUp
                gbHelpOnHelpControls.Visible = True
                Me.ShowDialog()
            Case enViewMode.FromBELRAREX
                gbHelpOnHelpControls.Visible = False
                If Me.Visible Then
                    Me.BringToFront()
                Else
                    Me.Show()
                End If
        End Select
    End Sub

    Friend Function IntialiseOrReadDisplayHelpOnStartUpRegKey() As Boolean

        ' Any value other than 0 or 1, such as the 2 given as the default argument, goes to Case
        ' Else, which writes 1 so the next start reads a known value.
        Select Case mRegistry.GetRegistryValueDWord("DisplayHelpOnStartUp", 2, "")
            Case 0  'do not display
                Return False
            Case 1  'dispay help
                Return True
            Case Else 'anything else, set it and return true
                mRegistry.SetRegistryValue("DisplayHelpOnStartUp", 1, "")
                Return True
        End Select

    End Function

    Private Sub cbDontShowHelpOnHelpOnStartUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDontShowHelpOnHelpOnStartUp.CheckedChanged

        ' The value is written on every toggle, not on close, so checking the box stores 0 and the
        ' next startup check returns False.
        If cbDontShowHelpOnHelpOnStartUp.Checked Then
            mRegistry.SetRegistryValue("DisplayHelpOnStartUp", 0, "")
        Else
            mRegistry.SetRegistryValue("DisplayHelpOnStartUp", 1, "")
        End If

    End Sub

    Private Sub btnContinueFromHelpOnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinueFromHelpOnHelp.Click
        Me.Close()
    End Sub

    Private Sub fclsHelpOnHelp_Closing() Handles MyBase.FormClosing

        ' With an empty passcode box both flags still become False, but no message is shown.
        If OneTimeRAndDMode Then
            Dim bPasswordOk As Boolean = False

            'test the password here
            bPasswordOk = CheckOneTimeRandDModePassword(tbFactoryModePassword.Text)

            If bPasswordOk = True Then


                OneTimeRAndDModePasswordOk = True
                RAndDModeEnabled = True

            Else
                If tbFactoryModePassword.Text <> "" Then
                    lblFactorySettings.Text = "Wrong Passcode!"
                    ' DoEvents lets the label repaint before Sleep blocks the UI thread, so the
                    ' message stays visible for a second before the form closes.
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(1000)
                End If
                OneTimeRAndDModePasswordOk = False
                RAndDModeEnabled = False
            End If
        End If
    End Sub

    Private Sub fclsHelpOnHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "How to Access Help - BELRAREX"
        Label1.Text = "When working with BELRAREX, context sensitive help is available by ""right clicking"" most tabs, buttons and headings.  " & vbCrLf & _
                      "Doing so will open a pertinent help panel on the right side of the screen."

        ' The passcode box and its label are made visible only in one-time R&D mode, since the
        ' closing handler reads the passcode only then.
        If OneTimeRAndDMode Then
            lblFactorySettings.Visible = True
            tbFactoryModePassword.Visible = True
        End If
    End Sub
End Class
