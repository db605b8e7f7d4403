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

End Module
