''' <summary>
''' The File menu's firmware update and remote modem programmer.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>
    ''' Opens the firmware update on the unit, connecting first if need be, as the Easy Start
    ''' page does. The form is the default instance, the one the multi-phase scan and the service
    ''' tab's restart address; it is disposed on closing so that each opening starts afresh. The
    ''' link stays as it is afterwards.
    ''' </summary>
    Private Sub mnuFirmwareUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFirmwareUpdate.Click
        If ConnectionStatus = enConnectionStatus.Disconnected Then subConnectToInverterFromFileMenu(enConnectionPurpose.FirmwareUpdateOnly)
        If ConnectionStatus <> enConnectionStatus.Connected Then Exit Sub
        subShowFirmwareUpdate(fclsFirmwareUpdate, Me)
        fclsFirmwareUpdate.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the firmware update on the connected unit (from the File menu and Easy Start's
    ''' firmware page): the installer passcode first where the region asks for it (not in R&amp;D
    ''' mode), and with several units their firmware scanned and a warning when the versions
    ''' differ, which does not stop the update.
    ''' </summary>
    Friend Sub subShowFirmwareUpdate(ByVal Update As fclsFirmwareUpdate, ByVal Owner As IWin32Window)
        If UnitRegionType > 0 And RAndDModeEnabled = False Then
            If Not AskForInstallerOnlyPasscode("Required when changing firmware of a Solar Hybrid (AS4777.2:2020) system.") Then Exit Sub
        End If
        If mMultiPhase.MultiPhaseListOfSerials IsNot Nothing AndAlso mMultiPhase.MultiPhaseListOfSerials.Length > 1 Then
            ScanAllInverterFirmwareVersions()
            ' The mismatch warning does not stop the update; the dialog still opens.
            If MultiPhaseAllFirmwareNotSame_SPPRO Or MultiPhaseAllFirmwareNotSame_ACC Then
                MsgBox("ATTENTION: Not all firmware versions are the same." & vbCrLf & vbCrLf & "An update is recommended.")
            End If
        End If
        Update.ShowDialog(Owner)
    End Sub

    Private Sub mnuProgramRemoteModem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuProgramRemoteModem.Click
        Using Programmer As New fclsProgramRemoteModem
            Programmer.ShowDialog(Me)
        End Using
    End Sub

End Class
