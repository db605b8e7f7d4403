Imports System.IO
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn
Imports RemoteStandIns

''' <summary>
''' The remote links through the program's own code: the Select.live relay stand-in (the program's
''' host name, which this machine points here, on a port the system chooses), the E-Maxx plug-in
''' stand-in in the program's folder, and the web page with the released version (port 443).
''' </summary>
Public Class RemoteLinkTests
    Implements IDisposable

    Private ReadOnly Main As fclsMain
    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Relay As New RelayServer(0)
    Private ReadOnly RelayPortBefore As Integer = mSelectLive.SelectLiveServerPort
    Private ReadOnly SiteFolderBefore As String
    Private ReadOnly ConnectionTypeBefore As String
    ''' <summary>
    ''' A unique folder per test, holding the site files and the web page that the tests serve.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "belrarex-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Main = MainWindow.Started()
        ' The start's own version check has found no web page before a test serves one.
        MainWindow.PumpUntil(Function() Main.WebVersionCheck Is Nothing OrElse Not Main.WebVersionCheck.IsAlive)
        ConnectionTypeBefore = Main.cbConnectionType.Text
        SiteFolderBefore = mSite.CurrentSiteFolderRootDirectory
        Directory.CreateDirectory(Folder)
        ' Serial = high word × 65536 + low word: 3 × 65536 + 26736 = 223344, the serial the relay
        ' lists as Shed.
        Unit.SetWord(DefaultSettingsTemplate.AddUnitSerialNumber_LoWord, &H6870US) ' 223344
        Unit.SetWord(DefaultSettingsTemplate.AddUnitSerialNumber_HiWord, 3US)
        Unit.Start()
        ' The listener is opened only to get a free port and then closed, so the second device
        ' points at a port nobody answers on.
        Dim NoOne As New TcpListener(Net.IPAddress.Loopback, 0)
        NoOne.Start()
        Relay.AddDevice("223344", "Shed", Unit.Port)
        Relay.AddDevice("123456", "Farm house", CType(NoOne.LocalEndpoint, Net.IPEndPoint).Port)
        NoOne.Stop()
        Relay.Users("alice") = "s3cret"
        Relay.Start()
        mSelectLive.SelectLiveServerPort = Relay.Port
        Main.cbConnectionType.Text = "Select.live"
        Main.tbSelectLiveUsername.Text = "alice"
        Main.tbSelectLivePassword.Text = "s3cret"
        ' An empty serial makes the first connect log in and list the devices instead of
        ' connecting to one.
        Main.tbSerialNumber.Text = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        ' Removes the plug-in's entry and its saved unit, plus the automatic-update setting one
        ' test writes. It then reloads the default site before the site root is restored.
        Main.MyWelrivikEntry.TearDown()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Welrivik\MyWelrivikBelraRexPlugIn").DeleteValue("Unit", False)
        mRegistry.DeleteRegistryValue(mRegistry.RegDisableAutomaticUpdateCheck)
        Relay.Stop()
        Unit.Stop()
        mSelectLive.SelectLiveServerPort = RelayPortBefore
        mSite.LoadDefaultSite()
        mSite.CurrentSiteFolderRootDirectory = SiteFolderBefore
        Main.cbConnectionType.Text = ConnectionTypeBefore
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Connects as File > Connect does; a failure is read and its box closed with Ok, as a user would.</summary>
    Private Function ConnectAndReport() As String
        Dim Said As String = ""
        Dim Watch As New Timer With {.Interval = 50}
        ' The connect call blocks in the progress box. This timer runs on the same message loop,
        ' reads the failure text and closes the box as a user would; Said stays "" when no failure
        ' box appears.
        AddHandler Watch.Tick, Sub()
                                   For Each Box As splashShowProgress In Application.OpenForms.OfType(Of splashShowProgress).ToArray
                                       If Box.Visible AndAlso Box.lblHeadingText.Text = "Connection failed" Then
                                           Said = Box.lblSmallText.Text
                                           Box.btnCancel.PerformClick()
                                       End If
                                   Next
                               End Sub
        Watch.Start()
        Main.subConnectToInverterFromFileMenu(mGLOBALS.enConnectionPurpose.Normal)
        Watch.Stop()
        Return Said
    End Function

    <Fact>
    Public Sub RelayLogsInListsSortsAndConnectsToTheChosenDevice()
        ' Logging in without a serial fills the list and reports the choose-a-device message as a
        ' failure.
        Assert.Equal("Choose the device in the list on the Site tab, then connect.", ConnectAndReport())
        ' Entries are the serial and the site name separated by two spaces, in the relay's order.
        Assert.Equal({"223344  Shed", "123456  Farm house"}, Main.lbSelectLiveSerials.Items.Cast(Of String))
        ' Sorting by serial puts 123456 first, and sorting by site name puts Shed after Farm
        ' house.
        Main.btnSortSelectLiveSerial.PerformClick()
        Assert.Equal("123456  Farm house", Main.lbSelectLiveSerials.Items(0))
        Main.btnSortSelectLiveSiteName.PerformClick()
        Assert.Equal("223344  Shed", Main.lbSelectLiveSerials.Items(1))
        Main.lbSelectLiveSerials.SelectedIndex = 1
        ' Selecting an entry copies its serial, the part before the spaces, into the serial box.
        Assert.Equal("223344", Main.tbSerialNumber.Text)

        Dim LastMisalignment As DateTime = mGLOBALS.TimeOfLastReceivedDataMisAlignment
        Assert.Equal("", ConnectAndReport())
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
        Assert.Equal("223344", mGLOBALS.ActualSP_PROSerialNumberString)
        Main.MainTabControl.SelectedTab = Main.tabDataView
        Main.DataViewTabControl.SelectedTab = Main.tabNow
        Assert.True(MainWindow.PumpUntil(Function() Main.tbBattSocPercent.Text = "75.0 %"))
        ' An unchanged misalignment time means the parser saw no stray bytes, so none of the
        ' relay's own replies reached the unit's stream.
        Assert.Equal(LastMisalignment, mGLOBALS.TimeOfLastReceivedDataMisAlignment) ' the unit's bytes, no more
    End Sub

    <Fact>
    Public Sub RelayRefusesAWrongPasswordAndTheProgramStaysUsable()
        Main.tbSelectLivePassword.Text = "wrong"
        Main.tbSerialNumber.Text = "223344"
        Assert.Equal("The relay refused the user name or password.", ConnectAndReport())
        Assert.Equal(mGLOBALS.enConnectionStatus.Disconnected, mGLOBALS.ConnectionStatus)
        ' After a refused login the window and its link controls are enabled again, and no TLS
        ' client is kept.
        Assert.True(Main.Enabled And Main.tbSelectLivePassword.Enabled And Main.cbConnectionType.Enabled)
        Assert.Null(mSelectLive.SSLClient)
    End Sub

    ''' <summary>The relay answers for a device nothing answers for, and for one another session holds.</summary>
    <Fact>
    Public Sub RelayReportsADeviceThatIsOfflineOrBusy()
        Main.tbSerialNumber.Text = "123456"
        ' 123456 points at the closed port, so the relay reports it offline.
        Assert.Equal("Device 123456 is offline.", ConnectAndReport())

        ' A second TLS session logs in as the program does: it reads the greeting, sends the user
        ' line, reads the reply, then asks for the device. READY means this session now holds the
        ' device. Using closes it at the end.
        Using Other As New TcpClient(mSelectLive.SelectLiveServerAddress, Relay.Port), Tls As New Net.Security.SslStream(Other.GetStream())
            Tls.AuthenticateAsClient(mSelectLive.SelectLiveServerAddress)
            Dim Reader As New StreamReader(Tls)
            Dim Writer As New StreamWriter(Tls) With {.AutoFlush = True, .NewLine = vbCrLf}
            Reader.ReadLine()
            Writer.WriteLine("USER:alice:s3cret")
            Reader.ReadLine()
            Writer.WriteLine("CONNECT:223344")
            Assert.Equal("READY", Reader.ReadLine())

            Main.tbSerialNumber.Text = "223344"
            ' With the device held, the program's own attempt is reported busy and it stays
            ' disconnected.
            Assert.Equal("Device 223344 is busy with another connection.", ConnectAndReport())
            Assert.Equal(mGLOBALS.enConnectionStatus.Disconnected, mGLOBALS.ConnectionStatus)
        End Using
    End Sub

    <Fact>
    Public Sub EmaxxPlugInCreatesItsSiteAndConnects()
        ' The menu item is available only when the plug-in was loaded at start.
        Assert.True(Main.mnuSiteNewEmaxx.Available, "the plug-in was loaded at start")
        mSite.CurrentSiteFolderRootDirectory = Folder
        ' The first input box takes the site name; the second takes the address and port, the
        ' serial and a model, separated by spaces.
        MainWindow.AnswerDialogs("text=EmaxxFarm", "text=127.0.0.1:" & Unit.Port & " 223344 SPMC482")
        Main.mnuSiteNewEmaxx.PerformClick()
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
        Assert.Equal("Welrivik E-Maxx", Main.cbConnectionType.Text)
        Assert.Equal(Unit.Port.ToString, Main.tbIPPort.Text)
        Assert.Equal("223344", mGLOBALS.ActualSP_PROSerialNumberString)
        ' The site file sits in Folder\EmaxxFarm and holds the serial as a quoted pair.
        Assert.Contains("""Serial Number"",""223344""", File.ReadAllText(Path.Combine(Folder, "EmaxxFarm", "EmaxxFarm.SPLS")))
    End Sub

    ''' <summary>
    ''' Checks the web page as the start does and answers the prompt that shows: Button is the
    ''' caption to press, Tick the box's state. Returns the prompt's heading.
    ''' </summary>
    Private Function CheckWebVersion(ByVal Released As Version, ByVal Button As String, ByVal Tick As Boolean) As String
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(Folder, "software")).FullName, "belrarex_version.txt"), "V" & Released.ToString)
        Dim Heading As String = Nothing
        Dim Watch As New Timer With {.Interval = 50}
        AddHandler Watch.Tick, Sub()
                                   ' The prompt is the progress box whose checkbox is showing. The
                                   ' timer stops at the first one found, so only one prompt is
                                   ' answered.
                                   Dim Prompt As splashShowProgress = Application.OpenForms.OfType(Of splashShowProgress).FirstOrDefault(Function(Box) Box.Visible AndAlso Box.chkbCheckbox.Visible)
                                   If Prompt Is Nothing Then Exit Sub
                                   Watch.Stop()
                                   Heading = Prompt.lblHeadingText.Text
                                   Prompt.chkbCheckbox.Checked = Tick
                                   ' btnOk is pressed only when its caption equals Button; any
                                   ' other caption presses btnCancel.
                                   If Prompt.btnOk.Visible AndAlso Prompt.btnOk.Text = Button Then Prompt.btnOk.PerformClick() Else Prompt.btnCancel.PerformClick()
                               End Sub
        Watch.Start()
        Dim Web As New WebServer(Folder, 443)
        Web.Start()
        Try
            Main.subStartWebVersionCheck()
            ' The result is not checked. Heading stays Nothing if no prompt appeared within the
            ' default 10 s.
            MainWindow.PumpUntil(Function() Heading IsNot Nothing AndAlso Not Application.OpenForms.OfType(Of splashShowProgress).Any(Function(Box) Box.Visible))
        Finally
            Watch.Stop()
            Web.Stop()
        End Try
        Return Heading
    End Function

    <Fact>
    Public Sub WebVersionCheckOffersANewerVersionAndReportsAnOlderOne()
        Dim This As New Version(mGLOBALS.FullSoftwareVersion)
        ' One major version ahead gets the newer-version heading, and 0.0.1 gets the older-version
        ' one.
        Assert.Equal("A newer version of BELRAREX is available", CheckWebVersion(New Version(This.Major + 1, 0, 0), "No", False))
        Assert.Equal("This version is newer than the released one", CheckWebVersion(New Version(0, 0, 1), "Ok", False))
        ' Unticked boxes leave the disable value at 0; the default 0 also covers a missing value.
        Assert.Equal(0, mRegistry.GetRegistryValueDWord(mRegistry.RegDisableAutomaticUpdateCheck, 0))
    End Sub

    <Fact>
    Public Sub TickedBoxTurnsTheCheckOff()
        Assert.NotNull(CheckWebVersion(New Version(0, 0, 1), "Ok", True))
        ' A ticked box stores 1, which turns the automatic check off.
        Assert.Equal(1, mRegistry.GetRegistryValueDWord(mRegistry.RegDisableAutomaticUpdateCheck, 0))
        Dim LastCheck As Threading.Thread = Main.WebVersionCheck
        Main.subStartWebVersionCheck()
        ' With the check off, starting it again creates no new thread, so WebVersionCheck keeps
        ' the same object.
        Assert.Same(LastCheck, Main.WebVersionCheck)
    End Sub

End Class
