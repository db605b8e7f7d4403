Imports System.Threading

''' <summary>
''' The remote links and the web: the Select.live relay link (Select.live, Select.live 2 and Ubi Lite
''' UAT) that the connect path opens through mSelectLive, with the relay's device list and its sort
''' buttons; the program's end of the E-Maxx plug-in; and the check for a newer version on the web
''' when the main window first shows.
''' </summary>
Partial Public Class fclsMain

#Region "Select.live relay"
    ''' <summary>
    ''' Logs in to the relay of the site's connection type with the site's user and password, lists
    ''' the account's devices in lbSelectLiveSerials and asks the relay for the site's unit (the
    ''' serial number on the Site tab, which a choice in the list sets). After READY the engine's
    ''' frames go through the relay session. Returns "" or why the link could not be opened.
    ''' </summary>
    Private Function fnOpenRelayLink() As String
        If tbSelectLiveUsername.Text.Trim = "" Then Return fnRelayLoginFailure(enConnectionError.NoUsername)
        If tbSelectLivePassword.Text = "" Then Return fnRelayLoginFailure(enConnectionError.NoPassword)
        Dim Server As String = SelectLiveServerAddress
        If GetCurrentConnectionType() = enConnectionType.SelectLive2 Then Server = SelectLive2ServerAddress
        If GetCurrentConnectionType() = enConnectionType.SelectLive2UAT Then Server = SelectLive2UATServerAddress
        Dim LoginResult As enConnectionError = SelectLiveLogin(Server, SelectLiveServerPort, tbSelectLiveUsername.Text.Trim, tbSelectLivePassword.Text)
        If LoginResult <> enConnectionError.Ok Then Return fnRelayLoginFailure(LoginResult) & ExceptionMessage

        ConnectProgress.ReportConnectProgress("Listing the devices", True, 0)
        GetSelectLiveSiteList()
        subShowRelayDevices()
        Dim Serial As String = tbSerialNumber.Text.Trim
        If Serial = "" Then
            If lbSelectLiveSerials.Items.Count = 0 Then Return "The relay lists no device for " & tbSelectLiveUsername.Text.Trim & "."
            MainTabControl.SelectTab(tabSite)
            SiteTabControl.SelectTab(tabConnection)
            Return "Choose the device in the list on the Site tab, then connect."
        End If

        ConnectProgress.ReportConnectProgress("Asking the relay for device " & Serial, True, 0)
        Select Case SelectDevice(Serial)
            Case enConnectResult.READY
                Return ""
            Case enConnectResult.REJECTED
                Return "The relay refused device " & Serial & "."
            Case enConnectResult.OFFLINE
                Return "Device " & Serial & " is offline."
            Case enConnectResult.BUSY
                Return "Device " & Serial & " is busy with another connection."
            Case Else
                Return "The relay did not answer for device " & Serial & "."
        End Select
    End Function

    Private Function fnRelayLoginFailure(ByVal Failure As enConnectionError) As String
        Select Case Failure
            Case enConnectionError.NoUsername
                Return "Enter the relay's user name on the Site tab."
            Case enConnectionError.NoPassword
                Return "Enter the relay's password on the Site tab."
            Case enConnectionError.ServerNotFound
                Return "The relay server could not be reached."
            Case enConnectionError.Authenticationfailed
                Return "The relay server's certificate is not trusted."
            Case enConnectionError.HostNotFound
                Return "The server did not greet as a relay."
            Case enConnectionError.CredentialsFailed
                Return "The relay refused the user name or password."
            Case enConnectionError.ServerNoResponse
                Return "The relay did not answer the login."
            Case Else
                Return "The connection was cancelled."
        End Select
    End Function

    ''' <summary>Ends the relay session, if one is open.</summary>
    Private Sub subCloseRelayLink()
        If SelectLiveSslStream IsNot Nothing Then SelectLiveSslStream.Close()
        If SSLClient IsNot Nothing Then SSLClient.Close()
        SelectLiveSslStream = Nothing
        SSLClient = Nothing
    End Sub

    ''' <summary>
    ''' Fills lbSelectLiveSerials from SelectLiveSiteList in its order: the serial alone, or serial
    ''' and name in columns when the relay sent names. The site's unit is selected.
    ''' </summary>
    Private Sub subShowRelayDevices()
        lbSelectLiveSerials.Items.Clear()
        For Each Entry As Tuple(Of String, String) In SelectLiveSiteList
            lbSelectLiveSerials.Items.Add(If(SelectLiveSiteListRevision = SelectLiveListRevision.SerialsAndSites, Entry.Item1.PadRight(8) & Entry.Item2, Entry.Item1))
        Next
        lbSelectLiveSerials.SelectedIndex = SelectLiveSiteList.FindIndex(Function(Entry) Entry.Item1 = tbSerialNumber.Text.Trim)
        UpdateConnectionSettings()
    End Sub

    Private Sub btnSortSelectLive_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSortSelectLiveSerial.Click, btnSortSelectLiveSiteName.Click
        If sender Is btnSortSelectLiveSerial Then
            SelectLiveSiteList = SelectLiveSiteList.OrderBy(Function(Entry) Entry.Item1).ToList
        Else
            SelectLiveSiteList = SelectLiveSiteList.OrderBy(Function(Entry) Entry.Item2).ToList
        End If
        subShowRelayDevices()
    End Sub

    ''' <summary>The device chosen in the relay's list becomes the site's unit, the one connect asks for.</summary>
    Private Sub lbSelectLiveSerials_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lbSelectLiveSerials.SelectedIndexChanged
        If lbSelectLiveSerials.SelectedIndex >= 0 Then tbSerialNumber.Text = SelectLiveSiteList(lbSelectLiveSerials.SelectedIndex).Item1
    End Sub
#End Region

#Region "E-Maxx plug-in"
    ''' <summary>The plug-in ends its work with the program.</summary>
    Private Sub TearDownPlugIn(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        MyWelrivikEntry.TearDown()
    End Sub
#End Region

#Region "Web version check"
    ''' <summary>The background read of the version page, once started.</summary>
    Friend WebVersionCheck As Thread
    Private WithEvents tmrWebVersionCheck As New System.Windows.Forms.Timer With {.Interval = 1000}
    Private Const WebCheckTimeoutInMs As Integer = 5000

    Private Sub CheckWebVersionOnFirstShow(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        subStartWebVersionCheck()
    End Sub

    ''' <summary>
    ''' Reads the newest released version from PCSoftwareVersionWebPage in the background, unless
    ''' this build may not check, the user ticked "do not check" on an earlier prompt, or the
    ''' program runs minimised from the command line (no one could answer a prompt). A page that
    ''' does not answer ends the check quietly.
    ''' </summary>
    Friend Sub subStartWebVersionCheck()
        If Not AllowedToCheckForUpdates Or Not AllowWebUpdateChecking Or FoundCLI_Minimise Then Exit Sub
        If GetRegistryValueDWord(RegDisableAutomaticUpdateCheck, 0) = 1 Then Exit Sub
        Dim VersionPage As String = PCSoftwareVersionWebPage & WebCompareVersionID & FullSoftwareVersion
        WebVersionCheck = New Thread(Sub()
                                         Try
                                             Using Client As New WebClient(WebCheckTimeoutInMs)
                                                 WebCompareSoftwareVersion = Client.DownloadString(VersionPage).Trim.TrimStart("V"c, "v"c)
                                             End Using
                                             NeedToCompareWebUpdates = True
                                         Catch ex As Exception
                                         End Try
                                     End Sub) With {.IsBackground = True}
        WebVersionCheck.Start()
        tmrWebVersionCheck.Start()
    End Sub

    ''' <summary>Compares once the page has answered and the program is idle: disconnected, with no other prompt or dialog open.</summary>
    Private Sub tmrWebVersionCheck_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWebVersionCheck.Tick
        If Not NeedToCompareWebUpdates OrElse ConnectionStatus <> enConnectionStatus.Disconnected OrElse Not Enabled Then Exit Sub
        If Application.OpenForms.Cast(Of Form).Any(Function(Dialog) Dialog.Modal) Then Exit Sub
        NeedToCompareWebUpdates = False
        tmrWebVersionCheck.Stop()
        subCompareWebVersion()
    End Sub

    ''' <summary>
    ''' A newer version on the web is offered (Yes opens the support page); a web version older than
    ''' this one is reported; the same version says nothing. The prompt's box, ticked, turns the
    ''' check off for later starts.
    ''' </summary>
    Private Sub subCompareWebVersion()
        Dim WebVersion As Version = Nothing
        Dim ThisVersion As New Version(FullSoftwareVersion)
        If Not Version.TryParse(WebCompareSoftwareVersion, WebVersion) OrElse WebVersion = ThisVersion Then Exit Sub
        Const DoNotCheck As String = "Do not check for a newer version at start-up"
        Dim Prompt As New splashShowProgress With {.Owner = Me}
        Prompt.Show(Me)
        If WebVersion > ThisVersion Then
            Prompt.ReportWebCheck("A newer version of " & SoftwareName & " is available", "Version " & WebCompareSoftwareVersion & " is on the support page; this is version " & FullSoftwareVersion & "." & vbCrLf & "Open the support page now?", DoNotCheck)
            If Prompt.OkButtonWasPushed Then
                Dim SupportPage As String = PCSoftwareSupportWebPage & WebSupportVersionID & FullSoftwareVersion
                Try
                    Process.Start(SupportPage)
                Catch ex As Exception
                    MessageBox.Show(Me, "No web browser could be started. The support page is " & SupportPage, SoftwareName)
                End Try
            End If
        Else
            Prompt.ReportWebCheckWithOnlyCancel("This version is newer than the released one", "The support page offers version " & WebCompareSoftwareVersion & ";" & vbCrLf & "this is version " & FullSoftwareVersion & ".", DoNotCheck)
        End If
        If Prompt.CheckBoxIsTicked Then SetRegistryValue(RegDisableAutomaticUpdateCheck, 1)
        If Not Prompt.IsDisposed Then Prompt.Close()
    End Sub
#End Region

End Class
