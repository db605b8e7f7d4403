''' <summary>
''' The connection widgets on the Site tab's Connection page and the USB device list.
''' </summary>
Partial Public Class fclsMain

#Region "Connection widgets"
    ''' <summary>
    ''' Shows the widgets the connection type in cbConnectionType uses and hides the rest: COM port
    ''' for Serial, Wireless and Modem; the rate for those and USB (the rate is kept for USB too,
    ''' mSite.subUpdateSiteWithCommRateSettingsForConnectionType); the device list for USB; number
    ''' and init string for Modem; address and port for Network; user and password for the relay
    ''' types, with the relay's device list only once it holds devices. The widgets can be edited
    ''' in the link states where mSite.SetState lets cbConnectionType be edited (read from the state,
    ''' as the connect progress box disables the whole window while it shows).
    ''' </summary>
    Friend Sub UpdateConnectionSettings()
        Dim ConnectionType As enConnectionType = GetCurrentConnectionType()
        Dim UsesComPort As Boolean = (ConnectionType = enConnectionType.Serial Or ConnectionType = enConnectionType.Wireless Or ConnectionType = enConnectionType.Modem)
        Dim UsesUsb As Boolean = (ConnectionType = enConnectionType.USB)
        Dim UsesModem As Boolean = (ConnectionType = enConnectionType.Modem)
        Dim UsesNetwork As Boolean = (ConnectionType = enConnectionType.Network)
        Dim UsesRelay As Boolean = (ConnectionType = enConnectionType.SelectLive Or ConnectionType = enConnectionType.SelectLive2 Or ConnectionType = enConnectionType.SelectLive2UAT)
        Dim Editable As Boolean = (ConnectionStatus = enConnectionStatus.Disconnected Or ConnectionStatus = enConnectionStatus.Connected_BusyDownloading)

        cbComPort.Visible = UsesComPort
        Label108.Visible = UsesComPort
        cbComRate.Visible = UsesComPort Or UsesUsb
        Label116.Visible = UsesComPort Or UsesUsb
        cbUsbDevices.Visible = UsesUsb
        Label109.Visible = UsesUsb
        tbModemNumber.Visible = UsesModem
        Label110.Visible = UsesModem
        tbModemInit.Visible = UsesModem
        Label111.Visible = UsesModem
        tbIPAddress.Visible = UsesNetwork
        Label112.Visible = UsesNetwork
        tbIPPort.Visible = UsesNetwork
        Label113.Visible = UsesNetwork
        tbSelectLiveUsername.Visible = UsesRelay
        Label114.Visible = UsesRelay
        tbSelectLivePassword.Visible = UsesRelay
        Label115.Visible = UsesRelay
        lbSelectLiveSerials.Visible = UsesRelay And lbSelectLiveSerials.Items.Count > 0
        lblDetectedDevicesSelectLive.Visible = lbSelectLiveSerials.Visible
        btnSortSelectLiveSerial.Visible = lbSelectLiveSerials.Visible
        btnSortSelectLiveSiteName.Visible = lbSelectLiveSerials.Visible

        cbComPort.Enabled = Editable
        cbComRate.Enabled = Editable
        cbUsbDevices.Enabled = Editable
        tbModemNumber.Enabled = Editable
        tbModemInit.Enabled = Editable
        tbIPAddress.Enabled = Editable
        tbIPPort.Enabled = Editable
        tbSelectLiveUsername.Enabled = Editable
        tbSelectLivePassword.Enabled = Editable
        lbSelectLiveSerials.Enabled = Editable
    End Sub

    ''' <summary>
    ''' A new connection type brings back the port and rate the site keeps for that type. The USB
    ''' list is not rebuilt here: mSite builds it only when a USB site is opened.
    ''' </summary>
    Private Sub cbConnectionType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbConnectionType.SelectedIndexChanged
        subSelectCorrectCommPortSettingsForConnectionType(cbConnectionType.Text)
        UpdateConnectionSettings()
    End Sub

    ''' <summary>The site keeps the chosen port and rate per connection type.</summary>
    Private Sub cbComPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbComPort.SelectedIndexChanged
        subUpdateSiteWithCommPortSettingsForConnectionType(cbConnectionType.Text, cbComPort.Text)
    End Sub

    Private Sub cbComRate_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbComRate.SelectedIndexChanged
        subUpdateSiteWithCommRateSettingsForConnectionType(cbConnectionType.Text, cbComRate.Text)
    End Sub

    ''' <summary>
    ''' A USB device reached through a serial port puts that port in cbComPort, which the link
    ''' opens; then the USB rules of mSite pick the serial or the native path.
    ''' </summary>
    Private Sub cbUsbDevices_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbUsbDevices.SelectedIndexChanged
        If GetCurrentConnectionType() <> enConnectionType.USB Then Exit Sub
        Dim Row As Integer = fnUsbPortDetailsRow(cbUsbDevices.Text)
        If Row >= 0 AndAlso UsbPortDetails(Row, UsbColumnPort) <> "" Then cbComPort.Text = UsbPortDetails(Row, UsbColumnPort)
        subSelectCorrectCommPortSettingsForConnectionType(cbConnectionType.Text)
    End Sub
#End Region

#Region "USB device list"
    ' Columns of a UsbPortDetails row (NumberOfUsbPortDetailsElements wide). The others stay "",
    ' the serial number (column 4, which mSite searches) too: D2XX gives only a device count here.
    ''' <summary>The D2XX device index, or for a device on a serial port a negative enUSB_ID.</summary>
    Private Const UsbColumnIndex As Integer = 0
    ''' <summary>The serial port of the device; "" for a native D2XX device.</summary>
    Private Const UsbColumnPort As Integer = 1
    Private Const UsbColumnDisplayText As Integer = 5

    ''' <summary>
    ''' Builds UsbPortDetails from the devices attached now: the native FTDI (D2XX) devices, then
    ''' the USB serial ports the system lists. Only the D2XX device count is available, so a native
    ''' device shows as the product name with its number and no serial. A USB serial port cannot be
    ''' identified further, so it shows as an unidentified device on that port (on Linux these are
    ''' the /dev/ttyUSB ports; Windows names every port COMn, so none is taken as USB there). With
    ''' no device the list is Nothing. cb is then filled from the list.
    ''' </summary>
    Friend Sub BuildNativeUSBList(ByVal cb As ComboBox)
        Dim Rows As New List(Of String())
        Dim DeviceCount As Integer = 0

        Try
            If FT_GetNumberOfDevices(DeviceCount, vbNullChar, &H80000000) <> FT_OK Then DeviceCount = 0
        Catch
            'No D2XX library on this PC
            DeviceCount = 0
        End Try
        For Index As Integer = 0 To DeviceCount - 1
            Rows.Add(fnUsbPortDetailsRowValues(CStr(Index), "", UsbOemProductIdenfifier & FTDI_USB_Suffix & " " & CStr(Index + 1)))
        Next

        For Each PortName As String In My.Computer.Ports.SerialPortNames
            If PortName.Contains("USB") Then
                Rows.Add(fnUsbPortDetailsRowValues(CStr(enUSB_ID.UnidentifiedACC), PortName, USB_ACC_UNIDENTIFIED_DEVICE.Replace("COM", "") & PortName))
            End If
        Next

        If Rows.Count = 0 Then
            UsbPortDetails = Nothing
        Else
            ReDim UsbPortDetails(Rows.Count - 1, NumberOfUsbPortDetailsElements - 1)
            For Row As Integer = 0 To Rows.Count - 1
                For Column As Integer = 0 To NumberOfUsbPortDetailsElements - 1
                    UsbPortDetails(Row, Column) = Rows(Row)(Column)
                Next
            Next
        End If

        subFillComboBoxFromUsbPortDetails(cb)
    End Sub

    Private Function fnUsbPortDetailsRowValues(ByVal Index As String, ByVal PortName As String, ByVal DisplayText As String) As String()
        Dim Values(NumberOfUsbPortDetailsElements - 1) As String
        For Column As Integer = 0 To Values.Length - 1
            Values(Column) = ""
        Next
        Values(UsbColumnIndex) = Index
        Values(UsbColumnPort) = PortName
        Values(UsbColumnDisplayText) = DisplayText
        Return Values
    End Function

    ''' <summary>
    ''' Puts the list's display texts in cb, keeping the text shown. A list that has not changed
    ''' leaves cb alone, so a refresh does not disturb an open drop-down.
    ''' </summary>
    Private Sub subFillComboBoxFromUsbPortDetails(ByVal cb As ComboBox)
        Dim Texts As New List(Of String)
        If UsbPortDetails IsNot Nothing Then
            For Row As Integer = 0 To UsbPortDetails.GetUpperBound(0)
                Texts.Add(UsbPortDetails(Row, UsbColumnDisplayText))
            Next
        End If
        If cb.Items.Cast(Of Object).Select(Function(Item) Item.ToString).SequenceEqual(Texts) Then Exit Sub

        Dim Shown As String = cb.Text
        cb.Items.Clear()
        cb.Items.AddRange(Texts.ToArray)
        cb.Text = Shown
    End Sub

    ''' <summary>The UsbPortDetails row showing DisplayText, or -1.</summary>
    Private Function fnUsbPortDetailsRow(ByVal DisplayText As String) As Integer
        If UsbPortDetails Is Nothing Then Return -1
        For Row As Integer = 0 To UsbPortDetails.GetUpperBound(0)
            If UsbPortDetails(Row, UsbColumnDisplayText) = DisplayText Then Return Row
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The D2XX index of the device chosen in cb. Below 0 the device is not a native FTDI device
    ''' and goes through the serial path: its enUSB_ID, or ID_Failed when cb shows no listed
    ''' device.
    ''' </summary>
    Friend Function GetUsbDeviceIndex(ByVal cb As ComboBox) As Integer
        Dim Row As Integer = fnUsbPortDetailsRow(cb.Text)
        If Row < 0 Then Return enUSB_ID.ID_Failed
        Return CInt(UsbPortDetails(Row, UsbColumnIndex))
    End Function

    ''' <summary>
    ''' The model number (as listed in SP_PRO_ModelNumbers) that a device's name holds; "" when it
    ''' holds none, for "" and before the model list is loaded.
    ''' </summary>
    Friend Function USBShortModelFromFriendlyName(ByVal FriendlyName As String) As String
        If FriendlyName = "" Or SP_PRO_ModelNumbers Is Nothing Then Return ""
        For Each Model As String In SP_PRO_ModelNumbers
            If FriendlyName.Contains(Model) Then Return Model
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Looks for devices again (the main window's cbUsbDevices follows the new list) and fills cb
    ''' from the list. With no device cb shows NoDevicesText; with SelectFirst a cb not showing a
    ''' listed device takes the first one. The devices are the same for a firmware update, so
    ''' ForFirmwareUpdate changes nothing here.
    ''' </summary>
    Friend Sub UpdateUsbDeviceComboBoxFromUsbDeviceList(ByVal cb As ComboBox, ByVal SelectFirst As Boolean, ByVal ForFirmwareUpdate As Boolean)
        BuildNativeUSBList(cbUsbDevices)
        If cb IsNot cbUsbDevices Then subFillComboBoxFromUsbPortDetails(cb)
        If cb.Items.Count = 0 Then
            cb.Text = NoDevicesText
        ElseIf SelectFirst AndAlso Not cb.Items.Contains(cb.Text) Then
            cb.SelectedIndex = 0
        End If
    End Sub
#End Region

End Class
