Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' The program's own engine against the device stand-in on 127.0.0.1, through the Network link
''' as a user sets it up on the Site tab.
''' </summary>
Public Class CommsTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain
    Private ReadOnly ConnectionTypeBefore As String

    Public Sub New()
        Main = MainWindow.Started()
        ConnectionTypeBefore = Main.cbConnectionType.Text
        ' The word is set before Start so every test in the class sees it. The Now tab test relies
        ' on it: the voltage box must not read 52.0 V yet still ends in " V".
        Unit.SetWord(DefaultSettingsTemplate.AddBatteryVolts, 16384)
        Unit.Start()
        ' The constructor does not connect: each test calls Connect itself, and
        ' ConnectWithNoUnitSaysSoAndStaysUsable stops the unit first.
        MainWindow.UseStandIn(Unit.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        Main.cbConnectionType.Text = ConnectionTypeBefore
    End Sub

    <Fact>
    Public Sub ConnectLearnsTheUnit()
        MainWindow.Connect()
        Assert.Equal(48US, mGLOBALS.InverterConfigurationSettingsVersionNumber)
        Assert.Equal(33US, mGLOBALS.InverterMemoryMapVersionNumber)
        Assert.Equal("123456", mGLOBALS.ActualSP_PROSerialNumberString)
        Assert.Equal("Connected", Main.tsslConnectionStatus.Text)
    End Sub

    <Fact>
    Public Sub NowTabShowsTheUnitsReadings()
        MainWindow.Connect()
        Main.MainTabControl.SelectedTab = Main.tabDataView
        Main.DataViewTabControl.SelectedTab = Main.tabNow
        Assert.True(MainWindow.PumpUntil(Function() Main.tbBattSocPercent.Text = "75.0 %"))
        Assert.NotEqual("52.0 V", Main.tbBatteryVolts.Text)
        Assert.EndsWith(" V", Main.tbBatteryVolts.Text)
    End Sub

    ''' <summary>The heat sink box shows the hotter of its two sensors, also when the other reads below zero.</summary>
    <Fact>
    Public Sub TechnicalTabShowsTheHotterHeatsinkSensor()
        ' Offsets 34 and 35 from the technical data start hold the two heat sink sensors. Word 34
        ' has its top bit set, so it is negative when read as signed, while 35 holds &H100.
        Unit.SetWord(m_MoreAddressingInfo.AddStartOfTechnicalDataDisplayData + 34UI, &HFF00US)
        Unit.SetWord(m_MoreAddressingInfo.AddStartOfTechnicalDataDisplayData + 35UI, &H100US)
        MainWindow.Connect()
        Main.MainTabControl.SelectedTab = Main.tabDataView
        Main.DataViewTabControl.SelectedTab = Main.tabTechnicalData
        ' The expected text comes from the program's own converter for &H100, so the test does not
        ' hard-code the temperature scale.
        Dim Hotter As String = mDataConvert.fnConvertSignedTemperatureValueToString(&H100US, mGLOBALS.DispDataCommonScaleForTemperature, True, 0)
        Assert.True(MainWindow.PumpUntil(Function() Main.tbHeatsinkTemperature.Text = Hotter), Hotter & " / " & Main.tbHeatsinkTemperature.Text)
    End Sub

    <Fact>
    Public Sub QuickViewLightsTheLedsAndPressesButtons()
        MainWindow.Connect()
        Main.MainTabControl.SelectedTab = Main.tabQuickView
        ' A lit battery LED shows that quick view data has been read before the button is pressed.
        Assert.True(MainWindow.PumpUntil(Function() Main.picbLED_green_BattIndicator1.Visible))
        Dim Result As mQuickView.enButtonPress
        Main.CommunicateButtonPress(DefaultSettingsTemplate.AddOutputModeBtnPressPort1, mQuickView.enButtonPress.LongPress, mGLOBALS.enFrom.Write_QuickView_OutputModeBtnPushed, mGLOBALS.enFrom.Read_QuickView_OutputModeBtnAcknowledgment, Result)
        Assert.Equal(2US, Unit.GetWord(DefaultSettingsTemplate.AddOutputModeBtnPressPort1))
    End Sub

    <Fact>
    Public Sub DisconnectTellsTheUnitAndClosesTheLink()
        MainWindow.Connect()
        Main.subDisConnect(True, False)
        Assert.Equal(mGLOBALS.enConnectionStatus.Disconnected, mGLOBALS.ConnectionStatus)
        ' A non-zero disconnect word shows the program wrote to the unit before closing the link.
        Assert.NotEqual(0US, Unit.GetWord(DefaultSettingsTemplate.AddBelraRexDisconnectingComms1))
    End Sub

    <Fact>
    Public Sub ConnectWithNoUnitSaysSoAndStaysUsable()
        Unit.Stop()
        Main.subConnectToInverterFromFileMenu(mGLOBALS.enConnectionPurpose.Normal)
        Assert.Equal(mGLOBALS.enConnectionStatus.Disconnected, mGLOBALS.ConnectionStatus)
        Assert.Equal("&Connect", Main.mnuConnect.Text)
        ' The window and the address fields must stay enabled after the failure so the user can
        ' correct the address.
        Assert.True(Main.Enabled And Main.tbIPAddress.Enabled And Main.tbIPPort.Enabled, "the address can be mended")
    End Sub

    ''' <summary>
    ''' The frame rules: a reply with a bad data CRC is dropped and counted; a good reply that
    ''' arrives in two pieces is put together and dispatched.
    ''' </summary>
    <Fact>
    Public Sub ParserDropsBadCrcAndJoinsSplitReplies()
        Dim Request As New clsMessage
        ' The request asks for address &HA251 and waits for the value; it is queued in TXBuffer as
        ' the pending request the reply must match.
        Request.SetWithCreatedReadRequest(&HA251UI, 0, mGLOBALS.enFrom.Read_WaitForReturnValue)
        mGLOBALS.TXBuffer.Clear()
        mGLOBALS.TXBuffer.AddRequestToEnd(Request)
        ' The value is zeroed so the final assertion can only pass through dispatch of the reply.
        mGLOBALS.Read_WaitForReturn_Value = 0
        Dim Reply As New List(Of Byte)(Request.GetRequest)
        Reply.AddRange({&H34, &H12})
        ' The reply echoes the request, adds the data bytes &H34, &H12, then their CRC.
        Reply.AddRange(mGLOBALS.CalculateCRC(New Byte() {&H34, &H12}))
        Dim Bad As New List(Of Byte)(Reply)
        ' Xor &HFF flips every bit of the last CRC byte, leaving the data intact while failing the
        ' check.
        Bad(Bad.Count - 1) = CByte(Bad(Bad.Count - 1) Xor &HFF)
        ' BodyCRCFailures is a shared global, so the test compares against a snapshot rather than
        ' zero.
        Dim Failures As Integer = mGLOBALS.BodyCRCFailures

        Main.LinkInBuffer.AddRange(Bad)
        Main.subParseReceivedFrames()
        Assert.Equal(Failures + 1, mGLOBALS.BodyCRCFailures)
        ' The bad reply is dropped and the request stays pending.
        Assert.True(mGLOBALS.TXBuffer.IsInBuffer(Request.GetRequest))

        Main.LinkInBuffer.Clear()
        ' After only five bytes the frame is incomplete, so nothing is dispatched and the request
        ' stays queued.
        Main.LinkInBuffer.AddRange(Reply.Take(5))
        Main.subParseReceivedFrames()
        Assert.True(mGLOBALS.TXBuffer.IsInBuffer(Request.GetRequest))
        Main.LinkInBuffer.AddRange(Reply.Skip(5))
        Main.subParseReceivedFrames()
        Assert.False(mGLOBALS.TXBuffer.IsInBuffer(Request.GetRequest))
        ' The data bytes arrive low byte first: &H34 then &H12 give &H1234.
        Assert.Equal(&H1234US, mGLOBALS.Read_WaitForReturn_Value)
    End Sub

End Class
