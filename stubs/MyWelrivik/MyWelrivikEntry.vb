' A stand-in for the E-Maxx plug-in (MyWelrivik.dll), outside code that cannot be had here. The
' program (mMyWelrivik.vb) finds MyWelrivik.MyWelrivikEntry by reflection and calls these members
' by name, no others. The stand-in keeps one E-Maxx unit, entered in its settings box as
' "address:port serial model" (the device stand-in's), and hands it to the program on Connect.
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Microsoft.Win32

Public Interface IMyWelrivikEntry
    Sub SetMainform(ByVal MainForm As Form)
    Sub TearDown()
    Function GetDownloadConfiguration() As Boolean
    Sub LaunchAnotherBelraRexInstance()
    Function Connect(ByVal SerialNumber As String, Optional ByVal GenerateSPLC As Boolean = False) As String
    Sub SetShowWizard()
    Sub SetSettings()
    ReadOnly Property Disconnected As Boolean
    Sub ShowReconnectedMessage()
End Interface

Public Class MyWelrivikEntry
    Implements IMyWelrivikEntry

    ''' <summary>The key where the program looks for the plug-in; the stand-in keeps its unit there.</summary>
    Private Const SettingsKey As String = "Software\Welrivik\MyWelrivikBelraRexPlugIn"
    Private MainForm As Form
    Private ShowWizard As Boolean
    ''' <summary>The address and port handed to the program by the last Connect; none before it and after TearDown.</summary>
    Private UnitInUse() As String = {}

    Public Sub SetMainform(ByVal MainForm As Form) Implements IMyWelrivikEntry.SetMainform
        Me.MainForm = MainForm
    End Sub

    Public Sub TearDown() Implements IMyWelrivikEntry.TearDown
        UnitInUse = New String() {}
    End Sub

    ''' <summary>The stand-in keeps no configuration of the unit to hand over.</summary>
    Public Function GetDownloadConfiguration() As Boolean Implements IMyWelrivikEntry.GetDownloadConfiguration
        Return False
    End Function

    Public Sub LaunchAnotherBelraRexInstance() Implements IMyWelrivikEntry.LaunchAnotherBelraRexInstance
        Process.Start(Application.ExecutablePath)
    End Sub

    ''' <summary>The next Connect asks for the unit first, as a new E-Maxx site does.</summary>
    Public Sub SetShowWizard() Implements IMyWelrivikEntry.SetShowWizard
        ShowWizard = True
    End Sub

    ''' <summary>Asks for the unit as "address:port serial model" and keeps it; Cancel keeps the old one.</summary>
    Public Sub SetSettings() Implements IMyWelrivikEntry.SetSettings
        Dim Unit As String = InputBox("Unit as address:port serial model", "E-Maxx Settings", StoredUnit())
        If Unit.Trim <> "" Then Registry.CurrentUser.CreateSubKey(SettingsKey).SetValue("Unit", Unit.Trim)
    End Sub

    Private Function StoredUnit() As String
        Dim Key As RegistryKey = Registry.CurrentUser.OpenSubKey(SettingsKey)
        If Key Is Nothing Then Return ""
        Return CStr(Key.GetValue("Unit", ""))
    End Function

    ''' <summary>
    ''' The unit as the program reads it: IPAddress, PortNumber, SerialNumber and
    ''' DalsalioSpproModel; "" when no unit is set. The stand-in has one unit, whatever serial is asked for.
    ''' </summary>
    Public Function Connect(ByVal SerialNumber As String, Optional ByVal GenerateSPLC As Boolean = False) As String Implements IMyWelrivikEntry.Connect
        If ShowWizard Or StoredUnit() = "" Then SetSettings()
        ShowWizard = False
        Dim Parts() As String = StoredUnit().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If Parts.Length < 3 OrElse Not Parts(0).Contains(":") Then Return ""
        UnitInUse = Parts(0).Split(":"c)
        Return "IPAddress:" & UnitInUse(0) & ",PortNumber:" & UnitInUse(1) & ",SerialNumber:" & Parts(1) & ",DalsalioSpproModel:" & Parts(2)
    End Function

    ''' <summary>True while a unit handed to the program does not take a connection.</summary>
    Public ReadOnly Property Disconnected As Boolean Implements IMyWelrivikEntry.Disconnected
        Get
            If UnitInUse.Length < 2 Then Return False
            Try
                Using Probe As New TcpClient
                    Return Not Probe.ConnectAsync(UnitInUse(0), CInt(UnitInUse(1))).Wait(1000)
                End Using
            Catch ex As Exception
                Return True
            End Try
        End Get
    End Property

    Public Sub ShowReconnectedMessage() Implements IMyWelrivikEntry.ShowReconnectedMessage
        MessageBox.Show(MainForm, "The E-Maxx is back: BELRAREX has connected to the unit again.", "E-Maxx")
    End Sub

End Class
