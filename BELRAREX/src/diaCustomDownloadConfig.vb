''' <summary>
''' Collects the user's choices for a custom download: which logged data types, which date range and
''' which phases to fetch. Load seeds every control from mGLOBALS, bounding both date pickers
''' between 1 January 2001 and InverterTime and enabling only the phases marked in use. The download
''' button checks the choices, maps the three data checkboxes to DownloadType and closes with
''' DialogResult.OK. The caller then reads DownloadType and calls the two Get functions for data-set
''' and phase bitmasks. The checkbox handlers re-check a box whenever a click or change would leave
''' its group empty, and touching either date picker switches the range to rbDateSelect.
''' </summary>
Public Class diaCustomDownloadConfig
    Private ShowToolTipStart As Boolean = False

    ''' <summary>
    ''' Assigned only when the download button succeeds, so it is meaningful only after the dialog
    ''' returns OK.
    ''' </summary>
    Friend DownloadType As mRawDataDownload.enDownloadType


    Private Const Tooltip_SelectData As String = "At least one data type must be selected."
    Private Const Tooltip_SelectPhase As String = "At least one phase must be selected."

    ''' <summary>
    ''' Either failed check shows a message and leaves the dialog open with DownloadType unchanged.
    ''' Otherwise each of the seven checkbox combinations maps to one enDownloadType; for example,
    ''' Events and Daily Summary checked with Detailed cleared gives EventsAndLongTerm.
    ''' </summary>
    Private Sub butDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click

        If chkLoggedEvents.Checked = False And chkLoggedDetailedData.Checked = False And chkLoggedDailySummaryData.Checked = False Then
            MessageBox.Show("At least one of:   ""Logged Events"", ""Detailed Data"" or ""Daily Summary Data""" & vbCrLf & vbCrLf & "must be selected in order for a download to be completed.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf dtpStartDate.Value > dtpEndDate.Value Then
            MessageBox.Show("The End Date must be later than or the same as the Start Date", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Detailed Data corresponds to the ShortTerm values and Daily Summary Data to the
            ' LongTerm values.
            If chkLoggedEvents.Checked = True And chkLoggedDetailedData.Checked = False And chkLoggedDailySummaryData.Checked = False Then
                DownloadType = mRawDataDownload.enDownloadType.Events
            ElseIf chkLoggedEvents.Checked = False And chkLoggedDetailedData.Checked = True And chkLoggedDailySummaryData.Checked = False Then
                DownloadType = mRawDataDownload.enDownloadType.ShortTerm
            ElseIf chkLoggedEvents.Checked = False And chkLoggedDetailedData.Checked = False And chkLoggedDailySummaryData.Checked = True Then
                DownloadType = mRawDataDownload.enDownloadType.LongTerm
            ElseIf chkLoggedEvents.Checked = True And chkLoggedDetailedData.Checked = True And chkLoggedDailySummaryData.Checked = False Then
                DownloadType = mRawDataDownload.enDownloadType.EventsAndShortTerm
            ElseIf chkLoggedEvents.Checked = True And chkLoggedDetailedData.Checked = False And chkLoggedDailySummaryData.Checked = True Then
                DownloadType = mRawDataDownload.enDownloadType.EventsAndLongTerm
            ElseIf chkLoggedEvents.Checked = False And chkLoggedDetailedData.Checked = True And chkLoggedDailySummaryData.Checked = True Then
                DownloadType = mRawDataDownload.enDownloadType.ShortTermAndLongTerm
            ElseIf chkLoggedEvents.Checked = True And chkLoggedDetailedData.Checked = True And chkLoggedDailySummaryData.Checked = True Then
                DownloadType = mRawDataDownload.enDownloadType.All
            Else
                MsgBox("An invalid combination of download types has been selected.")
                Exit Sub
            End If

            ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub diaDownloadConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        chkLoggedDetailedData.Checked = True
        chkLoggedDailySummaryData.Checked = True
        chkLoggedEvents.Checked = True

        ' Each MinDate is set before Value and each MaxDate after it, because DateTimePicker
        ' throws if Value falls outside its current range. Setting MaxDate last pins the upper
        ' bound to the value just assigned.
        dtpStartDate.MinDate = New Date(2001, 1, 1)
        dtpEndDate.MinDate = New Date(2001, 1, 1)
        dtpStartDate.Value = mGLOBALS.InverterTime
        dtpEndDate.Value = mGLOBALS.InverterTime
        dtpStartDate.MaxDate = mGLOBALS.InverterTime
        dtpEndDate.MaxDate = mGLOBALS.InverterTime

        ' Each date Value change above can check rbDateSelect through the ValueChanged handler.
        ' These calls must stay after them so the dialog opens on "All Available". Selecting the
        ' button does not check it under Mono, so it is checked as well.
        rbDateAll.Select()
        rbDateAll.Checked = True

        ' Visibility follows AllowPhaseFollowers, while whether the group can be used is decided
        ' separately below.
        gbIncludeSlaves.Visible = mGLOBALS.AllowPhaseFollowers

        ' A positive structure value enables per-phase selection, and phases that are not in use
        ' stay disabled and unchecked.
        If mGLOBALS.ActualSP_PROMultiPhaseStructure > 0 Then
            gbPhaseSelection.Enabled = True
            chkL1.Enabled = True
            chkL2.Enabled = mGLOBALS.MultiPhase_L2InUse
            chkL3.Enabled = mGLOBALS.MultiPhase_L3InUse
            chkL4.Enabled = mGLOBALS.MultiPhase_L4InUse

            ' L1 is checked before L2 to L4 are assigned, so Phases_CheckedChanged always finds at
            ' least one phase checked and never forces a box back on during loading.
            chkL1.Checked = True
            chkL2.Checked = mGLOBALS.MultiPhase_L2InUse
            chkL3.Checked = mGLOBALS.MultiPhase_L3InUse
            chkL4.Checked = mGLOBALS.MultiPhase_L4InUse

            gbIncludeSlaves.Enabled = mGLOBALS.MultiPhase_SlavesInUse
            chkIncludeSlaves.Checked = mGLOBALS.MultiPhase_SlavesInUse
        Else
            gbPhaseSelection.Enabled = False
            ' Without a multiphase structure, only L1 is downloaded and follower inclusion is
            ' turned off.
            chkL1.Checked = True
            chkL2.Checked = False
            chkL3.Checked = False
            chkL4.Checked = False
            gbIncludeSlaves.Enabled = False
            chkIncludeSlaves.Checked = False
        End If
    End Sub

    'Bug #136 Ensure a tooltip is shown reminding the user to select at least 1 data set and phase
    Private Sub Data_CheckedChanged(sender As Object, e As EventArgs) Handles chkLoggedEvents.Click, chkLoggedDetailedData.Click, chkLoggedDailySummaryData.Click
        If (chkLoggedEvents.Checked = False) And (chkLoggedDailySummaryData.Checked = False) And (chkLoggedDetailedData.Checked = False) Then
            sender.Checked = True
            ToolTip1.Show(Tooltip_SelectData, Me, CType(sender.Location + sender.parent.location, Point) + CType(New Point(0, 3 * sender.Height), Size), 5000)
        Else
            Me.ToolTip1.Hide(Me)
        End If
    End Sub

    ''' <summary>
    ''' Hooked to CheckedChanged rather than Click, so it also runs for the assignments made in
    ''' Load. That is why the order of those assignments matters.
    ''' </summary>
    Private Sub Phases_CheckedChanged(sender As Object, e As EventArgs) Handles chkL1.CheckedChanged, chkL2.CheckedChanged, chkL3.CheckedChanged, chkL4.CheckedChanged
        If (chkL1.Checked = False) And (chkL2.Checked = False) And (chkL3.Checked = False) And (chkL4.Checked = False) Then
            sender.Checked = True
            ToolTip1.Show(Tooltip_SelectPhase, Me, CType(sender.Location + sender.parent.location, Point) + CType(New Point(0, 3 * sender.Height), Size), 5000)
        Else
            Me.ToolTip1.Hide(Me)
        End If
    End Sub

    ''' <summary>
    ''' Builds a flag set by OR-ing one flag per checked box, starting from None. Logged Events adds
    ''' both OperationalEvents and AlertEvents, so all three boxes checked gives four flags. The
    ''' result is returned as a Byte.
    ''' </summary>
    Friend Function GetDownloadDataSetsFromCustomGUI() As Byte
        Dim DownloadDataSets As mRawDataDownload.enDownloadDataset
        DownloadDataSets = mRawDataDownload.enDownloadDataset.None
        If chkLoggedEvents.Checked = True Then
            DownloadDataSets = DownloadDataSets Or BELRAREX.mRawDataDownload.enDownloadDataset.OperationalEvents
        End If
        If chkLoggedEvents.Checked = True Then
            DownloadDataSets = DownloadDataSets Or BELRAREX.mRawDataDownload.enDownloadDataset.AlertEvents
        End If
        If chkLoggedDetailedData.Checked = True Then
            DownloadDataSets = DownloadDataSets Or BELRAREX.mRawDataDownload.enDownloadDataset.DetailedData
        End If
        If chkLoggedDailySummaryData.Checked = True Then
            DownloadDataSets = DownloadDataSets Or BELRAREX.mRawDataDownload.enDownloadDataset.SummaryData
        End If
        Return DownloadDataSets
    End Function

    ''' <summary>
    ''' Same OR-accumulation for phases. A disabled phase contributes only if it is checked, and
    ''' Load leaves unused phases unchecked.
    ''' </summary>
    Friend Function GetDownloadPhasesFromGUI() As Byte
        Dim DownloadPhases As mRawDataDownload.enDownloadPhase
        DownloadPhases = mRawDataDownload.enDownloadPhase.None
        If chkL1.Checked = True Then
            DownloadPhases = DownloadPhases Or mRawDataDownload.enDownloadPhase.L1
        End If
        If chkL2.Checked = True Then
            DownloadPhases = DownloadPhases Or mRawDataDownload.enDownloadPhase.L2
        End If
        If chkL3.Checked = True Then
            DownloadPhases = DownloadPhases Or mRawDataDownload.enDownloadPhase.L3
        End If
        If chkL4.Checked = True Then
            DownloadPhases = DownloadPhases Or mRawDataDownload.enDownloadPhase.L4
        End If
        Return DownloadPhases
    End Function

    ''' <summary>
    ''' Any change to either picker, including the assignments in Load, selects the specific-range
    ''' option. Load therefore re-selects rbDateAll after setting the dates.
    ''' </summary>
    Private Sub dtpStartDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpStartDate.ValueChanged, dtpEndDate.ValueChanged
        rbDateSelect.Checked = True
    End Sub
End Class
