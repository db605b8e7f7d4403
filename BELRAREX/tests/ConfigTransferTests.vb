Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' Configuration to and from the unit through the main window's own path, against the device
''' stand-in on the Network link (its login password is the program's default, its settings
''' passcode 1234).
''' </summary>
Public Class ConfigTransferTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain = MainWindow.Started()
    ''' <summary>
    ''' These values are read at construction and written back in Dispose, so a test that changes
    ''' the connection type or the site password leaves the window as it found it.
    ''' </summary>
    Private ReadOnly ConnectionTypeBefore As String = Main.cbConnectionType.Text
    Private ReadOnly SitePasswordBefore As String = Main.tbUserAccessPassword.Text

    Public Sub New()
        Unit.Start()
        MainWindow.UseStandIn(Unit.Port)
        ' Cleared before connecting so that no test starts with a passcode already accepted; each
        ' test that sends queues its own passcode answer on the splash.
        mGLOBALS.PasscodeWasCorrect = False
        ' Defaults are loaded before Connect, so every test builds on the same settings.
        mConfig.LoadDefaultConfigSettings()
        MainWindow.Connect()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MainWindow.AnswerSplash()
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        Main.cbConnectionType.Text = ConnectionTypeBefore
        Main.tbUserAccessPassword.Text = SitePasswordBefore
        ' Clearing the site-changed flag, the passcode flag and the settings mirrors the
        ' constructor, so the next test sees no pending site change and no accepted passcode.
        mSite.SiteSettingHasChanged = False
        mGLOBALS.PasscodeWasCorrect = False
        mConfig.LoadDefaultConfigSettings()
    End Sub

    ''' <summary>What the program would send: the common, application, battery and scheduler settings.</summary>
    Private Function SettingsToSend() As List(Of UInt16(,))
        ' The four blocks are built from the window's current state, in the order the tests index
        ' them: 0 common, 1 application, 2 battery, 3 scheduler. The application and battery
        ' blocks depend on the inverter model chosen.
        Return New List(Of UInt16(,)) From {mConfig.fnLoadSettingsToArray_Common(), mConfig.fnLoadSettingsToArray_AppType(Main.cbInverterModel.Text), mConfig.fnLoadSettingsToArray_BattType(Main.cbInverterModel.Text), mConfig.fnLoadSettingsToArray_SystemScheduler()}
    End Function

    Private Function UnitWords(ByVal Address As UInteger, ByVal Count As Integer) As UInt16()
        Return Enumerable.Range(0, Count).Select(Function(i) Unit.GetWord(Address + CUInt(i))).ToArray
    End Function

    Private Function Row(ByVal Settings(,) As UInt16, ByVal Phase As Integer, ByVal First As Integer, ByVal Count As Integer) As UInt16()
        ' Takes Count entries from one phase row (the first array dimension), starting at column
        ' First, so they line up with UnitWords.
        Return Enumerable.Range(First, Count).Select(Function(i) Settings(Phase, i)).ToArray
    End Function

    <Fact>
    Public Sub ConfigSentThenGotAgainKeepsItsValues()
        Main.cbApplicationType.Text = "Solar Hybrid (On Grid)"
        Main.cbBatteryType.Text = "Lithium LiFePO4"
        ' Set 100 above the control's minimum, so the battery block carries a value that the test
        ' chose.
        Main.nudBatterySize.Value = Main.nudBatterySize.Minimum + 100
        ' Captured before the click, so the checks below compare the unit against what the window
        ' would send.
        Dim Sent As List(Of UInt16(,)) = SettingsToSend()
        ' Two dialogs are answered in order, No then Yes, and the assert after the click checks
        ' that both were shown.
        MainWindow.AnswerDialogs("No", "Yes")
        MainWindow.AnswerSplash("1234")
        Main.SetConfigurationToolStripMenuItem.PerformClick()
        Assert.Equal(2, MainWindow.DialogsSeen.Count)
        Assert.True(MainWindow.PumpUntil(Function() mGLOBALS.TXBuffer.GetLength = 0))
        ' Common block columns 0 to 196 land at C000 to C0C4, columns 197 to 205 land at C0E5 and
        ' columns 207 to 214 land at C0EF. The block is therefore not one straight run. C0C5 plus
        ' 32 is C0E5, and those 32 words are the login password area checked in the next test.
        ' Column 206 and word C0EE are not compared.
        Assert.Equal(Row(Sent(0), 0, 0, 197), UnitWords(&HC000UI, 197))
        Assert.Equal(Row(Sent(0), 0, 197, 9), UnitWords(&HC0E5UI, 9))
        Assert.Equal(Row(Sent(0), 0, 207, 8), UnitWords(&HC0EFUI, 8))
        Assert.Equal(Row(Sent(1), 0, 0, 125), UnitWords(&HC100UI, 125))
        Assert.Equal(Row(Sent(2), 0, 0, 60), UnitWords(&HC180UI, 60))
        Assert.Equal(Row(Sent(3), 0, 0, 193), UnitWords(&HC800UI, 193))
        ' Sentinel locked, settings closed, token given back, unit commissioned.
        Assert.Equal({65535US, 0US, 0US, 1US}, {Unit.GetWord(51732), Unit.GetWord(&HA002UI), Unit.GetWord(&HA251UI), Unit.GetWord(51720)})

        ' Defaults are loaded before the Get, so matching values afterwards can only have come
        ' from the unit.
        mConfig.LoadDefaultConfigSettings()
        Main.GetConfigurationToolStripMenuItem.PerformClick()
        Assert.Equal("Solar Hybrid (On Grid)", Main.cbApplicationType.Text)
        Assert.Equal("Lithium LiFePO4", Main.cbBatteryType.Text)
        Dim Got As List(Of UInt16(,)) = SettingsToSend()
        ' Each block is compared across the full width of phase 0, GetLength(1), so any setting
        ' lost in the round trip fails here.
        For Block As Integer = 0 To 3
            Assert.Equal(Row(Sent(Block), 0, 0, Sent(Block).GetLength(1)), Row(Got(Block), 0, 0, Got(Block).GetLength(1)))
        Next
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
    End Sub

    <Fact>
    Public Sub LoginPasswordLandsInTheUnitsRegisters()
        Main.tbNewPassword.Text = "Farm gate 7"
        MainWindow.AnswerDialogs("No")
        MainWindow.AnswerSplash("1234")
        ' Called directly rather than through a menu. One dialog is answered No, and the settings
        ' passcode is given on the splash.
        mConfig.ConfigureUserPassword()
        Assert.True(MainWindow.PumpUntil(Function() mGLOBALS.TXBuffer.GetLength = 0))
        ' Each character becomes one word holding its UTF-16 code, padded with spaces to 32 words:
        ' the 11 characters of the password plus 21 spaces.
        Assert.Equal("Farm gate 7".PadRight(32).Select(Function(c) CUShort(AscW(c))).ToArray, UnitWords(&HC0C5UI, 32))
        Assert.Equal("Farm gate 7", Main.tbUserAccessPassword.Text)
        Assert.Equal(0US, Unit.GetWord(&HA002UI))
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
    End Sub

    <Fact>
    Public Sub RefusedPasscodeLeavesTheProgramConnectedAndIdle()
        ' Two splash answers are queued: the wrong passcode, then Ok to the failure message. The
        ' count check below shows that both were used.
        MainWindow.AnswerSplash("4321", "Ok")
        Main.SetConfiguration(False, True)
        Assert.True(MainWindow.PumpUntil(Function() Not Application.OpenForms.OfType(Of splashShowProgress).Any))
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
        Assert.Equal(0, MainWindow.SplashAnswers.Count)
        Assert.True(Main.Enabled And mGLOBALS.TXBuffer.Open)
        Assert.False(mGLOBALS.PasscodeWasCorrect)
        ' C100 is where the application block lands in the round-trip test, so a 0 there means
        ' nothing was written.
        Assert.Equal(0US, Unit.GetWord(&HC100UI))
    End Sub

    <Fact>
    Public Sub SitePasswordThatIsNotTheUnitsLoginIsRefusedBeforeThePasscode()
        Main.tbUserAccessPassword.Text = "not this one"
        ' Only one answer, Ok, is queued, because the refusal comes before any passcode prompt.
        ' Both status words checked below stay 0.
        MainWindow.AnswerSplash("Ok")
        Main.SetConfiguration(False, True)
        Assert.True(MainWindow.PumpUntil(Function() Not Application.OpenForms.OfType(Of splashShowProgress).Any))
        Assert.Equal(0US, Unit.GetWord(DeviceServer.LoginStatusAddress))
        Assert.Equal({0US, 0US}, {Unit.GetWord(DeviceServer.PasscodeStatusAddress), Unit.GetWord(&HC100UI)})
        Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
    End Sub

    ''' <summary>
    ''' A multi-phase send that cannot reach a worker (the stand-in answers as the L1 unit whatever
    ''' unit is chosen) stops there and leaves the link on L1, reading again.
    ''' </summary>
    <Fact>
    Public Sub MultiPhaseSendThatCannotReachAWorkerGoesBackToL1()
        ' The structure, the serial list and the two list boxes together describe one master and
        ' one slave on L1, so the send tries to reach the slave.
        Main.cbAdvancedMultiPhaseStructure.Text = "Multi Single Phase"
        mMultiPhase.CurrentMultiPhaseSiteStructure = 1
        mMultiPhase.MultiPhaseListOfSerials = {"123456", "654321"}
        Main.ListBoxMasterL1.Items.Add("123456")
        Main.ListBoxSlaveL1.Items.Add("654321")
        Try
            MainWindow.AnswerSplash("1234", "Ok")
            Main.SetConfiguration(False, True)
            Assert.True(MainWindow.PumpUntil(Function() Not Application.OpenForms.OfType(Of splashShowProgress).Any))
            Assert.Equal(0, MainWindow.SplashAnswers.Count)
            ' Gateway ID 0 is the L1 unit that the link is left on.
            Assert.Equal(0US, mMultiPhase.CurrentMultiPhaseBelrarexGatewayID)
            Assert.Equal(0US, Unit.GetWord(&HDFDEUI))
            Assert.True(mGLOBALS.TXBuffer.Open)
            Assert.Equal(mGLOBALS.enConnectionStatus.Connected, mGLOBALS.ConnectionStatus)
        Finally
            ' Finally undoes the multi-phase set-up even when an assert fails, because Dispose
            ' does not reset it for this class.
            Main.ListBoxMasterL1.Items.Clear()
            Main.ListBoxSlaveL1.Items.Clear()
            mMultiPhase.MultiPhaseListOfSerials = Nothing
            mMultiPhase.CurrentMultiPhaseSiteStructure = 0
            mGLOBALS.ActualSP_PROMultiPhaseStructure = 0
            mMultiPhase.UpdateWhichPhasesAreInUse(0)
        End Try
    End Sub

End Class
