Partial Module mDataDisplay

    ''' <summary>
    ''' Output codes: 0 unassigned, 1-3 digital control (opto) outputs 1-3, 4-7 relays 1-4, as in
    ''' subUpdateOutputSelectionSetting.
    ''' </summary>
    Friend Enum enDigitalRelayOutputs As UShort
        NoneAssigned = 0
        Opto1 = 1
        Opto2 = 2
        Opto3 = 3
        Relay1 = 4
        Relay2 = 5
        Relay3 = 6
        Relay4 = 7
    End Enum

    ''' <summary>
    ''' Input codes: 0 unassigned, 1-4 digital control (opto) inputs 1-4, 5 the input that follows
    ''' backup select rather than a physical port, as in subUpdateDigitalInputSelectionSetting.
    ''' </summary>
    Friend Enum enDigitalRelayInputs As UShort
        NoneAssigned = 0
        Opto1 = 1
        Opto2 = 2
        Opto3 = 3
        Opto4 = 4
        Remote_Display_Input = 5
    End Enum

    ''' <summary>
    ''' Analog input codes: 0 unassigned, 1-2 analog inputs 1-2.
    ''' </summary>
    Friend Enum enAnalogInputs As UShort
        NoneAssigned = 0
        DAC1 = 1
        DAC2 = 2
    End Enum

    ''' <summary>
    ''' Shows the MPPT charge controllers from the block read at &amp;HDE00: 16 header words, then 16
    ''' words per device (AddMpptSerial1_LoWord onward). Within a device: serial +0/+1, status +2,
    ''' faults +3, PV current (mA) +4/+5, PV voltage (mV) +6/+7, output current (mA) +8/+9, output
    ''' voltage (mV) +10/+11, output power (mW) +12/+13, model +14. Devices beyond the configured
    ''' count (header word 0) are blanked. When DisplayControlNameForDebug is True each control shows
    ''' its own Name and ValueArray is not read, so it may be Nothing.
    ''' </summary>
    Public Sub subDisplayData_Now_Tech_MPPT(ByVal ValueArray() As UInt16, ByVal DisplayControlNameForDebug As Boolean)
        ' Ten matches the ten controls in each array below, so a header count above ten still
        ' shows only the first ten devices.
        Const MpptDevices As Integer = 10
        ' The word stride per device is the address gap between the first two devices' serial low
        ' words, which is 16 under the layout in the summary.
        Dim DeviceWords As Integer = CInt(AddMpptSerial2_LoWord - AddMpptSerial1_LoWord)
        ' This is the offset of device 1 from header word 0. It holds because ValueArray(0) lines
        ' up with AddMpptNoOfDevicesConfigured, which gives 16 with a 16-word header.
        Dim FirstDevice As Integer = CInt(AddMpptSerial1_LoWord - AddMpptNoOfDevicesConfigured)
        ' Only devices within the configured count add to these totals. Both totals start at zero
        ' on each call, so nothing carries over from earlier reads.
        Dim TotalPower As Decimal = 0
        Dim TotalCapacity As Integer = 0

        With fclsMain
            ' Each array holds the controls for devices 1 to 10 at indexes 0 to 9. Adding or
            ' reordering a control here changes which device's data it shows.
            Dim NowAmps() As TextBox = {.tbNowMpptAmps1, .tbNowMpptAmps2, .tbNowMpptAmps3, .tbNowMpptAmps4, .tbNowMpptAmps5, .tbNowMpptAmps6, .tbNowMpptAmps7, .tbNowMpptAmps8, .tbNowMpptAmps9, .tbNowMpptAmps10}
            Dim NowPower() As TextBox = {.tbNowMpptPower1, .tbNowMpptPower2, .tbNowMpptPower3, .tbNowMpptPower4, .tbNowMpptPower5, .tbNowMpptPower6, .tbNowMpptPower7, .tbNowMpptPower8, .tbNowMpptPower9, .tbNowMpptPower10}
            Dim NowLabel() As Label = {.lblNowMpptPower1, .lblNowMpptPower2, .lblNowMpptPower3, .lblNowMpptPower4, .lblNowMpptPower5, .lblNowMpptPower6, .lblNowMpptPower7, .lblNowMpptPower8, .lblNowMpptPower9, .lblNowMpptPower10}
            Dim TechAmps() As TextBox = {.tbTechMpptAmps1, .tbTechMpptAmps2, .tbTechMpptAmps3, .tbTechMpptAmps4, .tbTechMpptAmps5, .tbTechMpptAmps6, .tbTechMpptAmps7, .tbTechMpptAmps8, .tbTechMpptAmps9, .tbTechMpptAmps10}
            Dim TechVolts() As TextBox = {.tbTechMpptVolts1, .tbTechMpptVolts2, .tbTechMpptVolts3, .tbTechMpptVolts4, .tbTechMpptVolts5, .tbTechMpptVolts6, .tbTechMpptVolts7, .tbTechMpptVolts8, .tbTechMpptVolts9, .tbTechMpptVolts10}
            Dim TechBattVolts() As TextBox = {.tbTechMpptBattVolts1, .tbTechMpptBattVolts2, .tbTechMpptBattVolts3, .tbTechMpptBattVolts4, .tbTechMpptBattVolts5, .tbTechMpptBattVolts6, .tbTechMpptBattVolts7, .tbTechMpptBattVolts8, .tbTechMpptBattVolts9, .tbTechMpptBattVolts10}
            Dim TechPower() As TextBox = {.tbTechMpptPower1, .tbTechMpptPower2, .tbTechMpptPower3, .tbTechMpptPower4, .tbTechMpptPower5, .tbTechMpptPower6, .tbTechMpptPower7, .tbTechMpptPower8, .tbTechMpptPower9, .tbTechMpptPower10}
            Dim TechModel() As Label = {.lblTechMpptModel1, .lblTechMpptModel2, .lblTechMpptModel3, .lblTechMpptModel4, .lblTechMpptModel5, .lblTechMpptModel6, .lblTechMpptModel7, .lblTechMpptModel8, .lblTechMpptModel9, .lblTechMpptModel10}
            Dim TechGroup() As GroupBox = {.gbTechMppt1, .gbTechMppt2, .gbTechMppt3, .gbTechMppt4, .gbTechMppt5, .gbTechMppt6, .gbTechMppt7, .gbTechMppt8, .gbTechMppt9, .gbTechMppt10}

            ' The debug path returns before ValueArray is touched. It leaves each group's
            ' BackColor as it was.
            If DisplayControlNameForDebug = True Then
                For Device As Integer = 0 To MpptDevices - 1
                    NowAmps(Device).Text = NowAmps(Device).Name
                    NowPower(Device).Text = NowPower(Device).Name
                    NowLabel(Device).Text = NowLabel(Device).Name
                    TechAmps(Device).Text = TechAmps(Device).Name
                    TechVolts(Device).Text = TechVolts(Device).Name
                    TechBattVolts(Device).Text = TechBattVolts(Device).Name
                    TechPower(Device).Text = TechPower(Device).Name
                    TechModel(Device).Text = TechModel(Device).Name
                Next
                .tbNowMpptTotalPower.Text = .tbNowMpptTotalPower.Name
                .tbNowMpptTotalCapacity.Text = .tbNowMpptTotalCapacity.Name
                Exit Sub
            End If

            ' Header word 0 is AddMpptNoOfDevicesConfigured.
            Dim DevicesConfigured As Integer = ValueArray(0)

            ' Device runs from 0 to 9, while the labels show 1 to 10.
            For Device As Integer = 0 To MpptDevices - 1
                ' W is the first word of this device. For Device 2 it is 16 + 2*16 = 48, so the
                ' model sits at 62 and the output power at 60 and 61.
                Dim W As Integer = FirstDevice + Device * DeviceWords
                ' A count of zero blanks every device. The blanked boxes get a single space, the
                ' label keeps its number, and the group returns to the normal colour, so a device
                ' that drops out loses any warning colour it had.
                If Device >= DevicesConfigured Then
                    NowAmps(Device).Text = " "
                    NowPower(Device).Text = " "
                    NowLabel(Device).Text = "#" & (Device + 1).ToString
                    TechAmps(Device).Text = " "
                    TechVolts(Device).Text = " "
                    TechBattVolts(Device).Text = " "
                    TechPower(Device).Text = " "
                    TechModel(Device).Text = " "
                    TechGroup(Device).BackColor = Colour_DisplayGroupboxBackNormal
                Else
                    ' The array must cover W + 14 for the last configured device. With ten devices
                    ' that is 16 + 9*16 + 14 = 174, so 175 elements are needed.
                    Dim Model As UInt16 = ValueArray(W + 14)
                    ' Power is converted once and reused for the Now box, the Tech box and the
                    ' total, so all three agree.
                    Dim Power As Decimal = fnConvertUnSignedMPPT_DCPowerValueToDecimal(ValueArray(W + 12), ValueArray(W + 13))
                    TotalPower = TotalPower + Power
                    ' Capacity in amps comes from the model code alone, not from any measured
                    ' value.
                    TotalCapacity = TotalCapacity + fnConvertMpptModelNumberToCapacityInAmps(Model)

                    ' The Now tab shows output current from +8/+9. The Tech amps box below shows
                    ' PV current from +4/+5.
                    NowAmps(Device).Text = fnConvertUnSignedMPPT_DCCurrentValueToString(ValueArray(W + 8), ValueArray(W + 9), True, 1)
                    NowPower(Device).Text = fnConvertDecimalMPPT_DCPowerValueToString(Power, True, 2)
                    NowLabel(Device).Text = "#" & (Device + 1).ToString & " (" & fnConvertMpptModelNumberToString(Model) & ")"
                    TechAmps(Device).Text = fnConvertUnSignedMPPT_DCCurrentValueToString(ValueArray(W + 4), ValueArray(W + 5), True, 1)
                    TechVolts(Device).Text = fnConvertUnSignedMPPT_DCVoltageValueToString(ValueArray(W + 6), ValueArray(W + 7), True, 1)
                    ' The Tech battery-volts box shows the output voltage from +10/+11.
                    TechBattVolts(Device).Text = fnConvertUnSignedMPPT_DCVoltageValueToString(ValueArray(W + 10), ValueArray(W + 11), True, 1)
                    TechPower(Device).Text = fnConvertDecimalMPPT_DCPowerValueToString(Power, True, 2)
                    TechModel(Device).Text = fnConvertMpptModelNumberToString(Model)
                    ' The group colour depends only on the model code. The status and fault words
                    ' at +2 and +3 are not read here.
                    TechGroup(Device).BackColor = fnConvertMpptModelNumberToWarningColour(Model)
                End If
            Next

            ' The totals are written even when no device is configured, giving a formatted zero
            ' power and "0 A".
            .tbNowMpptTotalPower.Text = fnConvertDecimalMPPT_DCPowerValueToString(TotalPower, True, 2)
            .tbNowMpptTotalCapacity.Text = TotalCapacity.ToString & " A"
        End With
    End Sub

End Module
