''' <summary>
''' The Help menu (help contents, How to Access Help, Communications System Performance, About),
''' right-click help on the main window's tabs, headings and buttons, the start-up help and
''' licence text, the one-time R&amp;D mode's end, the R&amp;D tab's controls, and the counters the
''' engine keeps for the performance window.
''' </summary>
Partial Public Class fclsMain

    Friend MessagesReSent As Integer
    Friend MostReSendsForAMsg As Integer
    Friend DataMisAlignmentsCorrected As Integer
    Friend DataMisAlignmentRepeats As Integer
    Private TimeOfLastUncorrectableMisAlignment As DateTime
    Private WithEvents tmrCommsPerformance As New Timer With {.Interval = 500}

#Region "Start-up"
    ''' <summary>
    ''' Run at start after CheckRAndDModeRegKey: writes the licence text beside the program, then
    ''' shows How to Access Help when DisplayHelpOnStartUp asks. In one-time R&amp;D mode its
    ''' password box decides RAndDModeEnabled before the factory features follow it.
    ''' </summary>
    Friend Sub subStartUpHelpAndLicence()
        Try
            SaveGNUPublicLicenseToDisk()
        Catch
            ' A program folder this user may not write to keeps the copy the installer left.
        End Try
        If fclsHelpOnHelp.IntialiseOrReadDisplayHelpOnStartUpRegKey() Then fclsHelpOnHelp.display(fclsHelpOnHelp.enViewMode.OnStartUp)
    End Sub

    ''' <summary>
    ''' Right-click help: every tab, heading (group box) and button of the main window opens the
    ''' help at the section named after it.
    ''' </summary>
    Private Sub fclsMain_LoadRightClickHelp(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        subAddRightClickHelp(Me)
    End Sub

    Private Sub subAddRightClickHelp(ByVal Parent As Control)
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is TabControl Or TypeOf Child Is GroupBox Or TypeOf Child Is Button Then AddHandler Child.MouseDown, AddressOf RightClickHelp_MouseDown
            subAddRightClickHelp(Child)
        Next
    End Sub

    Friend Sub RightClickHelp_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim Section As String = CType(sender, Control).Name
        If TypeOf sender Is TabControl Then
            Dim Tabs As TabControl = CType(sender, TabControl)
            Section = ""
            For Index As Integer = 0 To Tabs.TabCount - 1
                If Tabs.GetTabRect(Index).Contains(e.Location) Then Section = Tabs.TabPages(Index).Name
            Next
            If Section = "" Then Exit Sub
        End If
        DisplayHelpDoc(".indd:" & Section)
    End Sub

    ''' <summary>
    ''' One-time R&amp;D mode lasts one start: its registry value goes at the end, unless it was armed
    ''' again in About during this run.
    ''' </summary>
    Private Sub fclsMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Not DoNotDeleteOneTimeRAndDMode Then mFactory.DisbleOneTimeRandDMode()
    End Sub
#End Region

#Region "Help menu"
    Private Sub mnuHelpContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpContents.Click
        DisplayHelpDoc(".indd:Contents")
    End Sub

    Private Sub mnuHelpOnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpOnHelp.Click
        fclsHelpOnHelp.display(fclsHelpOnHelp.enViewMode.FromBELRAREX)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        fclsAbout.ShowDialog(Me)
    End Sub

    Private Sub mnuCommsPerformance_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCommsPerformance.Click
        subShowCommsPerformance()
        fclsCommunicationsSystemPerformance.Show()
        fclsCommunicationsSystemPerformance.BringToFront()
        tmrCommsPerformance.Start()
    End Sub
#End Region

#Region "Communications System Performance"
    Private Sub tmrCommsPerformance_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrCommsPerformance.Tick
        If fclsCommunicationsSystemPerformance.Visible Then subShowCommsPerformance() Else tmrCommsPerformance.Stop()
    End Sub

    ''' <summary>
    ''' Shows the engine's counts for this connection. Uncorrectable mis-alignments are the frames
    ''' the engine gave up on part way (header and body timeouts).
    ''' </summary>
    Friend Sub subShowCommsPerformance()
        With fclsCommunicationsSystemPerformance
            If ConnectionStatus = enConnectionStatus.Connected Or ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
                TimePastSinceConnection = Now - TimeOfConnection
                .tbConnectionTime.Text = TimePastSinceConnection.ToString("hh\:mm\:ss")
            End If
            .tbNumberOfRequests.Text = TXBuffer.GetLength_SentMessages.ToString
            .tbNumberOfTxBufferMsgs.Text = TXBuffer.GetLength.ToString
            .tbNumberOfTxBufferMsgsReSent.Text = TXBuffer.GetLength_ReSentMessages.ToString
            .tbNumberOfMsgsReSent.Text = MessagesReSent.ToString
            .tbMostReSendsForAMsg.Text = MostReSendsForAMsg.ToString
            .tbHeaderCRCFailures.Text = HeaderCRCFailures.ToString
            .tbBodyCRCFailures.Text = BodyCRCFailures.ToString
            .tbDataMisAlignmentsCorrected.Text = DataMisAlignmentsCorrected.ToString
            .tbDataMisAlignmentEvents.Text = (HeaderTimeouts + BodyTimeouts).ToString
            .tb2DataMisAlignmentEventsWithin500ms.Text = DataMisAlignmentRepeats.ToString
        End With
    End Sub

    ''' <summary>The counts start again with each connection.</summary>
    Friend Sub subResetCommsPerformance()
        MessagesReSent = 0 : MostReSendsForAMsg = 0 : DataMisAlignmentsCorrected = 0 : DataMisAlignmentRepeats = 0
        fclsCommunicationsSystemPerformance.subResetDisplays()
    End Sub

    ''' <summary>Called before a request is sent again; its attempts so far are its resends after this one.</summary>
    Private Sub subCountReSend(ByVal Request As clsMessage)
        If Request.GetAttempts = 1 Then MessagesReSent += 1
        MostReSendsForAMsg = Math.Max(MostReSendsForAMsg, CInt(Request.GetAttempts))
    End Sub

    ''' <summary>
    ''' A mis-alignment the parser corrected by dropping bytes to the next frame start, or one it
    ''' could not (a frame abandoned part way); two of those within MisalignmentRepeatMilliseconds
    ''' are counted apart.
    ''' </summary>
    Private Sub subCountDataMisAlignment(ByVal Corrected As Boolean)
        If Corrected Then
            DataMisAlignmentsCorrected += 1
        Else
            If (Now - TimeOfLastUncorrectableMisAlignment).TotalMilliseconds < MisalignmentRepeatMilliseconds Then DataMisAlignmentRepeats += 1
            TimeOfLastUncorrectableMisAlignment = Now
        End If
    End Sub
#End Region

#Region "R&D tab"
    Private Sub cbUseDebugMemory_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbUseDebugMemory.CheckedChanged
        If cbUseDebugMemory.Checked Then mFactory.StartMemView() Else RAndDDebugReadIsActive = False
    End Sub

    Private Sub FactoryPasscode_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles chkFactoryPasscode.CheckedChanged, nudFactoryPasscode.ValueChanged
        mFactory.SetFactoryPasscode()
    End Sub

    Private Sub nudDecimalPlacesInRDMode_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudDecimalPlacesInRDMode.ValueChanged
        DecimalPlacesInRDMode = CInt(nudDecimalPlacesInRDMode.Value)
        SetRegistryDWORD("DisplayDecimalsForPowerReadings", DecimalPlacesInRDMode, "")
    End Sub
#End Region

End Class
