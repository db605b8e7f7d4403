' Event handlers for the start-up guide form. Its start panel (Panel0) offers recent site files,
' an open-site link and links into the new-site wizard (Panel1) or the firmware panel (PanelFU);
' the wizard's phase, USB and inverter-model controls feed a chain of recalculations. That chain
' is UpdateNumberPhasesInUse first, then inverter specs, battery list and minimum spec, because
' the later steps read the phase count. UserHasChangedMaxSupport is shared state, cleared when the
' wizard opens and whenever the phase layout changes.
Option Explicit On
Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

    Private Sub tbSiteName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbSiteName.KeyPress
        ' Setting e.Handled drops the typed character, so these path-unsafe and separator
        ' characters never reach the box; the tooltip appears just below the text box, with
        ' PowerPlus_MaxDevices passed as its display duration in milliseconds.
        If e.KeyChar = "\" Or e.KeyChar = "/" Or e.KeyChar = ":" Or _
         e.KeyChar = "*" Or e.KeyChar = "?" Or e.KeyChar = Chr(34) Or _
         e.KeyChar = "<" Or e.KeyChar = ">" Or e.KeyChar = "|" Or _
         e.KeyChar = "." Or e.KeyChar = "," Or e.KeyChar = ";" Or _
         e.KeyChar = "[" Or e.KeyChar = "]" Or e.KeyChar = "=" Then
            e.Handled = True
            ToolTip1.Show("The Site Name cannot contain any of the following characters:" & vbLf & vbCr & " \ / : * ? "" < > | . , ; [ ] =", Panel1, _
                                   tbSiteName.Location + New Point(0, tbSiteName.Height), PowerPlus_MaxDevices)
        ElseIf e.KeyChar = " " And tbSiteName.Text.Length = 0 Then
            e.Handled = True
            ToolTip1.Show("The Site Name cannot start with a space:", Panel1, _
                                  tbSiteName.Location + New Point(0, tbSiteName.Height), PowerPlus_MaxDevices)
        Else
            ' Any accepted key dismisses a warning left from an earlier rejected key.
            Me.ToolTip1.Hide(Panel1)
        End If
    End Sub

    ''' <summary>
    ''' sender is late-bound, which works because Option Strict is not on, so one handler serves
    ''' every hyperlink-style label; leaving restores SystemColors.Highlight as their resting
    ''' colour.
    ''' </summary>
    Private Sub Hyperlink_Hover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSiteWiz.MouseHover, lblOpenSite.MouseHover, SiteFile0.MouseHover, SiteFile1.MouseHover, SiteFile2.MouseHover, SiteFile3.MouseHover, SiteFile4.MouseHover, lblAdvancedSite.MouseHover, lblFirmwareUpdate.MouseHover
        sender.forecolor = Color.Fuchsia
    End Sub
    Private Sub Hyperlink_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSiteWiz.MouseLeave, lblOpenSite.MouseLeave, SiteFile0.MouseLeave, SiteFile1.MouseLeave, SiteFile2.MouseLeave, SiteFile3.MouseLeave, SiteFile4.MouseLeave, lblAdvancedSite.MouseLeave, lblFirmwareUpdate.MouseLeave
        sender.forecolor = SystemColors.Highlight
    End Sub

    ''' <summary>
    ''' Swaps the start panel for the wizard page and starts polling for USB devices.
    ''' </summary>
    Private Sub lblNewSite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSiteWiz.Click
        Panel0.Visible = False
        cbDontDisplay.Visible = False
        Panel1.Visible = True
        lblHeading.Visible = True
        btnCancel.Visible = True
        btnPrev.Visible = True
        btnNext.Visible = True
        tmrRefreshUSB.Enabled = True
        UserHasChangedMaxSupport = False
    End Sub
    ''' <summary>
    ''' Hands off to the main form's own open-site handler before closing the guide.
    ''' </summary>
    Private Sub lblOpenSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOpenSite.Click
        fclsMain.mnuSiteOpen_Click(sender, e)
        Me.Close()
    End Sub
    Private Sub lblAdvancedSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAdvancedSite.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The firmware panel shows only the Prev button, so the user can go back but not forward.
    ''' </summary>
    Private Sub lblFirmwareUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFirmwareUpdate.Click
        Panel0.Visible = False
        cbDontDisplay.Visible = False
        PanelFU.Visible = True
        lblHeading.Visible = False
        btnCancel.Visible = False
        btnPrev.Visible = True
        btnNext.Visible = False
        tmrRefreshUSB.Enabled = True
    End Sub

    ''' <summary>
    ''' Each recent-site label keeps its full file path in Tag.
    ''' </summary>
    Private Sub SiteFileNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteFile1.Click, SiteFile2.Click, SiteFile3.Click, SiteFile4.Click, SiteFile0.Click
        Dim sFriendlyName As String
        sender.ForeColor = COLOUR_CLICK_HIGHLIGHT
        Dim sFilePath As String = sender.Tag.ToString
        Dim FullPath As String = sender.Tag.ToString
        If System.IO.File.Exists(FullPath) Then
            ' Maps the clicked label to its sibling by name, e.g. "SiteFile2": Remove(3,4) gives
            ' "Site2", then Insert(4,"Friendly") gives "SiteFriendly2", whose text shows the
            ' loading message.
            sFriendlyName = sender.Name.ToString
            If sFriendlyName.Contains("SiteFile") Then
                sFriendlyName = sFriendlyName.Remove(3, 4)
                sFriendlyName = sFriendlyName.Insert(4, "Friendly")
                sender.Parent.Controls.Item(sFriendlyName).Text = "Loading..."
            Else
                sender.Text = "Loading..."
            End If
            ' Lets the form repaint so "Loading..." is visible before the blocking load.
            Application.DoEvents()
            If mSite.LoadUserDefinedSite(FullPath) = False Then
                sender.Text = "Could not load site"
            Else
                ' Only after a successful load is the inverter connection attempted and the main
                ' form moved to the site tabs.
                fclsMain.AutoConnectToInverter()
                fclsMain.MainTabControl.SelectTab(0)
                fclsMain.SiteTabControl.SelectTab(1)
                Me.Close()
            End If
        Else
            ' A missing file resets the label's font and reports the problem in place; the guide
            ' stays open.
            sender.Font = System.Windows.Forms.Control.DefaultFont
            sender.Text = "File could not be located"
        End If
    End Sub

    ''' <summary>
    ''' Persists the choice to the registry as 1 or 0 each time the box changes.
    ''' </summary>
    Private Sub cbDontDisplay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDontDisplay.CheckedChanged
        If cbDontDisplay.Checked = True Then
            SetRegistryValue("DisableEasyStartGuide", 1, "")
        End If
        If cbDontDisplay.Checked = False Then
            SetRegistryValue("DisableEasyStartGuide", 0, "")
        End If
    End Sub

    ''' <summary>
    ''' Shared by both phase radio buttons and the phase combo; any change clears
    ''' UserHasChangedMaxSupport.
    ''' </summary>
    Private Sub rbSingle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSingle.CheckedChanged, rbMultiPhase.CheckedChanged, cbMultiPhase.SelectedIndexChanged
        UserHasChangedMaxSupport = False
        cbMultiPhase.Enabled = rbMultiPhase.Checked
        lblInvertersPerPhase.Enabled = rbMultiPhase.Checked
        nudInvertersPerPhase.Enabled = rbMultiPhase.Checked
        If rbMultiPhase.Checked = False Then
            ' Single-phase forces one inverter per phase, which can raise
            ' nudInvertersPerPhase_ValueChanged and its own recalculations.
            nudInvertersPerPhase.Value = 1
        End If
        ' The " for L1" suffix is shown only for multi-phase with a real selection, not the
        ' ComboSelectText placeholder.
        AddOrRemoveL1Text(rbMultiPhase.Checked And Not (cbMultiPhase.Text = ComboSelectText))

        UpdateNumberPhasesInUse()

        ' Must follow UpdateNumberPhasesInUse, since the grid single-phase option depends on the
        ' fresh phase count.
        chkGridIsSinglePhase.Enabled = NumberOfPhasesInSystem > 1
        If chkGridIsSinglePhase.Enabled = False Then
            chkGridIsSinglePhase.Checked = False
        End If

        UpdateBatteryList()
        GetMinimumSpproSpec()
    End Sub
    Private Sub chkGridIsSinglePhase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGridIsSinglePhase.CheckedChanged
        ' Generator follows the grid setting and is locked while the grid is single-phase.
        chkGeneratorIsSinglePhase.Checked = chkGridIsSinglePhase.Checked
        chkGeneratorIsSinglePhase.Enabled = Not chkGridIsSinglePhase.Checked
    End Sub
    Private Sub nudInvertersPerPhase_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudInvertersPerPhase.ValueChanged
        ' If rounding changes the value, the handler runs again with the whole number.
        nudInvertersPerPhase.Value = RealRound(nudInvertersPerPhase.Value, 0)
        UpdateNumberPhasesInUse()
        UpdateInverterSpecs()
        ' Called directly with Nothing arguments only to rerun its recalculation.
        cbMyGridModel_SelectedIndexChanged(Nothing, Nothing)
        GetMinimumSpproSpec()
    End Sub
    ''' <summary>
    ''' The Contains checks keep the suffix from being added twice or removed when absent.
    ''' </summary>
    Private Sub AddOrRemoveL1Text(ByVal Show As Boolean)
        Const TEXT_IS_L1 As String = " for L1"
        Const SHOW_L1 As Boolean = True
        If Show = False Then
            If rbUSBConfig.Text.Contains(TEXT_IS_L1) Then
                rbUSBConfig.Text = Replace(rbUSBConfig.Text, TEXT_IS_L1, "")
            End If
        ElseIf Show = SHOW_L1 Then
            If Not rbUSBConfig.Text.Contains(TEXT_IS_L1) Then
                rbUSBConfig.Text &= TEXT_IS_L1
            End If
        End If
    End Sub

    Private Sub rbUSBConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUSBConfig.CheckedChanged
        lblDetectedUSB.Enabled = rbUSBConfig.Checked
        cbUSBdevices.Enabled = rbUSBConfig.Checked
        ' Re-applies the detected device's model when switching to USB, unless the list only holds
        ' the no-devices text.
        If Not cbUSBdevices.Text = NoDevicesText Then
            cbUSBdevices_SelectedIndexChanged(sender, e)
        End If
    End Sub

    Private Sub cbUSBdevices_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbUSBdevices.SelectedIndexChanged
        Dim bFound As Boolean = False
        If rbUSBConfig.Checked Then
            ' An empty short model means the friendly name was not recognised, so the model combo
            ' returns to its placeholder.
            Dim sShortModel As String = fclsMain.USBShortModelFromFriendlyName(cbUSBdevices.Text)
            If sShortModel = "" Then
                cbInverterModels.Text = ComboSelectText
            Else
                cbInverterModels.Text = sShortModel
            End If
        End If
    End Sub

    Private Sub rbManualConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbManualConfig.CheckedChanged
        cbInverterModels.Enabled = rbManualConfig.Checked
        lblSpproModel.Enabled = rbManualConfig.Checked
        ' Manual selection hides the DC-must-be-on notice.
        If rbManualConfig.Checked Then
            lblDCMustBeOn.Visible = False
        End If
    End Sub

    Private Sub cbInverterModels_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInverterModels.SelectedIndexChanged
        Dim currentText As String = cbMyGridModel.Text
        UpdateNumberPhasesInUse()
        UpdateInverterSpecs()
        UpdateBatteryList()
        ' Minimum and maximum are set before the value, and each model change resets capacity to
        ' the minimum.
        SafelySetNudMinimum(nudBattCapacity, MinimumBatteryAH)
        SafelySetNudMaximum(nudBattCapacity, MaximumBatteryAH)
        SafelySetNudValue(nudBattCapacity, MinimumBatteryAH)
        FitNumericUpDown(nudChargePercent, 18)
        cbMyGridModel_SelectedIndexChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Opening any of these lists returns its text to the normal colour, clearing a highlight
    ''' colour set elsewhere.
    ''' </summary>
    Private Sub ResetTextColourOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUSBdevices.DropDown, cbInverterModels.DropDown, cbMyGridModel.DropDown, cbRechargeDay.DropDown, cbMultiPhase.DropDown
        sender.ForeColor = COLOUR_NORMAL
    End Sub
End Class
