''' <summary>
''' Configuration to and from the unit: Get and Send (the buttons on the settings tabs and the
''' Settings menu items), the unit's login password and the installer-only service settings.
''' The passcode dialogue and SetConfiguration are in fclsMain.vb.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>The unit's configuration replaces the settings shown, after the offer to save them.</summary>
    Private Sub GetConfiguration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetInvertersConfig.Click, GetConfigurationToolStripMenuItem.Click
        If Not fnWouldYouLikToSaveConfigChanges() Then Exit Sub
        subgetInvertersconfiguration()
    End Sub

    Private Sub SetConfiguration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConfigureInverter.Click, SetConfigurationToolStripMenuItem.Click
        SetConfiguration(True, False)
    End Sub

    Private Sub btnSetLoginPassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetLoginPassword.Click
        ConfigureUserPassword()
    End Sub

    ''' <summary>
    ''' The installer code opens the installer-only service settings for five minutes
    ''' (InstallerOnlySS_Code); the periodic reads keep them open until InstallerOnlySsExpiryDate.
    ''' </summary>
    Private Sub btnInstallerOnlySS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInstallerOnlySS.Click
        If Not AskForInstallerOnlyPasscode() Then Exit Sub
        InstallerOnlySsExpiryDate = Now.AddMinutes(5)
        EnableOrDisableInstallerOnlyServiceSettings()
    End Sub

End Class
