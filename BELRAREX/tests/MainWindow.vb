Imports System.Windows.Forms
Imports BELRAREX

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main window as the program starts it: its default instance, shown, so Load runs the
''' program's own start path. One window serves the tests of a thread.
''' </summary>
Friend Module MainWindow

    ''' <summary>What the window showed right after its start: connection type, application type, status.</summary>
    Friend ShownAtStart() As String

    Friend Function Started() As fclsMain
        Dim Main As fclsMain = Global.BELRAREX.My.MyProject.Forms.fclsMain
        If Not Main.Visible Then
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & mGLOBALS.RegistryTitle).DeleteValue("CurrentSite", False)
            ' As a user who ticked the Easy Start guide's "do not show" box: the guide would hold the start.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & mGLOBALS.RegistryTitle).SetValue("DisableEasyStartGuide", 1)
            ' As a user who ticked "Don't show me this screen again" on How to Access Help.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & mGLOBALS.RegistryTitle).SetValue("DisplayHelpOnStartUp", 0)
            Main.Show()
            Application.DoEvents()
            ShownAtStart = New String() {Main.cbConnectionType.Text, Main.cbApplicationType.Text, Main.tsslConnectionStatus.Text}
        End If
        Return Main
    End Function

    ''' <summary>Points the Site tab's Network link at a device stand-in on this machine, as a user sets it up.</summary>
    Friend Sub UseStandIn(ByVal Port As Integer)
        Dim Main As fclsMain = Started()
        Main.cbConnectionType.Text = "Network"
        Main.tbIPAddress.Text = "127.0.0.1"
        Main.tbIPPort.Text = Port.ToString
    End Sub

    ''' <summary>File > Connect on the link the Site tab is set to; the unit must answer.</summary>
    Friend Sub Connect()
        Started().subConnectToInverterFromFileMenu(mGLOBALS.enConnectionPurpose.Normal)
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
    End Sub

    ''' <summary>Lets the window and its comms timer run until the condition holds.</summary>
    Friend Function PumpUntil(ByVal Condition As Func(Of Boolean), Optional ByVal TimeoutInMs As Integer = 10000) As Boolean
        Dim Started As DateTime = Now
        Do Until Condition()
            If (Now - Started).TotalMilliseconds > TimeoutInMs Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>What the dialogs answered so far showed: each one's title and text, in order.</summary>
    Friend DialogsSeen As New List(Of String)
    Private ReadOnly DialogAnswers As New Queue(Of String)
    Private WithEvents DialogWatch As New Timer With {.Interval = 100}

    ''' <summary>
    ''' Answers the next modal dialogs (message boxes, input boxes, the program's own prompts) in
    ''' order as a user would: an answer is the caption of the button to press ("OK", "Yes", "No",
    ''' "Cancel"), or "text=..." that types into the dialog's first text box and then presses its
    ''' accepting button. Each dialog's title and text are kept in DialogsSeen.
    ''' </summary>
    Friend Sub AnswerDialogs(ByVal ParamArray Answers() As String)
        DialogAnswers.Clear()
        For Each Answer As String In Answers
            DialogAnswers.Enqueue(Answer)
        Next
        DialogsSeen.Clear()
        DialogWatch.Start()
    End Sub

    Private Sub DialogWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DialogWatch.Tick
        If DialogAnswers.Count = 0 Then DialogWatch.Stop() : Exit Sub
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not Dialog.Visible OrElse Not Dialog.Modal Then Continue For
            Dim Controls As List(Of Control) = AllControls(Dialog)
            ' Mono's message box paints its text itself; it keeps it in msgbox_text.
            Dim BoxText As Reflection.FieldInfo = Dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            DialogsSeen.Add(Dialog.Text & ": " & If(BoxText IsNot Nothing, CStr(BoxText.GetValue(Dialog)), String.Join(" ", Controls.Where(Function(c) TypeOf c Is Label).Select(Function(c) c.Text))))
            Dim Answer As String = DialogAnswers.Dequeue()
            If Answer.StartsWith("text=") Then
                Dim Box As TextBox = Controls.OfType(Of TextBox).FirstOrDefault
                If Box IsNot Nothing Then Box.Text = Answer.Substring(5)
                Answer = "OK"
            End If
            Dim Pressed As Button = Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "").Equals(Answer, StringComparison.OrdinalIgnoreCase))
            If Pressed IsNot Nothing Then
                Pressed.PerformClick()
            ElseIf Dialog.AcceptButton IsNot Nothing And Answer = "OK" Then
                Dialog.AcceptButton.PerformClick()
            Else
                Dialog.DialogResult = If(Answer = "OK", DialogResult.OK, DialogResult.Cancel)
            End If
            Exit For
        Next
    End Sub

    ''' <summary>A window's controls, nested ones included.</summary>
    Friend Function AllControls(ByVal Parent As Control) As List(Of Control)
        Dim Found As New List(Of Control)
        For Each Child As Control In Parent.Controls
            Found.Add(Child)
            Found.AddRange(AllControls(Child))
        Next
        Return Found
    End Function

    ''' <summary>The answers AnswerSplash has not given yet.</summary>
    Friend ReadOnly SplashAnswers As New Queue(Of String)
    Private WithEvents SplashWatch As New Timer With {.Interval = 100}

    ''' <summary>
    ''' Answers the program's progress box as a user would: a number is typed into its passcode
    ''' box and sent with its OK button; "Ok" presses the button that closes a report.
    ''' </summary>
    Friend Sub AnswerSplash(ByVal ParamArray Answers() As String)
        SplashAnswers.Clear()
        For Each Answer As String In Answers
            SplashAnswers.Enqueue(Answer)
        Next
        SplashWatch.Start()
    End Sub

    Private Sub SplashWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SplashWatch.Tick
        If SplashAnswers.Count = 0 Then SplashWatch.Stop() : Exit Sub
        For Each Splash As splashShowProgress In Application.OpenForms.OfType(Of splashShowProgress).ToArray
            If SplashAnswers.Peek = "Ok" AndAlso Splash.btnCancel.Visible AndAlso Splash.btnCancel.Text = "Ok" Then
                SplashAnswers.Dequeue()
                Splash.btnCancel.PerformClick()
            ElseIf SplashAnswers.Peek <> "Ok" AndAlso Splash.tbPassword.Visible AndAlso Splash.btnOk.Visible Then
                Splash.tbPassword.Text = SplashAnswers.Dequeue()
                Splash.btnOk.PerformClick()
            End If
        Next
    End Sub

End Module
