Imports System.IO

''' <summary>
''' The main window. The modules reach its controls through the default instance
''' (fclsMain.x); the routines below are the ones those modules call on it.
''' </summary>
Partial Public Class fclsMain

    Friend InverterIsInSync As Boolean
    Friend ConfigWizardHasCompleted As Boolean
    Friend ConfigWizardHasCompletedWithMultiphase As Boolean
    Friend ForceUSBCheck As Boolean
    Friend MigratedFromDirectToSerial As Boolean
    Friend InverterDoesNotSupportConfig As Boolean
    Friend cbShutdownTimeSchedule_Enabled As Boolean
    ''' <summary>Longest wait for a Select.live relay answer, in ms.</summary>
    Friend MaxWaitTimeSelectLive As Integer = 10000
    Friend mruManager As MRUManager
    Friend MyWelrivikEntry As mMyWelrivik.MyWelrivik
    Friend WithEvents SerialPort As New System.IO.Ports.SerialPort
    Friend acismMultiPhaseACISM As New clsACISM_Display(64)

#Region "Splash screen"
    Friend Sub GetRidOfSplashScreen()
    End Sub

    Friend Sub PutBackSplashScreen()
    End Sub
#End Region

#Region "Connection"
    Friend Sub subConnectToInverterFromFileMenu(ByVal Purpose As enConnectionPurpose)
    End Sub

    Friend Sub subDisConnect(ByVal Silent As Boolean, ByVal KeepStatus As Boolean)
    End Sub

    Friend Sub subCleanUpSerialDisconnect()
    End Sub

    Friend Sub subReleaseSerialComms()
    End Sub

    ''' <summary>
    ''' Records the link state, shows it in the status bar and hands it to every tab's SetState.
    ''' </summary>
    Friend Sub ChangeConnectionStatus(ByVal NewStatus As enConnectionStatus)
        ConnectionStatus = NewStatus
        Select Case NewStatus
            Case enConnectionStatus.Connecting_InitialisingConnection
                tsslConnectionStatus.Text = statusConnecting
            Case enConnectionStatus.Connecting_ObtainingLinkDelays, enConnectionStatus.Connecting_TestingConnection
                tsslConnectionStatus.Text = statusNegotiating
            Case enConnectionStatus.Connected
                tsslConnectionStatus.Text = statusConnected
            Case enConnectionStatus.Connected_BusyDownloading
                tsslConnectionStatus.Text = statusConnectedBusy
            Case enConnectionStatus.Disconnecting
                tsslConnectionStatus.Text = statusDisconnecting
            Case enConnectionStatus.Disconnected
                tsslConnectionStatus.Text = statusDisconnected
        End Select
        mnuConnect.Text = If(NewStatus = enConnectionStatus.Disconnected, "&Connect", "&Disconnect")
        mSite.SetState(NewStatus)
        mConfig.SetState(NewStatus)
        mDataDisplay.subSetState(NewStatus)
        mMultiPhase.SetState(NewStatus)
        mQuickView.subSetState(NewStatus)
        mServiceTab.SetState(NewStatus)
    End Sub

    Friend Sub UpdateConnectionSettings()
    End Sub

    Friend Sub AutoConnectToInverter()
    End Sub

    Friend Sub KeepAliveConnection(ByVal KeepAlive As Boolean)
    End Sub

    Friend Sub KeepComputerAwake()
    End Sub

    Friend Function SerialPort_BytesToRead(ByVal Port As Integer) As Integer
        Return 0
    End Function

    Friend Function SerialPort_ReadByte(ByVal Port As Integer) As Integer
        Return -1
    End Function

    Friend Sub SerialPort_Write(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)
    End Sub

    Friend Sub BuildNativeUSBList(ByVal cb As ComboBox)
    End Sub

    Friend Function GetUsbDeviceIndex(ByVal cb As ComboBox) As Integer
        Return -1
    End Function

    Friend Function USBShortModelFromFriendlyName(ByVal FriendlyName As String) As String
        Return ""
    End Function

    Friend Sub UpdateUsbDeviceComboBoxFromUsbDeviceList(ByVal cb As ComboBox, ByVal SelectFirst As Boolean, ByVal ForFirmwareUpdate As Boolean)
    End Sub

    Friend Sub CommunicateButtonPress(ByVal Address As UInt32, ByVal Press As mQuickView.enButtonPress, ByVal WriteFrom As enFrom, ByVal ReadFrom As enFrom, ByRef Result As mQuickView.enButtonPress)
    End Sub

    Friend Sub Beep(ByVal Frequency As Integer, ByVal Duration As Integer)
    End Sub

    Friend Function fnAskForAndVerifyPasscode(ByVal Splash As splashShowProgress) As Boolean
        Return False
    End Function

    Friend Sub SetConfiguration(ByVal AskFirst As Boolean, ByVal Silent As Boolean)
    End Sub
#End Region

#Region "Site and configuration"
    Friend Sub mnuSiteOpen_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub CreateNewEmaxxSite()
    End Sub

    Friend Sub AssociateAndSaveThisConfig()
    End Sub

    Friend Function GenerateUsableConfigName(ByVal Folder As String, ByVal DefaultName As String) As String
        Return DefaultName
    End Function

    Friend Function CheckConfigurationIsOkBeforeSavingToArray() As Boolean
        Return True
    End Function

    Friend Sub DoChangeHighLighting(ByVal ChangedControl As Control, ByVal HighLight As Boolean)
    End Sub

    Friend Sub LoadInverterModelsToInverterModelCombobox(ByVal KeepSelection As Boolean)
    End Sub

    Friend Function fnBatteryTypeIsManagedBMS() As Boolean
        Return False
    End Function

    Friend Sub AdjustBatteryTypeItemListForBatterylessMode()
    End Sub

    Friend Sub AdjustSocSettings()
    End Sub

    Friend Sub AllowAcCoupledInverterControlSettings()
    End Sub

    Friend Sub AllowGridBackupSettings()
    End Sub

    Friend Sub DisallowSystemSchedulesForNonSolarHybrid()
    End Sub

    Friend Sub EnableOrDisableConstantVarSettings()
    End Sub

    Friend Sub EnableOrDisableExternalCTRatio()
    End Sub

    Friend Sub EnableOrDisableFrequencyMode()
    End Sub

    Friend Sub EnableOrDisableInstallerOnlyServiceSettings()
    End Sub

    Friend Sub EnableOrDisableInverterDisconnect()
    End Sub

    Friend Sub EnableOrDisableModbus()
    End Sub

    Friend Sub EnableOrDisablePowerFactorSettings()
    End Sub

    Friend Sub EnableOrDisableSettingsAndReadingsByBatterylessMode()
    End Sub

    Friend Sub SetMaximumAssertPowerAndEnergy(ByVal InverterModel As String)
    End Sub

    Friend Sub TweakKacoPortOptions()
    End Sub

    Friend Sub UpdateUnitSuffixForAllControls()
    End Sub

    Friend Sub cbSystemSchedule1Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule2Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule3Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule4Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule5Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule6Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule7Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule8Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
#End Region

#Region "Display"
    Friend Sub DisplayHelpDoc(ByVal NamedDestination As String)
    End Sub

    Friend Sub ShowOrHideKacoDataviewGroupBoxes(ByVal DisplayControlNameForDebug As Boolean)
    End Sub

    Friend Sub ShowOrHideMultiPhaseSelector()
    End Sub

    Friend Sub ShowOrHideUnreleasedAMPFeatures()
    End Sub

    Friend Function getTextOfInputHeadingLabel(ByVal Page As TabPage, ByVal cb As ComboBox) As String
        Return cb.Text
    End Function

    Friend Function GetTextOfOutputHeadingLabel(ByVal Page As TabPage, ByVal cb As ComboBox) As String
        Return cb.Text
    End Function
#End Region

End Class
