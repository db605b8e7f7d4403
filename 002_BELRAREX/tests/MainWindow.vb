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
            ' As a user who ticked "Don't show me this screen again" on How to Access Help.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & mGLOBALS.RegistryTitle).SetValue("DisplayHelpOnStartUp", 0)
            Main.Show()
            Application.DoEvents()
            ShownAtStart = New String() {Main.cbConnectionType.Text, Main.cbApplicationType.Text, Main.tsslConnectionStatus.Text}
        End If
        Return Main
    End Function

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

    Private Function AllControls(ByVal Parent As Control) As List(Of Control)
        Dim Found As New List(Of Control)
        For Each Child As Control In Parent.Controls
            Found.Add(Child)
            Found.AddRange(AllControls(Child))
        Next
        Return Found
    End Function

End Module
