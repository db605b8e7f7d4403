Imports BELRAREX.mGLOBALS
Imports BELRAREX.FirmwareGlobals

''' <summary>
''' The firmware update form's right-click help, its Close button, the current version's build
''' details, the keep-alive timer and the unit's reset frame.
''' </summary>
Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A right click on the form or one of its steps opens the help at the firmware update.
    ''' </summary>
    Private Sub fclsFirmwareUpdate_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) _
    Handles Me.MouseDown, _
    lblFirmwareStep1.MouseDown, lblFirmwareStep2.MouseDown, lblFirmwareStep3.MouseDown, _
    rbOpenSPPROFlashEmbedded.MouseDown, btnOpenSPPROFlashFile.MouseDown, _
    gbStringInverterSupport.MouseDown, rbPowador.MouseDown, rbABB.MouseDown, rbFronius.MouseDown, rbSelectSun.MouseDown, _
    gbFirmwareDetails.MouseDown, gbOldFirmwareDetails.MouseDown, btnProgramSPPRO.MouseDown, chkAutoReset.MouseDown, _
    lblResetWarning.MouseDown, btnResetInverterNow.MouseDown, lblFirmwareResetTime.MouseDown, dtpFirmwareResetTime.MouseDown, btnResetInverterScheduled.MouseDown, _
    btnClose.MouseDown

        If e.Button = MouseButtons.Right Then
            fclsMain.DisplayHelpDoc(".indd:FirmwareUpdate")
        End If
    End Sub

    ''' <summary>Also closes the form when it is not shown as a dialog.</summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>Shows when the unit's present firmware was built (the label's tooltip).</summary>
    Private Sub lblOldVersionInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblOldVersionInfo.Click
        If lblOldVersionInfo.Text <> "" Then MsgBox(lblOldVersionInfo.Text & vbCrLf & CurrentVersionTooltip, MsgBoxStyle.Information, gbOldFirmwareDetails.Text)
    End Sub

    ''' <summary>
    ''' While the form is open the main window's periodic reads are paused (the link is busy), so
    ''' this keeps the link in use whenever nothing else is queued.
    ''' </summary>
    Private Sub tmrKeepCommsAliveTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrKeepCommsAliveTimer.Tick
        If TXBuffer.GetLength = 0 Then fclsMain.KeepAliveConnection(True)
    End Sub

    Private Shared Function fnRemoteResetMessage() As Byte()
        Dim ResetMessage As New clsMessage
        ResetMessage.SetWithCreatedWriteRequest(AddInverterRemoteReset, New UShort() {&HB055US}, enFrom.Write_FirmwareUpdate_ResetNow)
        Return ResetMessage.GetRequest
    End Function

End Class
