' Prepares the multi-page easy start form each time it loads. It clears the saved summary state,
' sizes and centres the window from the size of page 0, and adapts controls to the MPPT, BMS surge
' and phase-follower settings. It stacks every other page panel hidden on top of page 0 and
' applies default radio choices. It then calls the page handlers so dependent controls match those
' defaults. Any imported wizard result is applied last, so it overrides those defaults.
Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Called when a new easy start is loaded
        rtbSavedNextAction = Nothing
        rtbSavedSummary = Nothing
        strSavedDateStamp = ""

        'Set size and position of page 0 and dialog box
        Dim iUnits0 As Integer
        Dim iUnits1 As Integer

        Dim MyStream As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("BELRAREX.IconForMainForm.ico")
        Dim Icon2 As New System.Drawing.Icon(MyStream)
        MyStream.Close()
        Me.Icon = Icon2

        'Fixes bug where exiting warning if config wizard has completed succesfully was coming up when it shouldn't have been
        fclsMain.ConfigWizardHasCompleted = False
        fclsMain.ConfigWizardHasCompletedWithMultiphase = False

        ' VB's / divides in floating point and the result is rounded into the Integer, so a 400 by
        ' 450 page 0 gives a 496 by 572 form, and a 500 wide page gives 620.
        iUnits0 = Panel0.Width / 400 * 496
        iUnits1 = Panel0.Height / 450 * 572
        Me.Size = New System.Drawing.Size(iUnits0, iUnits1)
        ' Centres the form in the primary screen's working area; odd differences are rounded when
        ' assigned to Left and Top.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2

        If Include_MPPT = False Then
            rbDCManaged.Visible = False
            lblNoOfMppt.Visible = False
            nudMpptNumber.Visible = False
            lblMaxDCManaged.Visible = False
            rbDC.Text = "DC Coupled"
            ' Half the gap between the two DC buttons; a 40 pixel gap gives 20, moving the
            ' unmanaged DC group up 20, the generic AC row down 6 and the no-renewables button up
            ' 4.
            Dim iDiff As Integer = (rbDC.Top - rbDCManaged.Top) * 0.5
            rbACGeneric.Top += CInt(iDiff * 0.3)
            lblMaxGeneric.Top += CInt(iDiff * 0.3)
            'refers to unmanaged DC source
            rbDC.Top -= iDiff
            lblDCShuntA.Top -= iDiff
            lblDCShuntV.Top -= iDiff
            nudDCShuntAmps.Top -= iDiff
            nudDCShuntVolts.Top -= iDiff
            lblMaxDC.Top -= iDiff
            Label37.Top -= iDiff
            Label35.Top -= iDiff
            rbNoRenew.Top -= CInt(iDiff * 0.2)
        End If

        chkBMSBatteryDischargeSurge.Visible = ShowBMSSurge

        ' Both inserts go to index 0, so when phase followers are allowed "Multi Single Phase"
        ' comes first, ahead of "Two Phase (120°)" and the designer's items.
        cbMultiPhase.Items.Insert(0, "Two Phase (120°)")

        If AllowPhaseFollowers = True Then
            lblInvertersPerPhase.Visible = True
            nudInvertersPerPhase.Visible = True
            cbMultiPhase.Items.Insert(0, "Multi Single Phase")
        End If


        ' Built before the tooltip checks below, which read the site file labels' Tag values.
        ESGMRU = New ESGMRUManager(Panel0, RegistryPathUser)

        'If a site file name is too long to display, add tool tip
        If SiteFile0.Tag.ToString <> "" Then
            If Len(SiteFile0.Tag) > MaxFilenameDisplayLength Then
                ToolTip1.SetToolTip(SiteFile0, SiteFile0.Tag.ToString)
            End If
        End If
        If SiteFile1.Tag.ToString <> "" Then
            If Len(SiteFile1.Tag) > MaxFilenameDisplayLength Then
                ToolTip1.SetToolTip(SiteFile1, SiteFile1.Tag.ToString)
            End If
        End If
        If SiteFile2.Tag.ToString <> "" Then
            If Len(SiteFile2.Tag) > MaxFilenameDisplayLength Then
                ToolTip1.SetToolTip(SiteFile2, SiteFile2.Tag.ToString)
            End If
        End If
        If SiteFile3.Tag.ToString <> "" Then
            If Len(SiteFile3.Tag) > MaxFilenameDisplayLength Then
                ToolTip1.SetToolTip(SiteFile3, SiteFile3.Tag.ToString)
            End If
        End If
        If SiteFile4.Tag.ToString <> "" Then
            If Len(SiteFile4.Tag) > MaxFilenameDisplayLength Then
                ToolTip1.SetToolTip(SiteFile4, SiteFile4.Tag.ToString)
            End If
        End If

        'Ensure all panels are invisible
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel5A.Visible = False
        Panel6.Visible = False
        Panel7.Visible = False
        Panel8.Visible = False
        Panel9.Visible = False
        Panel10.Visible = False
        PanelCC.Visible = False
        PanelFU.Visible = False


        'Ensure all panels are in the same location
        Panel1.Location = Panel0.Location
        Panel2.Location = Panel0.Location
        Panel3.Location = Panel0.Location
        Panel4.Location = Panel0.Location
        Panel5.Location = Panel0.Location
        Panel5A.Location = Panel0.Location
        Panel6.Location = Panel0.Location
        Panel7.Location = Panel0.Location
        Panel8.Location = Panel0.Location
        Panel9.Location = Panel0.Location
        Panel10.Location = Panel0.Location
        PanelFU.Location = Panel0.Location
        PanelCC.Location = Panel0.Location

        'Set the password correctly
        If tbUserAccessPasswordFU.Text = "" Then
            tbUserAccessPasswordFU.Text = "Dalsalio SP PRO"
        End If

        'Set default radio states
        rbUSBConfig.Checked = True
        rbMyGrid.Checked = True
        rbACManaged.Checked = True
        rbSelfConsume.Checked = True
        ' The handlers are called directly so the controls that depend on these choices match the
        ' defaults straight away.
        rbManualConfig_CheckedChanged(sender, e)
        rbCustom_CheckedChanged(sender, e)
        Page3ObjectsClicked(sender, e)
        Page4ObjectsClicked(sender, e)
        Page5ObjectsClicked(sender, e)
        Page6_Options_ObjectsClicked(sender, e)

        isGS_ECO = False

        ' A stored value of 1 ticks the box that turns off the guide.
        If GetRegistryValueDWord("DisableEasyStartGuide", 0, "") = 1 Then
            cbDontDisplay.CheckState = CheckState.Checked
        End If

        'Take the ImportedWizard result and import it into the GUI
        If Not ImportedWizard Is Nothing Then
            ImportWizardResultsFromFile()
        End If
    End Sub
End Class
