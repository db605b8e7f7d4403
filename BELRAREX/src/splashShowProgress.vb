' A reusable status dialog that a caller drives step by step. Each Report* and Ask* method decides
' which labels, buttons, progress bar, checkbox and passcode box are shown, places them with one
' of the Position* helpers, and often blocks in a sleep-and-DoEvents loop. The buttons and the
' passcode box never return values directly. They set the shared Friend flags OkButtonWasPushed
' and CancelButtonWasPushed, which those loops poll to end early and which callers read
' afterwards. Cancel and the folder and viewer buttons also move the connection status back
' through fclsMain before closing. An Owner must be set before showing, because Load disables it
' and FormClosed re-enables it.
Imports System.IO
Imports Microsoft.Win32
Public NotInheritable Class splashShowProgress
    ''' <summary>
    ''' OkButtonWasPushed is set by btnOk_Click and by Enter in the passcode box, and
    ''' CancelButtonWasPushed by btnCancel_Click. Both are cleared only in Load and at the start of
    ''' AskYesNo's wait. A flag left set by one step therefore makes every later polling loop skip
    ''' its wait until it is cleared. CheckBoxIsTicked copies chkbCheckbox after a web-check wait.
    ''' AcceptExtendedPasscode raises the passcode ceiling from 65535 to 99999999. It is set True
    ''' only by PrepareScreenToAskForInstallerPasscode and nothing here sets it back.
    ''' </summary>
    Friend OkButtonWasPushed As Boolean = False, CancelButtonWasPushed As Boolean = False, CheckBoxIsTicked As Boolean = False, AcceptExtendedPasscode As Boolean = False
    Private Sub SplashScreenConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim assem As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly
        Dim Appname As String = "BELRAREX"

        SuspendLayout()
        StartPosition = FormStartPosition.Manual
        ' The division yields a Double, so CInt rounds the result to whole pixels. For example,
        ' with fclsMain at Left 100 and Width 800 and a dialog 400 wide, Left becomes 100 + 400 -
        ' 200 = 300, which centres the dialog over the main form.
        Left = CInt(fclsMain.Left + (fclsMain.Width / 2) - (Width / 2))
        Top = CInt(fclsMain.Top + (fclsMain.Height / 2) - (Height / 2))
        BackgroundImage = bmpSplashWaves
        btnOpenDwnldFolder.Visible = False

        ' When FoundCLI_Minimise is set, the dialog stays hidden. Several report methods repeat
        ' this check so that every screen respects it. AskYesNo and the web-check waits test
        ' Visible, so they return at once while the dialog is hidden.
        If FoundCLI_Minimise = True Then
            Visible = False
        Else
            Visible = True
        End If

        ' Owner is dereferenced here without a check, so showing the form without an owner throws.
        ' Disabling the owner keeps the main form from taking input while the dialog is up, and
        ' FormClosed undoes it.
        Owner.Enabled = False

        ' Clearing both flags on load means a newly shown dialog does not inherit an answer from
        ' an earlier use, so the first polling loop waits as intended.
        OkButtonWasPushed = False
        CancelButtonWasPushed = False
        Owner.Enabled = False
        btnCancel.Text = "Cancel"

        ResumeLayout()
        ' Refresh paints the layout immediately. The caller usually goes on to block the UI
        ' thread, and without this the dialog could appear blank until the first DoEvents.
        Refresh()
    End Sub
    Private Sub SplashScreenConfiguration_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Re-enabling and activating the owner reverses what Load did. Without it, the main form
        ' would stay disabled after the dialog is gone.
        Owner.Enabled = True
        Owner.Activate()
        ' Restores the caption that the report methods may have changed to Ok, No or
        ' caller-supplied text.
        btnCancel.Text = "Cancel"

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The flag is set before the status change and Close, so any loop polling it stops on its
        ' next pass. The status rule works as follows. A running download is dropped back to
        ' Connected. An existing Connected status is left alone. Any other status, such as a
        ' connect still in progress, becomes Disconnected.
        CancelButtonWasPushed = True
        If ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
        ElseIf Not ConnectionStatus = enConnectionStatus.Connected Then
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Disconnected)
        End If
        ' Closing also ends the waits that loop on Me.Visible, which are AskYesNo and both
        ' web-check methods.
        Me.Close()
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' When the passcode box is showing, OK is ignored until something has been typed. The form
        ' is not closed here: the caller's polling loop sees the flag and decides what happens
        ' next.
        If Me.tbPassword.Visible Then
            If Not tbPassword.Text = "" Then
                OkButtonWasPushed = True
            End If
        Else
            OkButtonWasPushed = True
        End If
    End Sub
    Private Sub btnOpenDwnldFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenDwnldFolder.Click
        ' Starting a process on a folder path opens that folder in the shell. As with Cancel, a
        ' download in progress is then dropped back to Connected before the form closes.
        Process.Start(DownloadFolder)
        If ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
        End If
        Me.Close()
    End Sub
    Private Sub btnLaunchPerformanceViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLaunchPerformanceViewer.Click

        ' Make sure the file exists
        Dim ViewerSpreadsheetAsResourceFilePathName As String = ResourceFolderPath & "SPPRO Performance Data Viewer.xls"
        ' The spreadsheet is copied from the resource folder into the download folder and opened
        ' from there. This means the file opened sits beside the downloaded data rather than being
        ' the resource copy itself.
        Dim ViewerSpreadsheetFilePathName As String = DownloadFolder & "\" & "SPPRO Performance Data Viewer.xls"

        ' If the resource spreadsheet is missing, the download folder is opened instead, so the
        ' button always leads the user somewhere.
        If File.Exists(ViewerSpreadsheetAsResourceFilePathName) Then
            Try
                ' File.Copy overwrites any spreadsheet already in the download folder. If the copy
                ' throws, the message box shows instead of the viewer opening.
                File.Copy(ViewerSpreadsheetAsResourceFilePathName, ViewerSpreadsheetFilePathName, True)
                Process.Start(ViewerSpreadsheetFilePathName)
            Catch
                MsgBox("Could not copy file. It might be in use.")
            End Try
        Else
            Process.Start(DownloadFolder)
        End If

        ' This runs whether or not the copy succeeded, so the dialog always closes and a
        ' busy-downloading status always returns to Connected.
        If ConnectionStatus = enConnectionStatus.Connected_BusyDownloading Then
            fclsMain.ChangeConnectionStatus(enConnectionStatus.Connected)
        End If

        Me.Close()

    End Sub
    Private Sub tbPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbPassword.KeyPress

        ' note you can still paste a string data that goes past the max

        If e.KeyChar = Chr(13) Or e.KeyChar = Chr(10) Then
            ' Enter arrives as CR or LF. It acts like OK only when the box already holds text,
            ' matching btnOk_Click. The sender is late-bound, so .text is resolved at run time.
            If Not sender.text = "" Then
                OkButtonWasPushed = True
            End If
        Else
            ' Only backspace and the digits 0 to 9 pass through. Every other key is swallowed by
            ' setting Handled. Enter was dealt with above and is not blocked.
            If e.KeyChar = Chr(8) Or e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Then
            Else
                e.Handled = True
            End If
        End If

        ' Val of the current text plus the new key gives the value the box would hold, and a key
        ' that pushes it past the ceiling is rejected. For example, with "6553" typed and the
        ' normal ceiling, "6" gives 65536 and is blocked, while "5" gives 65535 and is accepted.
        ' Backspace is exempt so deleting always works. The extended ceiling allows up to eight
        ' digits.
        If AcceptExtendedPasscode = True Then
            If Val(sender.text & e.KeyChar) > 99999999 And Not e.KeyChar = Chr(8) Then
                e.Handled = True
            End If
        Else
            If Val(sender.text & e.KeyChar) > 65535 And Not e.KeyChar = Chr(8) Then
                e.Handled = True
            End If
        End If

        ' A zero typed into an empty box is refused, so a passcode can never start with 0.
        If e.KeyChar = "0" And sender.text = "" Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Waits in 50 ms slices, calling DoEvents after each so button clicks can run and set the
    ''' flags that stop the loop early. A time under 50 ms gets one sleep of exactly that length.
    ''' Otherwise the total rounds up to the next multiple of 50: a request for 120 ms sleeps at i =
    ''' 0, 50 and 100, which is 150 ms. A time of zero or less, or a flag already set, returns
    ''' without sleeping.
    ''' </summary>
    Friend Sub WaitForReadingTime(ByVal ReadingTimeInMS As Integer)
        Dim i As Integer

        i = 0
        Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
            If ReadingTimeInMS < 50 Then
                Threading.Thread.Sleep(ReadingTimeInMS)
                Application.DoEvents()
                Exit Sub
            Else
                Threading.Thread.Sleep(50)
                Application.DoEvents()
                i += 50
            End If
        Loop
    End Sub
    ''' <summary>
    ''' AskYesNo returns Yes, No or Undefined from this enum.
    ''' </summary>
    Friend Enum YesNoAnswer
        Undefined
        No
        Yes
        Cancelled
    End Enum
    ''' <summary>
    ''' Like most report methods, this does nothing at all when UseSplashScreen is False, not even
    ''' the wait. Callers can therefore pass the same timing whether or not the dialog is in use.
    ''' </summary>
    Friend Sub ReportConnectProgress(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean, ByVal ReadingTimeInMS As Integer)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = True
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            ' The helper sizes the bar to leave room for Cancel and captions it "Cancel", which
            ' gives the user a way to abort the connection attempt.
            PositionProgressBarWithCancelButton()
            lblHeadingText.Text = "Please wait ... connecting to SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            Refresh()
            ' The label and bar were already painted by Refresh. The wait then keeps the message
            ' on screen for the reading time unless a button is pushed first.
            WaitForReadingTime(ReadingTimeInMS)
        End If
    End Sub
    ''' <summary>
    ''' Returns straight away without waiting and leaves a single button, captioned Ok by the
    ''' positioning helper, for the user to dismiss. Clicking it still runs btnCancel_Click, which
    ''' may set the connection status to Disconnected.
    ''' </summary>
    Friend Sub ReportConnectFailure(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnCancel.BringToFront()
            btnCancel.BringToFront()        ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            pbProgressBar.Style = ProgressBarStyle.Marquee
            PositionProgressBarWithCancelButtonThatSaysOk()
            btnCancel.Enabled = True
            btnCancel.Focus()
            lblHeadingText.Text = "Connection failed"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' Shows OK and Cancel, then blocks until one is pushed or 60000 ms pass. That is at most 1200
    ''' passes of 50 ms. Afterwards the caller reads OkButtonWasPushed and CancelButtonWasPushed to
    ''' learn the choice. If neither is set, the wait timed out.
    ''' </summary>
    Friend Sub ReportConnectFailureWithOkOption(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)

        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnCancel.BringToFront()
            btnCancel.BringToFront()        ' Must bring other buttons to front first
            btnOk.Visible = True
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            PositionProgressBarWithCancelButton()
            pbProgressBar.Style = ProgressBarStyle.Marquee
            btnCancel.Text = "Cancel"
            btnCancel.Focus()
            lblHeadingText.Text = "Connection failed"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            Dim i As Integer
            i = 0
            ' Stops waiting after 60 seconds to avoid hanging on.
            Do While (i < 60000) And Not CancelButtonWasPushed And Not OkButtonWasPushed
                Threading.Thread.Sleep(50)
                Application.DoEvents()
                i += 50
            Loop
        End If
    End Sub
    ''' <summary>
    ''' With no buttons shown, only the reading time or an earlier flag ends the wait. Clicking the
    ''' form itself closes it, because splashShowProgress_Click closes the dialog when neither
    ''' button is visible.
    ''' </summary>
    Friend Sub ReportConnectSuccess(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean, ByVal ReadingTimeInMS As Integer)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = False
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            pbProgressBar.Style = ProgressBarStyle.Marquee
            PositionProgressBarWithCancelButtonThatSaysOk()
            lblHeadingText.Text = "Connected to SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            WaitForReadingTime(ReadingTimeInMS)
        End If
    End Sub
    ''' <summary>
    ''' Yes and No are btnOk and btnCancel with new captions, so the answer comes back through the
    ''' same two flags. Choosing No runs btnCancel_Click, which may change the connection status and
    ''' closes the form. Choosing Yes leaves the form open for the caller.
    ''' </summary>
    Friend Sub ReportConnectSuccessWithYesNoOption(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)

        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnOk.Visible = True
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            ' These captions replace the defaults and remain until another method sets them again.
            btnCancel.Text = "No"
            btnOk.Text = "Yes"
            btnOk.Focus()
            lblHeadingText.Text = "Connected to SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()

            Dim i As Integer
            i = 0
            Do While (i < 60000) And Not CancelButtonWasPushed And Not OkButtonWasPushed
                Threading.Thread.Sleep(50)
                Application.DoEvents()
                i += 50
            Loop

        End If

    End Sub
    ''' <summary>
    ''' Blocks for up to 60 seconds waiting for OK. Because Cancel is hidden, a timeout leaves both
    ''' flags clear, so a caller can tell a timeout from an acknowledgement.
    ''' </summary>
    Friend Sub ReportConnectSuccessWithOkOnly(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = False
            btnOk.Visible = True
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            btnOk.Text = "Ok"
            btnOk.Focus()
            lblHeadingText.Text = "Connected to SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()

            Dim i As Integer
            i = 0
            Do While (i < 60000) And Not CancelButtonWasPushed And Not OkButtonWasPushed
                Threading.Thread.Sleep(50)
                Application.DoEvents()
                i += 50
            Loop

        End If
    End Sub
    Friend Sub ReportAutoConnectProgress(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean, ByVal ReadingTimeInMS As Integer)

        ' Updated 10:33 AM 12/03/2009

        ' Shows the connect progress until the reading time has expired or the
        ' user presses cancel. To show that the splash screen is doing something, the progress bar is activated.

        If FoundCLI_Minimise = True Then
            ' This applies the same hide rule as Load on each call, so a command-line run keeps
            ' the dialog out of sight during auto-connect.
            Visible = False
        End If

        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True            ' This enables a cancel to a possible autoconnect
            btnCancel.BringToFront()            ' Must bring other buttons to front first
            btnCancel.BringToFront()            ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = True
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False

            PositionProgressBarWithCancelButton()
            pbProgressBar.Style = ProgressBarStyle.Marquee
            btnCancel.Focus()
            lblHeadingText.Text = "Please wait ... connecting to SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            Dim i As Integer
            i = 0
            ' Unlike WaitForReadingTime, this inline loop has no short-time case. A 30 ms request
            ' still sleeps a full 50 ms, and any request is rounded up to the next multiple of 50.
            Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
                Threading.Thread.Sleep(50)
                Application.DoEvents()
                i += 50
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Shows the denial message and returns immediately. The user dismisses it with the single
    ''' button, which the helper captions Ok.
    ''' </summary>
    Friend Sub ReportAutoConnectFailure(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If FoundCLI_Minimise = True Then
            Visible = False
        End If

        If UseSplashScreen Then

            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True            ' This enables a cancel to a possible autoconnect
            btnCancel.BringToFront()            ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            PositionProgressBarWithCancelButtonThatSaysOk()
            pbProgressBar.Style = ProgressBarStyle.Marquee
            btnCancel.Focus()
            lblHeadingText.Text = "Connection denied ... disconnected"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' Returns immediately with the button captioned Ok by the helper. When the dialog is visible,
    ''' pressing it runs btnCancel_Click, which leaves a Connected status unchanged and closes the
    ''' form.
    ''' </summary>
    Friend Sub ReportAutoConnectSuccess(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If FoundCLI_Minimise = True Then
            Visible = False
        End If

        If UseSplashScreen Then

            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True            ' This enables a cancel to a possible autoconnect
            btnCancel.BringToFront()            ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            PositionProgressBarWithCancelButtonThatSaysOk()
            pbProgressBar.Style = ProgressBarStyle.Marquee
            btnCancel.Focus()
            lblHeadingText.Text = "Connected to SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' A marquee bar and Cancel are shown while searching. The caller gets control back after the
    ''' reading time or as soon as either flag is set.
    ''' </summary>
    Friend Sub ReportAutoFindSPPROProgress(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean, ByVal ReadingTimeInMS As Integer)

        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnCancel.BringToFront()        ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = True
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            PositionProgressBarWithCancelButton()
            pbProgressBar.Style = ProgressBarStyle.Marquee
            btnCancel.Focus()
            lblHeadingText.Text = "Please wait ... searching"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            Dim i As Integer
            i = 0
            Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
                Threading.Thread.Sleep(50)
                Application.DoEvents()
                i += 50
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other failure screens, the caller supplies the heading here, so the same layout
    ''' can report different search outcomes.
    ''' </summary>
    Friend Sub ReportAutoFindSPPROFailure(ByVal largelabeltext As String, ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnCancel.BringToFront()        ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            PositionProgressBarWithCancelButtonThatSaysOk()
            pbProgressBar.Style = ProgressBarStyle.Marquee
            btnCancel.Focus()
            lblHeadingText.Text = largelabeltext
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
        End If
    End Sub
    Friend Sub ReportAutoFindSPPROSuccess(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnCancel.BringToFront()        ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            pbProgressBar.Style = ProgressBarStyle.Marquee
            PositionProgressBarWithCancelButtonThatSaysOk()
            btnCancel.Focus()
            lblHeadingText.Text = "Found. SP PRO detected"
            lblSmallText.Text = SmallLabelText

            ResumeLayout()
            ' There is no wait here. The single DoEvents lets the new text paint before control
            ' returns to the caller.
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Neither button is offered, so the disconnect message cannot be cancelled. The full-width
    ''' helper lets the bar use the space a button would take.
    ''' </summary>
    Friend Sub ReportDisConnectProgress(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean, ByVal ReadingTimeInMS As Integer)

        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = False
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = True
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            pbProgressBar.Style = ProgressBarStyle.Marquee
            PositionProgressBarFullWidth()
            lblHeadingText.Text = "Please wait ... disconnecting from SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            WaitForReadingTime(ReadingTimeInMS)
        End If
    End Sub
    ''' <summary>
    ''' Returns immediately, leaving the error on screen with a single Ok-captioned button for the
    ''' user to acknowledge.
    ''' </summary>
    Friend Sub ReportDisConnectFailure(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnCancel.BringToFront()        ' Must bring other buttons to front first
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            pbProgressBar.Style = ProgressBarStyle.Marquee
            PositionProgressBarWithCancelButtonThatSaysOk()
            btnCancel.Focus()
            lblHeadingText.Text = "BELRAREX Failed To disconnect From The SP PRO!"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()

        End If
    End Sub
    ''' <summary>
    ''' Shows only the two labels, then holds them for the reading time through WaitForReadingTime.
    ''' </summary>
    Friend Sub ReportDisConnectSuccess(ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean, ByVal ReadingTimeInMS As Integer)
        If UseSplashScreen Then

            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = False
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            lblHeadingText.Text = "Disconnected from SP PRO"
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
            WaitForReadingTime(ReadingTimeInMS)
        End If
    End Sub
    ''' <summary>
    ''' Both heading and detail come from the caller. The single button, captioned Ok, lets the user
    ''' dismiss the notice.
    ''' </summary>
    Friend Sub ReportAutoDisdonnect(ByVal LargeLabelText As String, ByVal SmallLabelText As String, ByVal UseSplashScreen As Boolean)
        If UseSplashScreen Then
            SuspendLayout()
            chkbCheckbox.Visible = False
            lblHeadingText.Visible = True
            lblSmallText.Visible = True
            btnCancel.Visible = True
            btnOk.Visible = False
            tbPassword.Visible = False
            pbProgressBar.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnLaunchPerformanceViewer.Visible = False
            pbProgressBar.Style = ProgressBarStyle.Marquee
            PositionProgressBarWithCancelButtonThatSaysOk()
            btnCancel.Focus()
            lblHeadingText.Text = LargeLabelText
            lblSmallText.Text = SmallLabelText
            ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' There is no UseSplashScreen parameter, so the layout always changes. The wait polls the
    ''' flags even though no button is visible, so only a flag set earlier can cut it short.
    ''' </summary>
    Friend Sub ReportModemProgProgress(ByVal SmallLabelText As String, ByVal ReadingTimeInMS As Integer)

        ' Updated 10:33 AM 12/03/2009

        ' Writes to dialog labels
        ' displays for a minimum time the reading time
        Dim i As Integer

        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        btnCancel.Visible = False
        btnOk.Visible = False
        tbPassword.Visible = False
        pbProgressBar.Visible = True
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        pbProgressBar.Style = ProgressBarStyle.Marquee
        PositionProgressBarFullWidth()
        lblHeadingText.Text = "Please wait ... programming modem"
        lblSmallText.Text = SmallLabelText
        ResumeLayout()

        i = 0
        Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
            Threading.Thread.Sleep(50)
            Application.DoEvents()
            i += 50
        Loop
        Exit Sub
    End Sub
    ''' <summary>
    ''' This is shown unconditionally and returns at once, leaving the Ok-captioned button for the
    ''' user.
    ''' </summary>
    Friend Sub ReportModemProgFailure(ByVal SmallLabelText As String)
        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        btnCancel.BringToFront()
        btnCancel.Visible = True
        btnOk.Visible = False
        tbPassword.Visible = False
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        pbProgressBar.Style = ProgressBarStyle.Marquee
        PositionProgressBarWithCancelButtonThatSaysOk()
        btnCancel.Focus()
        lblHeadingText.Text = "Programming failed"
        lblSmallText.Text = SmallLabelText
        ResumeLayout()

    End Sub
    ''' <summary>
    ''' The ReadingTimeInMS wait runs with no buttons shown, so in practice the message stays for
    ''' the full time, rounded up to a multiple of 50 ms.
    ''' </summary>
    Friend Sub ReportModemProgSuccess(ByVal SmallLabelText As String, ByVal ReadingTimeInMS As Integer)
        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        btnCancel.Visible = False
        btnOk.Visible = False
        tbPassword.Visible = False
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        lblHeadingText.Text = "Programming successful"
        lblSmallText.Text = SmallLabelText
        ResumeLayout()

        Dim i As Integer
        i = 0
        Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
            Threading.Thread.Sleep(50)
            Application.DoEvents()
            i += 50
        Loop
        Exit Sub
    End Sub
    ''' <summary>
    ''' Sets up a determinate download screen and returns without waiting. The bar's Value is left
    ''' for the caller to advance. The checkbox lets the user ask for a disconnect when the download
    ''' completes, and the caller reads its Checked state.
    ''' </summary>
    Friend Sub ReportRawDataDownloadProgress(ByVal SmallLabelText As String)

        ' Updated 10:33 AM 12/03/2009

        SuspendLayout()
        If FoundCLI_Minimise = True Then
            Visible = False
        End If

        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = True
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = True
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False


        PositionProgressBarWithCancelButton()
        pbProgressBar.Style = ProgressBarStyle.Continuous
        ' The bar and then Cancel are raised in z-order, so Cancel ends up on top wherever the two
        ' overlap.
        pbProgressBar.BringToFront()
        btnCancel.Text = "Cancel"

        btnCancel.Focus()
        btnCancel.BringToFront()        ' Must bring other buttons to front first

        lblHeadingText.Text = "Please wait ... performance data downloading"
        lblSmallText.Text = SmallLabelText

        chkbCheckbox.Text = "Disconnect on download completion"
        chkbCheckbox.Visible = True

        ResumeLayout()

    End Sub
    ''' <summary>
    ''' The progress bar stays visible, so it keeps showing how far the download got when it failed.
    ''' The caller supplies both texts.
    ''' </summary>
    Friend Sub ReportRawDataDownloadFailure(ByVal LargeLabelText As String, ByVal SmallLabelText As String)

        If FoundCLI_Minimise = True Then
            Visible = False
        End If

        SuspendLayout()
        chkbCheckbox.Visible = False
        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = True
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = True
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        pbProgressBar.Style = ProgressBarStyle.Continuous
        PositionProgressBarWithCancelButtonThatSaysOk()
        pbProgressBar.BringToFront()
        btnCancel.Text = "Ok"
        btnCancel.Focus()
        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()

    End Sub
    Friend Sub ReportRawDataDownloadSuccess(ByVal SmallLabelText As String, ByVal ShowOpenDownldButton As Boolean)
        ' Updated 10:33 AM 12/03/2009

        If FoundCLI_Minimise = True Then
            Visible = False
        End If

        SuspendLayout()
        chkbCheckbox.Visible = False
        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = True            ' Cancel or ok appear
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False

        ' There are three layouts here. A command-line site-file download shows only the button.
        ' Otherwise, if the caller asks, the open-folder button and possibly the viewer button are
        ' shown. In every other case only the button, captioned Ok, is re-placed.
        If FoundCLI_Download_SiteFile = True Then
            btnLaunchPerformanceViewer.Visible = False
            btnOpenDwnldFolder.Visible = False
            btnCancel.Visible = True            ' Cancel or ok appear
        ElseIf ShowOpenDownldButton = True Then

            ' The bar shrinks to leave room for both buttons. With a form width of 500, Cancel 75
            ' and the folder button 100, the width is 500 - 75 - 100 - 38 - 18 = 269.
            pbProgressBar.Width = Me.Size.Width - btnCancel.Size.Width - btnOpenDwnldFolder.Size.Width - 38 - 18
            pbProgressBar.Style = ProgressBarStyle.Continuous

            ' Cancel's left edge is its own width plus 18 px in from the form's outer right edge.
            ' It sits level with the bar's top.
            Dim iBtnPosX As Integer = Me.Size.Width - btnCancel.Size.Width - 18
            Dim iBtnPosY As Integer = pbProgressBar.Location.Y

            btnCancel.Location = New System.Drawing.Point(iBtnPosX, iBtnPosY)

            ' With the same numbers, the folder button starts at 500 - 75 - 100 - 28 = 297 and
            ' ends at 397, leaving a 10 px gap before Cancel at 407.
            btnOpenDwnldFolder.Location = New System.Drawing.Point(Me.Size.Width - btnCancel.Size.Width - btnOpenDwnldFolder.Size.Width - 28, iBtnPosY)
            btnOpenDwnldFolder.Visible = True

            ' The Launch Performance Viewer button is only shown when Excel exists on
            ' the computer and the resources file that contains the original spreadsheet exists

            btnLaunchPerformanceViewer.Location = New System.Drawing.Point(Me.Size.Width - btnCancel.Size.Width - btnOpenDwnldFolder.Size.Width - btnLaunchPerformanceViewer.Width - 38, iBtnPosY)

            ' The viewer button goes a further 10 px to the left of the folder button. It is shown
            ' only when a registry key exists under HKEY_CLASSES_ROOT for excel.application and
            ' the resource spreadsheet exists. Any exception while checking simply hides the
            ' button.
            Try
                Dim excel As RegistryKey = Registry.ClassesRoot.OpenSubKey("excel.application")
                If excel Is Nothing Or Not System.IO.File.Exists(ResourceFolderPath & "SPPRO Performance Data Viewer.xls") Then
                    btnLaunchPerformanceViewer.Visible = False
                Else
                    btnLaunchPerformanceViewer.Visible = True
                    ' The key is closed only when it was opened. When it is Nothing, the first
                    ' branch runs and there is nothing to close.
                    excel.Close()
                End If
            Catch ex As Exception
                btnLaunchPerformanceViewer.Visible = False
            End Try
            btnOpenDwnldFolder.BringToFront()       ' Must bring other buttons to front first

        Else
            ' With no extra buttons, the bar keeps 10 px clear of Cancel. With a form width of 500
            ' and Cancel 75, the width is 500 - 75 - 46 = 379.
            pbProgressBar.Width = Me.Size.Width - btnCancel.Size.Width - 28 - 18
            pbProgressBar.Style = ProgressBarStyle.Continuous
            Dim iBtnPosX As Integer = Me.Size.Width - btnCancel.Size.Width - 18
            Dim iBtnPosY As Integer = pbProgressBar.Location.Y
            btnCancel.Location = New System.Drawing.Point(iBtnPosX, iBtnPosY)
        End If

        ' The caption is set after the layout branches, so the single button reads Ok in all three
        ' cases.
        btnCancel.Text = "Ok"
        btnCancel.Focus()
        lblHeadingText.Text = "Download completed"
        lblSmallText.Text = SmallLabelText
        ResumeLayout()
        Refresh()

    End Sub
    ''' <summary>
    ''' Same pattern as the other progress screens, but the heading is the caller's and the wait
    ''' uses 10 ms slices. A 25 ms request therefore sleeps 30 ms.
    ''' </summary>
    Friend Sub ReportGenericProgress(ByVal HeadingText As String, ByVal SmallLabelText As String, ByVal ReadingTimeInMS As Integer)

        ' generic report routine. Put it where needed.

        Dim i As Integer

        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        btnCancel.Visible = False
        btnOk.Visible = False
        tbPassword.Visible = False
        pbProgressBar.Visible = True
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        PositionProgressBarFullWidth()
        pbProgressBar.Style = ProgressBarStyle.Marquee
        lblHeadingText.Text = HeadingText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()


        i = 0
        Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
            Threading.Thread.Sleep(10)
            Application.DoEvents()
            i += 10
        Loop
        Exit Sub

    End Sub
    ''' <summary>
    ''' Returns immediately. The heading carries the failure and the detail line carries extra text,
    ''' with a single Ok button to dismiss the screen.
    ''' </summary>
    Friend Sub ReportGenericFailure(ByVal HeadingText As String, ByVal SmallLabelText As String)

        ' generic  failure report routine
        ' The heading should contain the reason for failure and the details in the smlabeltext
        ' should indicate the name of the calling routine, if it is not too long.
        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        btnCancel.BringToFront()
        btnCancel.Visible = True
        btnOk.Visible = False
        tbPassword.Visible = False
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        pbProgressBar.Style = ProgressBarStyle.Marquee
        PositionProgressBarWithCancelButtonThatSaysOk()
        btnCancel.Text = "Ok"

        btnCancel.Focus()
        lblHeadingText.Text = HeadingText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()
    End Sub
    ''' <summary>
    ''' A 10 ms polling wait with no buttons visible, so the message normally stays for the whole
    ''' reading time, rounded up to a multiple of 10.
    ''' </summary>
    Friend Sub ReportGerericSuccess(ByVal HeadingText As String, ByVal SmallLabelText As String, ByVal ReadingTimeInMS As Integer)

        ' Generic success routine
        Dim i As Integer

        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        btnCancel.Visible = False
        btnOk.Visible = False
        tbPassword.Visible = False
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        lblHeadingText.Text = HeadingText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()

        i = 0
        Do While (i < ReadingTimeInMS) And Not CancelButtonWasPushed And Not OkButtonWasPushed
            Threading.Thread.Sleep(10)
            Application.DoEvents()
            i += 10
        Loop
        Exit Sub

    End Sub

    ''' <summary>
    ''' Prepares the passcode screen and returns without waiting. The caller must poll
    ''' OkButtonWasPushed and CancelButtonWasPushed and then read tbPassword. Key filtering keeps
    ''' the entry to at most 65535 unless the extended mode was switched on earlier.
    ''' </summary>
    Friend Sub AskForPasscode()

        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = False
        btnCancel.Visible = True            ' Cancel or ok appear
        btnCancel.BringToFront()       ' Must bring other buttons to front first
        btnOk.Visible = True
        btnOk.BringToFront()       ' Must bring other buttons to front first
        tbPassword.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        pbProgressBar.Style = ProgressBarStyle.Marquee
        ' The helper also resets Cancel's caption to "Cancel", which is the caption wanted on this
        ' screen.
        PositionProgressBarWithOkAndCancelButton()
        tbPassword.Focus()
        lblHeadingText.Text = "Please enter settings passcode"

        lblSmallText.Text = ""

        ResumeLayout()

    End Sub
    Friend Sub PrepareScreenToAskForInstallerPasscode(Optional ByVal SmallText As String = "")

        SuspendLayout()
        chkbCheckbox.Visible = False
        lblHeadingText.Visible = True
        ' The warning colour set on the heading is not reset by any method here, so later headings
        ' on this instance keep it.
        lblHeadingText.ForeColor = mGLOBALS.Colour_DisplayTextWarning
        lblSmallText.Visible = True
        btnCancel.Visible = True            ' Cancel or ok appear
        btnCancel.BringToFront()       ' Must bring other buttons to front first
        btnOk.Visible = True
        btnOk.BringToFront()       ' Must bring other buttons to front first
        tbPassword.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        btnCancel.Text = "Cancel"
        ' Switching to extended mode lets tbPassword_KeyPress accept up to 99999999. The flag
        ' stays on for the rest of this instance's life.
        AcceptExtendedPasscode = True
        tbPassword.Focus()
        lblHeadingText.Text = "Please enter Installer Only Code"
        lblSmallText.Text = SmallText
        ResumeLayout()
    End Sub
    ''' <summary>
    ''' Shows the two labels with no controls, paints them, and holds them for the reading time.
    ''' </summary>
    Friend Sub ReportConfigOrServiceSettingProgress(ByVal LargeLabelText As String, ByVal SmallLabelText As String, ByVal ReadingTimeInMS As Integer)
        SuspendLayout()
        chkbCheckbox.Visible = False
        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()
        Refresh()
        WaitForReadingTime(ReadingTimeInMS)

    End Sub
    ''' <summary>
    ''' Returns immediately with the result on screen and a single Ok button for the user.
    ''' </summary>
    Friend Sub ReportConfigOrServiceSettingFailure(ByVal LargeLabelText As String, ByVal SmallLabelText As String)

        ' Writes to dialog labels for a FAILURE
        SuspendLayout()
        chkbCheckbox.Visible = False
        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = True
        btnCancel.BringToFront()       ' Must bring other buttons to front first
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        PositionProgressBarWithCancelButtonThatSaysOk()
        btnCancel.Text = "Ok"
        btnCancel.Focus()

        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()
        Refresh()

    End Sub
    ''' <summary>
    ''' There is no Refresh before the wait here. The first DoEvents inside WaitForReadingTime is
    ''' what lets the new text paint.
    ''' </summary>
    Friend Sub ReportConfigOrServiceSettingSuccess(ByVal LargeLabelText As String, ByVal SmallLabelText As String, ByVal ReadingTimeInMS As Integer)
        ' Writes to dialog labels and latches for a minimum time the reading time
        SuspendLayout()
        chkbCheckbox.Visible = False
        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()
        WaitForReadingTime(ReadingTimeInMS)
    End Sub
    ''' <summary>
    ''' Lays out a two-button question with custom captions, clears both flags, then polls every 50
    ''' ms while the form is visible. A change of connection status to anything other than Connected
    ''' or Connected_BusyDownloading is checked first and returns Undefined. After that, OK returns
    ''' Yes and Cancel returns No.
    ''' </summary>
    Friend Function AskYesNo(ByVal LargeLabelText As String, ByVal SmallLabelText As String, Optional ByVal YesText As String = "Yes", Optional ByVal NoText As String = "No") As YesNoAnswer

        SuspendLayout()
        chkbCheckbox.Visible = False
        tbPassword.Visible = False
        btnOk.Text = YesText
        btnCancel.Text = NoText
        btnOk.Visible = True
        btnCancel.Visible = True
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False
        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()
        ' Clearing the flags after the layout means an answer given to an earlier screen cannot be
        ' taken as the answer to this question.
        OkButtonWasPushed = False
        CancelButtonWasPushed = False


        ' If the form is hidden, for example by FoundCLI_Minimise, the loop never runs and
        ' Undefined is returned immediately. Choosing No also runs btnCancel_Click, which closes
        ' the form, but the flag is seen and No is returned in that same pass.
        While (Me.Visible)
            Threading.Thread.Sleep(50)
            Application.DoEvents()

            If Not (ConnectionStatus = enConnectionStatus.Connected Or ConnectionStatus = enConnectionStatus.Connected_BusyDownloading) Then
                Return YesNoAnswer.Undefined
            ElseIf OkButtonWasPushed Then
                Return YesNoAnswer.Yes
            ElseIf CancelButtonWasPushed Then
                Return YesNoAnswer.No
            End If
        End While
        Return YesNoAnswer.Undefined
    End Function
    ''' <summary>
    ''' Shows the caller's texts with a checkbox and a single Ok-captioned button. Whatever ends the
    ''' wait, the checkbox state is copied into CheckBoxIsTicked afterwards.
    ''' </summary>
    Friend Sub ReportWebCheckWithOnlyCancel(ByVal LargeLabelText As String, ByVal SmallLabelText As String, ByVal CheckBoxText As String)

        ' Only one button, which says Ok.

        SuspendLayout()
        chkbCheckbox.Visible = True
        tbPassword.Visible = False
        btnOk.Visible = False
        btnCancel.Visible = True
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False
        PositionProgressBarWithCancelButtonThatSaysOk()
        chkbCheckbox.Text = CheckBoxText
        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        btnCancel.Text = "Ok"

        ResumeLayout()

        ' This wait has no timeout and does not check the connection. Only a flag, or the form
        ' being hidden or closed, ends it.
        Do While (Not CancelButtonWasPushed And Not OkButtonWasPushed) And Me.Visible
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        Loop
        ' The checkbox is read after the wait, so the copy reflects its state at the moment the
        ' user answered or the form was hidden.
        If chkbCheckbox.Checked Then
            CheckBoxIsTicked = True
        Else
            CheckBoxIsTicked = False
        End If

    End Sub
    ''' <summary>
    ''' A Yes/No question with a checkbox. The dialog can grow taller so longer text fits, and it
    ''' stays centred on its old position.
    ''' </summary>
    Friend Sub ReportWebCheck(ByVal LargeLabelText As String, ByVal SmallLabelText As String, ByVal CheckBoxText As String, Optional ByVal heightExtension As Short = 0)


        SuspendLayout()
        ' The form is hidden while it is moved and resized, and shown again before the wait. The
        ' wait loops on Visible, so the order matters: leaving it hidden would end the wait at
        ' once.
        Visible = False
        chkbCheckbox.Visible = True
        tbPassword.Visible = False
        btnOk.Visible = True
        btnCancel.Visible = True
        lblHeadingText.Visible = True
        lblSmallText.Visible = True
        pbProgressBar.Visible = False
        btnOpenDwnldFolder.Visible = False
        btnLaunchPerformanceViewer.Visible = False

        ' The extension is scaled by the form's height relative to 164. For example, 40 on a form
        ' 328 high becomes 80, so the form moves up 40 and grows by 80. Results beyond the range
        ' of Short make CShort throw.
        heightExtension = CShort(heightExtension * Me.Height / 164)

        Location = New System.Drawing.Point(Location.X, CInt(Location.Y - heightExtension / 2))
        ClientSize = New System.Drawing.Size(Size.Width, Size.Height + heightExtension)
        Visible = True
        btnOk.Text = "Yes"
        btnCancel.Text = "No"
        chkbCheckbox.Text = CheckBoxText
        lblHeadingText.Text = LargeLabelText
        lblSmallText.Text = SmallLabelText
        ResumeLayout()

        Do While (Not CancelButtonWasPushed And Not OkButtonWasPushed) And Me.Visible
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        Loop

        ' As in ReportWebCheckWithOnlyCancel, the caller gets Yes or No from OkButtonWasPushed or
        ' CancelButtonWasPushed and the checkbox from CheckBoxIsTicked.
        If chkbCheckbox.Checked Then
            CheckBoxIsTicked = True
        Else
            CheckBoxIsTicked = False
        End If
    End Sub
    ''' <summary>
    ''' The bar is fixed at (18, 114) with an 18 px margin on both sides. A form 500 wide gives a
    ''' bar 464 wide. The other helpers keep this Y and base their button rows on it.
    ''' </summary>
    Sub PositionProgressBarFullWidth()
        pbProgressBar.Location = New System.Drawing.Point(18, 114)
        pbProgressBar.Width = Me.Size.Width - 18 - 18
    End Sub
    ''' <summary>
    ''' The bar keeps its current X. With a form width of 500 and both buttons 75 wide, the bar is
    ''' 294 wide, OK starts at 322 and ends at 397, and Cancel starts at 407. A bar starting at X 18
    ''' then ends at 312, 10 px before OK.
    ''' </summary>
    Sub PositionProgressBarWithOkAndCancelButton()
        ' use this in the case where both the OK and Cancel button are present
        ' base all positioning off the cancel button which should be present and visible
        pbProgressBar.Width = Me.Size.Width - btnCancel.Size.Width - btnOk.Size.Width - 38 - 18

        Dim iBtnPosX As Integer = Me.Size.Width - btnCancel.Size.Width - 18
        Dim iBtnPosY As Integer = pbProgressBar.Location.Y
        btnCancel.Location = New System.Drawing.Point(iBtnPosX, iBtnPosY)
        btnOk.Location = New System.Drawing.Point(Me.Size.Width - btnCancel.Size.Width - btnOk.Size.Width - 28, iBtnPosY)
        btnCancel.Text = "Cancel"

    End Sub
    ''' <summary>
    ''' Cancel is placed 10 px right of a bar that starts at X 18. With a form width of 500 and
    ''' Cancel 75, the bar is 379 wide and ends at 397, and Cancel sits at 407, one pixel above the
    ''' bar.
    ''' </summary>
    Sub PositionProgressBarWithCancelButton()
        ' use this in the case where just the cancel can push
        ' base positioning off the cancel button which should be present and visible, and PB size
        pbProgressBar.Width = Me.Size.Width - btnCancel.Size.Width - 28 - 18
        Dim iBtnPosX As Integer = Me.Size.Width - btnCancel.Size.Width - 18
        Dim iBtnPosY As Integer = pbProgressBar.Location.Y
        ' Move it one pixel higher than the progress bar
        btnCancel.Location = New System.Drawing.Point(iBtnPosX, iBtnPosY - 1)
        btnCancel.Text = "Cancel"
    End Sub
    ''' <summary>
    ''' The layout is the same as PositionProgressBarWithCancelButton, but the button is captioned
    ''' Ok. Callers that want another caption must set it after calling either helper.
    ''' </summary>
    Sub PositionProgressBarWithCancelButtonThatSaysOk()
        ' use this in the case where just the cancel can push
        pbProgressBar.Width = Me.Size.Width - btnCancel.Size.Width - 28 - 18
        Dim iBtnPosX As Integer = Me.Size.Width - btnCancel.Size.Width - 18
        Dim iBtnPosY As Integer = pbProgressBar.Location.Y
        btnCancel.Location = New System.Drawing.Point(iBtnPosX, iBtnPosY - 1)
        btnCancel.Text = "Ok"

    End Sub

    Private Sub splashShowProgress_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        ' Clicking the form closes it only when neither button is shown. This gives screens
        ' without buttons, such as the success messages, a way to be dismissed, and it cannot
        ' bypass a question that still needs an answer.
        If Not btnOk.Visible And Not btnCancel.Visible Then
            Me.Close()
        End If
    End Sub
End Class
