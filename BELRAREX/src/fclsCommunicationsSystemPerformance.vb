Public Class fclsCommunicationsSystemPerformance
    Friend Const Title As String = "Communications System Performance - "

    ''' <summary>
    ''' Upper bound on log entries. AddMessage drops the oldest entry once a new one pushes the
    ''' count past this, so the list never holds more than this many lines.
    ''' </summary>
    Dim LogLines As Integer = 1000000

    Public Sub Form_Load() Handles MyBase.Load
        Dim WindowX, WindowY As Integer
        Dim StartingPoint As Rectangle

        ' 9999 marks "no saved position". The saved spot is used only when both values exist and
        ' the form's rectangle there still falls on some screen, so a lost monitor cannot strand
        ' the window off-screen.
        WindowX = mRegistry.GetRegistryValueDWord("CSPLeft", 9999, "WindowState")
        WindowY = mRegistry.GetRegistryValueDWord("CSPTop", 9999, "WindowState")
        If WindowX <> 9999 And WindowY <> 9999 Then
            StartingPoint = New Rectangle(WindowX, WindowY, Me.Width, Me.Height)
            If IsVisibleOnAnyScreen(StartingPoint) Then
                Me.Left = WindowX
                Me.Top = WindowY
            End If
        End If

        ' File logging is offered only in R&D mode, the only mode in which AddMessage and
        ' AppendMessage record anything.
        btnLogToFile.Visible = RAndDModeEnabled

    End Sub

    Public Sub subResetDisplays()

        tbConnectionTime.Text = "00:00:00"

        tbNumberOfRequests.Text = "0"

        tbNumberOfTxBufferMsgs.Text = "0"
        tbNumberOfTxBufferMsgsReSent.Text = "0"
        tbNumberOfMsgsReSent.Text = "0"


        tbMostReSendsForAMsg.Text = "0"
        tbHeaderCRCFailures.Text = "0"
        tbBodyCRCFailures.Text = "0"
        tbDataMisAlignmentEvents.Text = "0"
        tbDataMisAlignmentsCorrected.Text = "0"
        tb2DataMisAlignmentEventsWithin500ms.Text = "0"
        tbPacketsFF.Text = "0"

        ' Clearing the log as well as the counters means a reset starts a fresh session record.
        lbMessages.Items.Clear()

    End Sub

    Public Sub AddMessage(ByVal Message As String)

        If RAndDModeEnabled = False Then Exit Sub

        With lbMessages

            ' Each entry is stamped with the time of day. AppendMessage adds no stamp.
            Message = TimeOfDay & " " & Message

            .Items.Add(Message)

            If lbMessages.Items.Count > LogLines Then
                .Items.RemoveAt(0)
            End If

            If chkAutoScroll.Checked = True Then
                ' Selecting the last item scrolls it into view. Clearing the selection afterwards
                ' removes the highlight but keeps the scroll position.
                lbMessages.SelectedIndex = lbMessages.Items.Count - 1
                lbMessages.ClearSelected()
            End If

        End With

    End Sub

    Public Sub AppendMessage(ByVal Message As String)

        Dim CurrentMessage As String

        If RAndDModeEnabled = False Then Exit Sub

        With lbMessages
            If .Items.Count > 0 Then
                ' Selecting the last entry makes .Text return its text, so the new fragment
                ' extends that line instead of starting a new one.
                .SelectedIndex = .Items.Count - 1
            End If
            CurrentMessage = .Text
            CurrentMessage = CurrentMessage & Message

            ' The old last entry is replaced by its extended copy, so the count does not grow. On
            ' an empty list nothing is removed and the result becomes the first entry.
            If .Items.Count > 0 Then
                .Items.RemoveAt(.Items.Count - 1)
            End If

            .Items.Add(CurrentMessage)

            .ClearSelected()

        End With

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        btnCopy.Enabled = False

        Dim sa As String()
        Dim csv As String

        ' With an empty list this gives a zero-length array, so the joined text is empty and the
        ' clipboard is left untouched.
        ReDim sa(lbMessages.Items.Count - 1)

        lbMessages.Items.CopyTo(sa, 0)

        csv = String.Join(vbNewLine, sa)

        If csv <> "" Then
            My.Computer.Clipboard.SetText(csv)
        End If

        btnCopy.Enabled = True

    End Sub

    Private Sub fclsCommunicationsSystemPerformance_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The position is saved on every close, including closes that only hide the form, so
        ' Form_Load can restore it later.
        mRegistry.SetRegistryDWORD("CSPLeft", Me.Left, "WindowState")
        mRegistry.SetRegistryDWORD("CSPTop", Me.Top, "WindowState")

        ' A user close is turned into a hide so the form and its log survive. Other close reasons,
        ' such as application exit, let it close.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True

            Me.Hide()
        End If

    End Sub

    Private Sub btnLogToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogToFile.Click

        Dim CurrentDate As String
        Dim sa() As String
        Dim csv As String

        Dim FullFileName As String
        Dim FolderName As String
        Dim FileNameOfFile As String

        ' The log folder is derived from the current site file, so there is nowhere to write
        ' without one.
        If CurrentSiteFileNameAndLoc = "" Then Exit Sub

        ReDim sa(lbMessages.Items.Count - 1)
        lbMessages.Items.CopyTo(sa, 0)
        csv = String.Join(vbNewLine, sa)

        If csv = "" Then Exit Sub

        FileNameOfFile = "CSP_" & fnNowDateStamp() & ".log"

        FolderName = fnRemoveFileExtension(fnLastNameOfPath(CurrentSiteFileNameAndLoc))
        CurrentDate = fnNowDateStamp()

        ' This overwrites the shared DownloadFolder so that it points to "CSP Logs" beside the
        ' site file.
        DownloadFolder = fnRemoveLastNameFromPath(CurrentSiteFileNameAndLoc)
        DownloadFolder = DownloadFolder & "\" & "CSP Logs"


        If CreateDownloadFolder(Nothing, FolderName, DownloadFolder) = True Then
            FullFileName = DownloadFolder & "\" & FileNameOfFile
            ' The folder is opened only after the timestamped file has been written successfully.
            If CreateFilestream(FullFileName, csv, True) = True Then
                'Open the file location in explorer
                Try
                    Process.Start(DownloadFolder)
                Catch
                    ' No file browser to open the folder with; the log is written all the same.
                End Try
            End If
        End If

    End Sub

End Class
