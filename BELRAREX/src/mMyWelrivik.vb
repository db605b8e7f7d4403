' Loads an optional plug-in assembly by reflection and, when its entry type implements the
' expected interface, hooks it into the main window's connection list, menus and a one-second
' monitor timer. The plug-in object is held in untyped fields, so every call to it is late-bound,
' and the public wrappers check for a missing plug-in. SetupMyWelrivikConnection asks the plug-in
' for a comma-separated settings string, copies the values into the main window, snapshots those
' fields and starts the timer. TimerHandler watches the plug-in's Disconnected flag and drives a
' disconnect, then a reconnect, through the UI thread. While reconnect is set,
' SetupMyWelrivikConnection restores the snapshot instead of asking the plug-in again.
Imports System.IO
Imports System.Reflection

Module mMyWelrivik

#Region " Using MyWelrivik plug-in class "

    Public Class MyWelrivik
        ''' <summary>
        ''' Untyped, so it is Object: it holds whatever instance the plug-in type produced and is
        ''' called late-bound.
        ''' </summary>
        Private MyWelrivikEntryMain
        ''' <summary>
        ''' Set to the same object only when the interface check passes, so a non-Nothing value
        ''' marks the plug-in as usable.
        ''' </summary>
        Private IMyWelrivikEntry
        Private mainWindow As fclsMain

        ''' <summary>
        ''' Passed as the second argument to the plug-in's Connect, and set back to False after
        ''' every run of LaunchMyWelrivikConnectionForm.
        ''' </summary>
        Private GenerateSPLC As Boolean

        Private timer As System.Timers.Timer
        ''' <summary>
        ''' Set by TimerHandler after a drop. While True, SetupMyWelrivikConnection replays the
        ''' stored fields and does not call the plug-in.
        ''' </summary>
        Private reconnect As Boolean = False

        ''' <summary>
        ''' Snapshot of three main-window fields taken by StoreFields after a successful setup. It
        ''' is written back on the reconnect path.
        ''' </summary>
        Private tbSerialNumber As String
        Private cbInverterModel As String
        Private cbMultiplePhase As Integer

        ''' <summary>
        ''' Stays Nothing when no DLL file is found. It is set as soon as the assembly loads, even
        ''' if the interface check later fails.
        ''' </summary>
        Friend Version As System.Version = Nothing

        ''' <summary>
        ''' Matches CallMainWindowSub, so that method can marshal a call to itself onto the UI
        ''' thread.
        ''' </summary>
        Private Delegate Sub CallMainWindowSubDelegate(ByVal subName As String)

        ''' <summary>
        ''' Any failure while loading, finding the type or wiring up clears both entry fields, so
        ''' the rest of the class treats the plug-in as absent.
        ''' </summary>
        Sub New(ByVal parMainWindow As fclsMain)
            Try
                mainWindow = parMainWindow

                Dim myWelrivikDll As String
                myWelrivikDll = GetMyWelrivikDllPath()

                If File.Exists(myWelrivikDll) Then

                    Dim MyWelrivikAssembly As Assembly = System.Reflection.Assembly.LoadFrom(myWelrivikDll)
                    ' Returns Nothing when the type is missing. CreateInstance then throws, and
                    ' the Catch below handles it.
                    Dim MyWelrivikType As Type = MyWelrivikAssembly.GetType("MyWelrivik.MyWelrivikEntry")
                    MyWelrivikEntryMain = Activator.CreateInstance(MyWelrivikType)
                    Version = MyWelrivikAssembly.GetName().Version()

                    ' Without this interface IMyWelrivikEntry stays Nothing. The public wrappers
                    ' then do nothing or return False or "", and no menus or timer are set up.
                    If MyWelrivikType.GetInterface("MyWelrivik.IMyWelrivikEntry") IsNot Nothing Then

                        SplashScreen_BelraRex.UpdateLoadingLabel("Initialising MyWelrivik Plug-In")

                        IMyWelrivikEntry = MyWelrivikEntryMain

                        IMyWelrivikEntry.SetMainform(parMainWindow)


                        mainWindow.cbConnectionType.InsertItem("Welrivik E-Maxx", 99)

                        ' Handlers are attached only after IMyWelrivikEntry is assigned, so the
                        ' menu handlers can call it without a check.
                        AddHandler mainWindow.mnuSiteNewEmaxx.Click, AddressOf mnuEmaxxNew_Click
                        AddHandler mainWindow.mnuEmaxxSettings.Click, AddressOf mnuEmaxxSettings_Click

                        mainWindow.mnuSiteNewEmaxx.Visible = True
                        mainWindow.mnuEmaxxToolStripSeparator.Visible = True
                        mainWindow.mnuEmaxxSettings.Visible = True

                        ' Created but not started. SetupMyWelrivikConnection starts it.
                        timer = New System.Timers.Timer(1000)
                        AddHandler timer.Elapsed, AddressOf TimerHandler

                        '   Set the loading text back to original
                        SplashScreen_BelraRex.UpdateLoadingLabel("Loading")
                    End If
                End If

            Catch ex As Exception
                MyWelrivikEntryMain = Nothing
                IMyWelrivikEntry = Nothing
            End Try
        End Sub

        Public Sub TearDown()

            If (IMyWelrivikEntry IsNot Nothing) Then
                IMyWelrivikEntry.TearDown()
            End If

        End Sub

        ''' <summary>
        ''' Returns False when no plug-in is loaded.
        ''' </summary>
        Public Function GetDownloadConfiguration() As Boolean

            If (IMyWelrivikEntry IsNot Nothing) Then
                Return IMyWelrivikEntry.GetDownloadConfiguration()
            End If

            Return False

        End Function

        Public Sub LaunchAnotherBelraRexInstance()
            If (IMyWelrivikEntry IsNot Nothing) Then
                IMyWelrivikEntry.LaunchAnotherBelraRexInstance()
            End If
        End Sub

        ''' <summary>
        ''' Takes one of two paths. If reconnect is set, it restores the snapshot, restarts the
        ''' timer and returns True. Otherwise it asks the plug-in to connect and parses the reply.
        ''' </summary>
        Public Function SetupMyWelrivikConnection() As Boolean

            Try

                ' Each stored value is written back only where the window's current value differs
                ' from it.
                If reconnect Then
                    If mainWindow.tbSerialNumber.Text.Equals(tbSerialNumber) = False Then
                        mainWindow.tbSerialNumber.Text = tbSerialNumber
                    End If
                    If mainWindow.cbInverterModel.Text.Equals(cbInverterModel) = False Then
                        mainWindow.cbInverterModel.Text = cbInverterModel
                    End If
                    If mainWindow.cbMultiplePhase.SelectedIndex <> cbMultiplePhase Then
                        mainWindow.cbMultiplePhase.SelectedIndex = cbMultiplePhase
                    End If

                    reconnect = False
                    timer.Start()
                    Return True
                End If

                ' Stopping the timer keeps the monitor from firing while a new connection is being
                ' set up.
                timer.Stop()
                reconnect = False

                ' Stays False unless both the IPAddress and PortNumber keys appear in the reply.
                SetupMyWelrivikConnection = False

                Dim setupStr As String = IMyWelrivikEntry.Connect(mainWindow.tbSerialNumber.Text, GenerateSPLC)

                Dim HasipText As Boolean = False
                Dim HasportNumber As Boolean = False
                Dim serialNumStr As String = ""
                Dim InverterModel As String = ""
                Dim PhaseNumber As String = ""
                Dim PhaseNumberValue As String = ""
                Dim AutomatorName As String = ""

                'This string should have the format of "IPAddress:192.168.100.104,PortNumber:9612,SerialNumber:XX-XXX-0000,AutomatorName:NAME"
                For Each setting As String In setupStr.Split(",")
                    ' Example: "PortNumber:9612,SerialNumber:S1" fills tbIPPort and serialNumStr.
                    ' HasipText stays False, so the block below is skipped and the result is
                    ' False. Entries without a colon, and unknown keys, match nothing and are
                    ' ignored.
                    Dim setupSetting As String() = setting.Split(":")
                    If setupSetting(0) = "IPAddress" Then
                        mainWindow.tbIPAddress.Text = setupSetting(1)
                        HasipText = True
                    ElseIf setupSetting(0) = "PortNumber" Then
                        mainWindow.tbIPPort.Text = setupSetting(1)
                        HasportNumber = True
                    ElseIf setupSetting(0) = "SerialNumber" Then
                        serialNumStr = setupSetting(1)
                    ElseIf setupSetting(0) = "DalsalioSpproModel" Then
                        InverterModel = setupSetting(1)
                    ElseIf setupSetting(0) = "DalsalioSpproPhase" Then
                        PhaseNumber = setupSetting(1)
                    ElseIf setupSetting(0) = "DalsalioSpproPhaseValue" Then
                        PhaseNumberValue = setupSetting(1)
                    ElseIf setupSetting(0) = "AutomatorName" Then
                        AutomatorName = setupSetting(1)
                    End If
                Next


                If HasipText And HasportNumber Then

                    '   need to make the diconnection and remap the IP and port number before connecting
                    If (mainWindow.tbIPAddress.Text = "" Or mainWindow.tbIPPort.Text = "") Then
                        mainWindow.GetRidOfSplashScreen()
                        Call mSite.SetState(enConnectionStatus.Disconnected)
                        mainWindow.PutBackSplashScreen()
                    End If
                    ' Overwritten even when no SerialNumber key came back, in which case it
                    ' becomes "".
                    mainWindow.tbSerialNumber.Text = serialNumStr

                    ' Model and phase are applied, and the site saved, only when the reply named a
                    ' model.
                    If String.IsNullOrEmpty(InverterModel) = False Then
                        mainWindow.cbInverterModel.Text = InverterModel
                        If String.IsNullOrEmpty(PhaseNumberValue) = False Then
                            ' Assigns a String to an Integer property, which relies on late
                            ' conversion: "2" selects index 2. A non-numeric value throws, and the
                            ' Catch reports it.
                            mainWindow.cbMultiplePhase.SelectedIndex = PhaseNumberValue
                        End If

                        mSite.fnSaveSiteOrSaveSiteAs(False)
                    End If

                    ' The snapshot must be taken after all fields are applied, because the
                    ' reconnect path restores exactly these values.
                    StoreFields()

                    SetupMyWelrivikConnection = True

                    timer.Start()

                End If

            Catch ex As Exception
                ' Every error is shown to the user and the result is False.
                MessageBox.Show(mainWindow, ex.Message)
                SetupMyWelrivikConnection = False
            End Try

            Return SetupMyWelrivikConnection

        End Function

        ''' <summary>
        ''' Single-argument form of the plug-in's Connect. Returns "" when no plug-in is loaded.
        ''' </summary>
        Public Function Connect(ByVal SerialNumber As String) As String

            Connect = ""
            If IMyWelrivikEntry IsNot Nothing Then
                Connect = IMyWelrivikEntry.Connect(SerialNumber)
            End If

        End Function

#Region " Methods used by main window "

        ''' <summary>
        ''' Records the serial number, model text and phase index that the reconnect path in
        ''' SetupMyWelrivikConnection writes back.
        ''' </summary>
        Private Sub StoreFields()

            tbSerialNumber = mainWindow.tbSerialNumber.Text
            cbInverterModel = mainWindow.cbInverterModel.Text
            cbMultiplePhase = mainWindow.cbMultiplePhase.SelectedIndex

        End Sub

        ''' <summary>
        ''' Creates the site first, then flags the plug-in to show its wizard before the connection
        ''' form runs.
        ''' </summary>
        Private Sub mnuEmaxxNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (IMyWelrivikEntry IsNot Nothing) Then
                mainWindow.CreateNewEmaxxSite()
                IMyWelrivikEntry.SetShowWizard()
                LaunchMyWelrivikConnectionForm()
            End If
        End Sub

        ''' <summary>
        ''' Clears the serial number, model and phase, and selects the connection type by its
        ''' display text. It connects only if the site save returns True, and then saves the
        ''' configuration if a change is still pending.
        ''' </summary>
        Private Sub LaunchMyWelrivikConnectionForm()

            Try
                mainWindow.cbConnectionType.Text = "Welrivik E-Maxx"
                mainWindow.cbInverterModel.Text = ""
                mainWindow.tbSerialNumber.Text = ""
                mainWindow.cbMultiplePhase.SelectedIndex = 0

                If (mSite.fnSaveSiteOrSaveSiteAs(False)) Then

                    mainWindow.subConnectToInverterFromFileMenu(enConnectionPurpose.Normal)

                    If (mConfig.ConfigSettingChangeHasNotBeenSavedToFile) Then
                        mConfig.fnSaveConfigOrSaveConfigAs(False, False)
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(mainWindow, "An error has occured connecting to the E-Maxx.")
            Finally
                GenerateSPLC = False
            End Try

        End Sub

        Private Sub mnuEmaxxLaunchAgain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            IMyWelrivikEntry.LaunchAnotherBelraRexInstance()
        End Sub

        Private Sub mnuEmaxxSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            IMyWelrivikEntry.SetSettings()
        End Sub

        ''' <summary>
        ''' A missing subkey leaves the result "". A missing value makes ToString throw, which is
        ''' swallowed, so the result is also "".
        ''' </summary>
        Private Function GetMyWelrivikDllRegistryValue() As String

            GetMyWelrivikDllRegistryValue = ""
            Try
                Using regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Welrivik\MyWelrivikBelraRexPlugIn")
                    If regKey IsNot Nothing Then
                        GetMyWelrivikDllRegistryValue = regKey.GetValue("MyWelrivikDLL").ToString
                    End If
                End Using

            Catch ex As Exception

            End Try

        End Function

        ''' <summary>
        ''' Checks the application folder first, then the registry. If neither file exists, the
        ''' registry value (possibly "") is still returned, and the constructor checks File.Exists
        ''' itself.
        ''' </summary>
        Private Function GetMyWelrivikDllPath() As String

            GetMyWelrivikDllPath = ""

            'First look in our app folder as we always link the DLL
            ' The folder is taken from the file's local path: Mono makes "file:/path" of the folder
            ' part of the code base, which Uri does not take.
            Dim baseDirectory As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
            Dim CurrentDirectory As Uri = New System.Uri(baseDirectory)

            Dim baseFolder As String = System.IO.Path.GetDirectoryName(CurrentDirectory.LocalPath)
            GetMyWelrivikDllPath = System.IO.Path.Combine(baseFolder, "MyWelrivik.dll")
            If File.Exists(GetMyWelrivikDllPath) Then
                Exit Function
            End If

            'See if the DLL location was placed in the registry
            GetMyWelrivikDllPath = GetMyWelrivikDllRegistryValue()
            If File.Exists(GetMyWelrivikDllPath) Then
                Exit Function
            End If

            Exit Function

        End Function

        ''' <summary>
        ''' Runs on a thread-pool thread every 1000 ms, so main-window work goes through
        ''' CallMainWindowSub. Any exception clears reconnect and stops monitoring until
        ''' SetupMyWelrivikConnection restarts the timer.
        ''' </summary>
        Private Sub TimerHandler()

            Try

                ' Trace: while connected, the plug-in reports Disconnected, so reconnect is set
                ' and the window disconnects. On a later tick the plug-in no longer reports
                ' Disconnected, so the timer stops and Connect runs on the UI thread.
                If reconnect Then
                    If IMyWelrivikEntry.Disconnected = False Then
                        timer.Stop()
                        CallMainWindowSub("Connect")
                    End If
                ElseIf ConnectionStatus = enConnectionStatus.Connected AndAlso IMyWelrivikEntry.Disconnected Then
                    reconnect = True
                    CallMainWindowSub("Disconnect")
                End If

            Catch ex As Exception
                reconnect = False
                timer.Stop()
            End Try

        End Sub

        ''' <summary>
        ''' Off the UI thread it calls itself again through Invoke, which blocks until the UI thread
        ''' has run it. Unknown names do nothing.
        ''' </summary>
        Public Sub CallMainWindowSub(ByVal subName As String)
            If mainWindow.InvokeRequired Then
                Dim d As New CallMainWindowSubDelegate(AddressOf CallMainWindowSub)
                mainWindow.Invoke(d, New Object() {subName})
            Else
                If subName.Equals("Connect") Then
                    mainWindow.subConnectToInverterFromFileMenu(enConnectionPurpose.Normal)
                    ' Runs after the reconnect so the plug-in can tell the user the link is back.
                    IMyWelrivikEntry.ShowReconnectedMessage()
                ElseIf subName.Equals("Disconnect") Then
                    mainWindow.subDisConnect(False, False)
                ElseIf subName.Equals("LaunchMyWelrivikConnectionForm") Then
                    LaunchMyWelrivikConnectionForm()
                End If
            End If
        End Sub

#End Region

    End Class

#End Region

End Module
