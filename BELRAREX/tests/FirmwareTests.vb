Imports System.IO
Imports System.Windows.Forms
Imports BELRAREX
Imports DeviceStandIn

''' <summary>
''' The firmware update form against the device stand-in over the Network link, as a user works it
''' in manual mode; and the remote modem programmer with no modem to answer.
''' </summary>
Public Class FirmwareTests
    Implements IDisposable

    Private ReadOnly Unit As New DeviceServer(0)
    Private ReadOnly Main As fclsMain
    Private ReadOnly ConnectionTypeBefore As String
    Private ReadOnly Files As New List(Of String)
    Private ReadOnly Update As fclsFirmwareUpdate

    Public Sub New()
        Main = MainWindow.Started()
        ConnectionTypeBefore = Main.cbConnectionType.Text
        Unit.SetWord(DefaultSettingsTemplate.AddAcOutStatus, 0) ' idle: the CRC check waits 10 s, not 30
        Unit.Start()
        MainWindow.UseStandIn(Unit.Port)
        Main.subConnectToInverterFromFileMenu(mGLOBALS.enConnectionPurpose.Normal)
        ' Opening may warn about the included firmware it loads (older than the unit's, say).
        MainWindow.AnswerDialogs("OK")
        Update = New fclsFirmwareUpdate
        Update.Show()
        MainWindow.AnswerDialogs()
        ClickOn(Update.lblAdvanced)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Update.Close()
        Update.Dispose()
        If mGLOBALS.ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected Then Main.subDisConnect(True, False)
        Unit.Stop()
        Main.cbConnectionType.Text = ConnectionTypeBefore
        For Each Made As String In Files
            File.Delete(Made)
        Next
    End Sub

    ''' <summary>A user's click on a control that has no PerformClick (a label).</summary>
    Private Shared Sub ClickOn(ByVal Target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' An SP PRO image: CRC-32 of the image from byte 4 in words 0 and 1, the version in word 2,
    ''' lock mode 0 (any unit), string inverter mask 4 and destination 0, then a counting body.
    ''' </summary>
    Private Shared Function MakeImage(ByVal Version As UShort) As UShort()
        Dim Image(131199) As UShort
        For Index As Integer = 9 To Image.Length - 1
            Image(Index) = CUShort(Index And &HFFFF)
        Next
        Image(2) = Version
        Image(7) = 4
        Dim Crc As UInteger = DeviceServer.ImageCrc(Image)
        Image(0) = CUShort(Crc And &HFFFFUI)
        Image(1) = CUShort(Crc >> 16)
        Return Image
    End Function

    ''' <summary>The image as a .bin file, each word high byte first.</summary>
    Private Function ImageFile(ByVal Image() As UShort) As String
        Dim Bytes(Image.Length * 2 - 1) As Byte
        For Index As Integer = 0 To Image.Length - 1
            Bytes(2 * Index) = CByte(Image(Index) >> 8)
            Bytes(2 * Index + 1) = CByte(Image(Index) And &HFF)
        Next
        Dim FileName As String = Path.Combine(Path.GetTempPath, "FirmwareTests" & Files.Count & ".bin")
        File.WriteAllBytes(FileName, Bytes)
        Files.Add(FileName)
        Return FileName
    End Function

    ''' <summary>Step 1: Browse..., the file's name typed into the file dialog, Open.</summary>
    Private Sub OpenFile(ByVal FileName As String)
        Dim Typist As New Timer With {.Interval = 100}
        AddHandler Typist.Tick, Sub()
                                    For Each Dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible And f.Modal).ToArray
                                        Dim Parts As List(Of Control) = MainWindow.AllControls(Dialog)
                                        Dim Name As ComboBox = Parts.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                        Dim Open As Button = Parts.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
                                        If Name Is Nothing Or Open Is Nothing Then Continue For
                                        Typist.Stop()
                                        Name.Text = FileName
                                        Open.PerformClick()
                                    Next
                                End Sub
        Typist.Start()
        Update.btnOpenSPPROFlashFile.PerformClick()
        Typist.Dispose()
    End Sub

    <Fact>
    Public Sub FlashFileIsOpenedAndChecked()
        OpenFile(ImageFile(MakeImage(1500)))
        Assert.Equal("Firmware loaded. Ready to send to SP PRO.", Update.lblFirmwareStatus.Text)
        Assert.StartsWith("15.00", Update.lblVersionInfo.Text)
        Assert.True(Update.btnProgramSPPRO.Enabled)
    End Sub

    ''' <summary>A file of the wrong length, or whose CRC does not match, cannot be programmed.</summary>
    <Fact>
    Public Sub FileOfWrongSizeOrCrcIsRefused()
        Dim Image() As UShort = MakeImage(1500)
        OpenFile(ImageFile(Image.Take(Image.Length - 1).ToArray))
        Assert.Equal(" Firmware is invalid.", Update.lblFirmwareStatus.Text)
        Assert.False(Update.btnProgramSPPRO.Enabled)

        Image(100) = CUShort(Image(100) Xor 1)
        OpenFile(ImageFile(Image))
        Assert.Equal(" Firmware failed CRC check.", Update.lblFirmwareStatus.Text)
        Assert.False(Update.btnProgramSPPRO.Enabled)
    End Sub

    ''' <summary>
    ''' The unit holds the image but for its last two packets, from a transfer that stopped (so the
    ''' compare lets the write resume there rather than erase and write it all, which keeps this
    ''' shorter). Program writes the rest, has the unit check it, stores the version and restarts
    ''' the unit; connected again, the unit reports the new version.
    ''' </summary>
    <Fact>
    Public Sub UnitIsProgrammedAndReportsTheNewVersion()
        Dim Image() As UShort = MakeImage(1500)
        For Packet As Integer = 0 To Image.Length \ 256 - 2
            Unit.ProcessBytes(New List(Of Byte)(DeviceServer.BuildWrite(DeviceServer.FlashAddress + CUInt(Packet * 256), Image.Skip(Packet * 256).Take(256).ToArray)))
        Next
        Unit.RestartTime = TimeSpan.FromSeconds(1)
        OpenFile(ImageFile(Image))
        Assert.True(Update.chkAutoReset.Checked)

        Update.btnProgramSPPRO.PerformClick()

        Assert.Equal(Image(Image.Length - 1), Unit.GetWord(DeviceServer.FlashAddress + CUInt(Image.Length - 1)))
        Assert.Equal(Image(0), Unit.GetWord(DefaultSettingsTemplate.AddCalculatedFirmwareCRC32_LoByte)) ' checked
        Assert.Equal(1, Unit.Restarts)
        Assert.Equal(mGLOBALS.enConnectionStatus.Disconnected, mGLOBALS.ConnectionStatus)
        Update.Close()
        Threading.Thread.Sleep(1000)
        Main.subConnectToInverterFromFileMenu(mGLOBALS.enConnectionPurpose.Normal)
        Assert.Equal("15.00", mGLOBALS.InverterEmbededSoftwareVersion)
    End Sub

    <Fact>
    Public Sub ScheduledRestartReachesTheUnit()
        Update.dtpFirmwareResetTime.Value = Today.AddHours(23).AddMinutes(45)
        Update.btnResetInverterScheduled.PerformClick()
        Assert.Equal(&HB055US, Unit.GetWord(DefaultSettingsTemplate.AddEnableScheduledReset))
        Assert.Equal(CUShort(23 * 60 + 45), Unit.GetWord(DefaultSettingsTemplate.AddScheduledResetTime))
        Assert.Equal(0, Unit.Restarts)
    End Sub

End Class

''' <summary>The remote modem programmer, with no modem to answer.</summary>
Public Class RemoteModemTests

    ''' <summary>A port that cannot be opened ends in a failure the user can read and close.</summary>
    <Fact>
    Public Sub ProgrammerSaysSoWhenNoModemCanBeReached()
        MainWindow.Started()
        Using Programmer As New fclsProgramRemoteModem
            Programmer.Show()
            Programmer.cbComPort.SelectedIndex = Programmer.cbComPort.Items.Add("/dev/no-modem-here")
            Programmer.btnProgramModem.PerformClick()
            Dim Progress As splashShowProgress = Application.OpenForms.OfType(Of splashShowProgress).Single(Function(f) f.Owner Is Programmer)
            Assert.Equal("Programming failed", Progress.lblHeadingText.Text)
            Assert.True(Progress.btnCancel.Visible)
            Progress.Close()
        End Using
    End Sub

End Class
