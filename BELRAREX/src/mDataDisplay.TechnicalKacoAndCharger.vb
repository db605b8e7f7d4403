' Turns one polling cycle's array of unsigned 16-bit words into text on the main form's
' technical-data tabs, one method per sub-tab. The inverter method reads a device count from word
' 0 and fills up to five group boxes, each from its own block of ten words. It can instead show
' three-phase meter readings in the first group box when word 51 is nonzero. The charger method
' fills three text boxes from words 0 to 3. Both methods take a debug flag that puts each
' control's own Name into its Text in place of data, so a maintainer can see which control shows
' which value.
Partial Module mDataDisplay


#Region "Technical Data Tab Updates"

    ''' <summary>
    ''' Word 0 holds the device count. Slot n (1 to 5) uses words 10*(n-1)+1 to 10*(n-1)+10: +1
    ''' energy today, +2 AC power, +3 DC power, +4 DC volts, +5 DC current, +6 AC volts, +7 AC
    ''' current, +8 temperature and +10 peak AC power. Word +9 is not read. Words 51 to 60 belong to
    ''' the meter block, so the array must hold at least 61 words for any data call.
    ''' </summary>
    Public Sub subDisplayData_TechnicalDataSubTab2_Kaco(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)

        'value array is sized to accomidate the largest number of items read as part of the pollingcycle
        'get the number of kacos connected...
        '... set the items for that kaco visible -unless we have just the case of 1 kaco, no meters and no xtender

        With fclsMain
            ' In debug mode nothing is read from ValueArray, and no visibility or label changes.
            ' Only text boxes and the first group box caption get their names, so the other group
            ' boxes and all labels keep whatever they last showed.
            If displaycontrolnamefordebug Then
                .gbKaco_1.Text = .gbKaco_1.Name
                .tbTechDataEnergyTodayKaco1.Text = .tbTechDataEnergyTodayKaco1.Name
                .tbTechDataAcPowerKaco1.Text = .tbTechDataAcPowerKaco1.Name
                .tbTechDataAcVoltsKaco1.Text = .tbTechDataAcVoltsKaco1.Name
                .tbTechDataAcCurrentKaco1.Text = .tbTechDataAcCurrentKaco1.Name
                .tbTechDataDcPowerKaco1.Text = .tbTechDataDcPowerKaco1.Name
                .tbTechDataDcVoltsKaco1.Text = .tbTechDataDcVoltsKaco1.Name
                .tbTechDataDcCurrentKaco1.Text = .tbTechDataDcCurrentKaco1.Name
                .tbTechDataTemperatureKaco1.Text = .tbTechDataTemperatureKaco1.Name
                .tbTechDataAcPowerPeakKaco1.Text = .tbTechDataAcPowerPeakKaco1.Name

                .tbTechDataEnergyTodayKaco2.Text = .tbTechDataEnergyTodayKaco2.Name
                .tbTechDataAcPowerKaco2.Text = .tbTechDataAcPowerKaco2.Name
                .tbTechDataAcVoltsKaco2.Text = .tbTechDataAcVoltsKaco2.Name
                .tbTechDataAcCurrentKaco2.Text = .tbTechDataAcCurrentKaco2.Name
                .tbTechDataDcPowerKaco2.Text = .tbTechDataDcPowerKaco2.Name
                .tbTechDataDcVoltsKaco2.Text = .tbTechDataDcVoltsKaco2.Name
                .tbTechDataDcCurrentKaco2.Text = .tbTechDataDcCurrentKaco2.Name
                .tbTechDataTemperatureKaco2.Text = .tbTechDataTemperatureKaco2.Name
                .tbTechDataAcPowerPeakKaco2.Text = .tbTechDataAcPowerPeakKaco2.Name

                .tbTechDataEnergyTodayKaco3.Text = .tbTechDataEnergyTodayKaco3.Name
                .tbTechDataAcPowerKaco3.Text = .tbTechDataAcPowerKaco3.Name
                .tbTechDataAcVoltsKaco3.Text = .tbTechDataAcVoltsKaco3.Name
                .tbTechDataAcCurrentKaco3.Text = .tbTechDataAcCurrentKaco3.Name
                .tbTechDataDcPowerKaco3.Text = .tbTechDataDcPowerKaco3.Name
                .tbTechDataDcVoltsKaco3.Text = .tbTechDataDcVoltsKaco3.Name
                .tbTechDataDcCurrentKaco3.Text = .tbTechDataDcCurrentKaco3.Name
                .tbTechDataTemperatureKaco3.Text = .tbTechDataTemperatureKaco3.Name
                .tbTechDataAcPowerPeakKaco3.Text = .tbTechDataAcPowerPeakKaco3.Name

                .tbTechDataEnergyTodayKaco4.Text = .tbTechDataEnergyTodayKaco4.Name
                .tbTechDataAcPowerKaco4.Text = .tbTechDataAcPowerKaco4.Name
                .tbTechDataAcVoltsKaco4.Text = .tbTechDataAcVoltsKaco4.Name
                .tbTechDataAcCurrentKaco4.Text = .tbTechDataAcCurrentKaco4.Name
                .tbTechDataDcPowerKaco4.Text = .tbTechDataDcPowerKaco4.Name
                .tbTechDataDcVoltsKaco4.Text = .tbTechDataDcVoltsKaco4.Name
                .tbTechDataDcCurrentKaco4.Text = .tbTechDataDcCurrentKaco4.Name
                .tbTechDataTemperatureKaco4.Text = .tbTechDataTemperatureKaco4.Name
                .tbTechDataAcPowerPeakKaco4.Text = .tbTechDataAcPowerPeakKaco4.Name

                .tbTechDataEnergyTodayKaco5.Text = .tbTechDataEnergyTodayKaco5.Name
                .tbTechDataAcPowerKaco5.Text = .tbTechDataAcPowerKaco5.Name
                .tbTechDataAcVoltsKaco5.Text = .tbTechDataAcVoltsKaco5.Name
                .tbTechDataAcCurrentKaco5.Text = .tbTechDataAcCurrentKaco5.Name
                .tbTechDataDcPowerKaco5.Text = .tbTechDataDcPowerKaco5.Name
                .tbTechDataDcVoltsKaco5.Text = .tbTechDataDcVoltsKaco5.Name
                .tbTechDataDcCurrentKaco5.Text = .tbTechDataDcCurrentKaco5.Name
                .tbTechDataTemperatureKaco5.Text = .tbTechDataTemperatureKaco5.Name
                .tbTechDataAcPowerPeakKaco5.Text = .tbTechDataAcPowerPeakKaco5.Name

            Else
                ' UInt16 widens to Integer without loss, so counts up to 65535 go into the range
                ' checks below unchanged.
                Dim numkacosconnected As Integer
                numkacosconnected = ValueArray(0)
                ' The count and the meter flag are kept in variables outside this method, so they
                ' stay set after this call returns, even when every group box ends up hidden.
                NumberOfKacosConnected = numkacosconnected

                'get the number of phases and update labels if 1phase NP
                NetworkPowerMeterExists = (ValueArray(51) > 0)

                ' Each slot is shown only when the count is between 1 and 9. With a count of 3,
                ' slots 1 to 3 are shown and 4 and 5 are hidden. With 7, all five are shown
                ' because there are only five slots. A count of 0, or of 10 or more, hides every
                ' group box. Because this And is not short-circuiting, both comparisons are always
                ' evaluated, which is harmless here.
                If ((numkacosconnected < 10) And (numkacosconnected >= 1)) Then
                    .gbKaco_1.Visible = True
                    ' In meter mode the nine rows of slot 1 are reused. The first six rows show
                    ' volts and power for phases L1, L2 and L3 in pairs, taken from words 52 to
                    ' 60. The last three rows are hidden, and slot 1's own words 1 to 10 are not
                    ' read at all.
                    If NetworkPowerMeterExists Then
                        .gbKaco_1.Text = "Network Power"
                        .lblTechDataEnergyTodayKaco1.Text = "AC Volts L1"
                        .lblTechDataAcPowerKaco1.Text = "AC Power L1"
                        .lblTechDataAcVoltsKaco1.Text = "AC Volts L2"
                        .lblTechDataAcCurrentKaco1.Text = "AC Power L2"
                        .lblTechDataDcPowerKaco1.Text = "AC Volts L3"
                        .lblTechDataDcVoltsKaco1.Text = "AC Power L3"

                        ' Each phase uses three words: one unsigned voltage word, then two words
                        ' that the conversion function combines into one signed 32-bit power. L1
                        ' uses 52, 53 and 54; L2 uses 55, 56 and 57; L3 uses 58, 59 and 60.
                        .tbTechDataEnergyTodayKaco1.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(52), DispDataCommonScaleForAcVolts, True, 1)
                        ' Power here is signed and keeps its sign. The per-slot AC power below
                        ' uses a different conversion, one whose name says it drops the sign.
                        .tbTechDataAcPowerKaco1.Text = fnConvert32bitSignedACPowerValueToStringUsingRnDSignConv(ValueArray(53), ValueArray(54), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        .tbTechDataAcVoltsKaco1.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(55), DispDataCommonScaleForAcVolts, True, 1)
                        .tbTechDataAcCurrentKaco1.Text = fnConvert32bitSignedACPowerValueToStringUsingRnDSignConv(ValueArray(56), ValueArray(57), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        .tbTechDataDcPowerKaco1.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(58), DispDataCommonScaleForAcVolts, True, 1)
                        .tbTechDataDcVoltsKaco1.Text = fnConvert32bitSignedACPowerValueToStringUsingRnDSignConv(ValueArray(59), ValueArray(60), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        ' Only three of the nine rows are needed for three phases. Labels and text
                        ' boxes are hidden in pairs so that no caption is left next to an empty
                        ' box.
                        .lblTechDataDcCurrentKaco1.Visible = False
                        .lblTechDataTemperatureKaco1.Visible = False
                        .lblTechDataAcPowerPeakKaco1.Visible = False
                        .tbTechDataDcCurrentKaco1.Visible = False
                        .tbTechDataTemperatureKaco1.Visible = False
                        .tbTechDataAcPowerPeakKaco1.Visible = False
                    Else

                        ' The form keeps its captions between calls. If the meter flag was set on
                        ' an earlier cycle, the relabelled captions and hidden rows would stay on
                        ' screen unless every label and visibility flag is written back here on
                        ' each pass.
                        .gbKaco_1.Text = gbkaco_1_OEM_Text
                        .lblTechDataEnergyTodayKaco1.Text = "AC Energy Today"
                        .lblTechDataAcPowerKaco1.Text = "AC Power"
                        .lblTechDataAcVoltsKaco1.Text = "AC Volts"
                        .lblTechDataAcCurrentKaco1.Text = "AC Current"
                        .lblTechDataDcPowerKaco1.Text = "DC Power"
                        .lblTechDataDcVoltsKaco1.Text = "DC Volts"
                        .lblTechDataDcCurrentKaco1.Text = "DC Current"
                        .lblTechDataTemperatureKaco1.Text = "Temperature"
                        .lblTechDataAcPowerPeakKaco1.Text = "AC Power Peak Today"
                        .lblTechDataDcCurrentKaco1.Visible = True
                        .lblTechDataTemperatureKaco1.Visible = True
                        .lblTechDataAcPowerPeakKaco1.Visible = True
                        .tbTechDataDcCurrentKaco1.Visible = True
                        .tbTechDataTemperatureKaco1.Visible = True
                        .tbTechDataAcPowerPeakKaco1.Visible = True

                        ' A slot counts as offline only when the settings version is 26 or higher
                        ' and its model variable is 0. Below version 26 the model is never
                        ' checked, so the slot always goes on to the conversions.
                        If ((InverterConfigurationSettingsVersionNumber >= 26) And (ActualKacoModel1 = 0)) Then
                            .tbTechDataEnergyTodayKaco1.Text = "Inverter Offline"
                            .tbTechDataAcPowerKaco1.Text = "Inverter Offline"
                            .tbTechDataAcVoltsKaco1.Text = "Inverter Offline"
                            .tbTechDataAcCurrentKaco1.Text = "Inverter Offline"
                            .tbTechDataDcPowerKaco1.Text = "Inverter Offline"
                            .tbTechDataDcVoltsKaco1.Text = "Inverter Offline"
                            .tbTechDataDcCurrentKaco1.Text = "Inverter Offline"
                            .tbTechDataTemperatureKaco1.Text = "Inverter Offline"
                        Else
                            ' For slot 1 the block starts at word 0. This gives AC power at 2, DC
                            ' power at 3, DC volts at 4, DC current at 5, AC volts at 6, AC
                            ' current at 7 and temperature at 8. AC power is always converted
                            ' here, whatever the detected string inverter type.
                            .tbTechDataAcPowerKaco1.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(2), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)

                            ' For this detected type, AC volts, DC volts and temperature show "-".
                            ' Energy, AC current, DC power and DC current are also dashed by the
                            ' next check, because that check includes the same value. So AC power
                            ' and peak are the only numbers left for this type.
                            If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then
                                .tbTechDataAcVoltsKaco1.Text = "-"
                                .tbTechDataDcVoltsKaco1.Text = "-"
                                .tbTechDataTemperatureKaco1.Text = "-"
                            Else
                                .tbTechDataAcVoltsKaco1.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(6), DispDataCommonScaleForAcVolts, True, 1)
                                .tbTechDataDcVoltsKaco1.Text = fnConvertUnsignedDCVoltageValueFormKacoToString(ValueArray(4), DispDataCommonScaleForDcVolts, True, 1)
                                .tbTechDataTemperatureKaco1.Text = fnConvertUnsignedTemperatureValueToString(ValueArray(8), DispDataCommonScaleForTemperature, True, 0)
                            End If

                            ' The second type in this test loses only energy, AC current, DC power
                            ' and DC current. AC volts, DC volts and temperature are still
                            ' converted for it by the branch above.
                            If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Or StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Then
                                .tbTechDataEnergyTodayKaco1.Text = "-"
                                .tbTechDataAcCurrentKaco1.Text = "-"
                                .tbTechDataDcPowerKaco1.Text = "-"
                                .tbTechDataDcCurrentKaco1.Text = "-"
                            Else
                                ' Energy is converted with the AC volts and AC current scales, not
                                ' a separate energy scale. Each call's last argument matches that
                                ' of the same quantity in slots 2 to 5.
                                .tbTechDataEnergyTodayKaco1.Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(1), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                                .tbTechDataAcCurrentKaco1.Text = fnConvertUnsignedACCurrentValueToString(ValueArray(7), DispDataCommonScaleForAcCurrent, True, 1)
                                .tbTechDataDcPowerKaco1.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(3), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                                .tbTechDataDcCurrentKaco1.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(5), DispDataCommonScaleForDcCurrent, True, 1)
                            End If
                        End If
                        ' Peak power is written after the offline test, not inside it. An offline
                        ' slot therefore shows "Inverter Offline" in eight rows and a converted
                        ' peak in the ninth.
                        .tbTechDataAcPowerPeakKaco1.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(10), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                    End If
                Else
                    ' A hidden group box keeps its old text, so earlier readings reappear if the
                    ' count later rises again.
                    .gbKaco_1.Visible = False
                End If

                ' Slot 2 follows slot 1's layout shifted by 10. Energy is at 11, AC power at 12,
                ' DC power at 13, DC volts at 14, DC current at 15, AC volts at 16, AC current at
                ' 17, temperature at 18 and peak at 20. Unlike slot 1, slots 2 to 5 have no meter
                ' mode and no caption or label updates.
                If ((numkacosconnected < 10) And (numkacosconnected >= 2)) Then
                    .gbKaco_2.Visible = True
                    ' The same offline rule is used as for slot 1, with ActualKacoModel2 as the
                    ' model for this slot.
                    If InverterConfigurationSettingsVersionNumber >= 26 And ActualKacoModel2 = 0 Then
                        .tbTechDataEnergyTodayKaco2.Text = "Inverter Offline"
                        .tbTechDataAcPowerKaco2.Text = "Inverter Offline"
                        .tbTechDataAcVoltsKaco2.Text = "Inverter Offline"
                        .tbTechDataAcCurrentKaco2.Text = "Inverter Offline"
                        .tbTechDataDcPowerKaco2.Text = "Inverter Offline"
                        .tbTechDataDcVoltsKaco2.Text = "Inverter Offline"
                        .tbTechDataDcCurrentKaco2.Text = "Inverter Offline"
                        .tbTechDataTemperatureKaco2.Text = "Inverter Offline"
                    Else
                        ' The sign-dropping conversion shows AC power as a magnitude, so a
                        ' negative reading is displayed without its sign.
                        .tbTechDataAcPowerKaco2.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(12), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then
                            .tbTechDataAcVoltsKaco2.Text = "-"
                            .tbTechDataDcVoltsKaco2.Text = "-"
                            .tbTechDataTemperatureKaco2.Text = "-"
                        Else
                            .tbTechDataAcVoltsKaco2.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(16), DispDataCommonScaleForAcVolts, True, 1)
                            .tbTechDataDcVoltsKaco2.Text = fnConvertUnsignedDCVoltageValueFormKacoToString(ValueArray(14), DispDataCommonScaleForDcVolts, True, 1)
                            .tbTechDataTemperatureKaco2.Text = fnConvertUnsignedTemperatureValueToString(ValueArray(18), DispDataCommonScaleForTemperature, True, 0)
                        End If

                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Or StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Then
                            .tbTechDataEnergyTodayKaco2.Text = "-"
                            .tbTechDataAcCurrentKaco2.Text = "-"
                            .tbTechDataDcPowerKaco2.Text = "-"
                            .tbTechDataDcCurrentKaco2.Text = "-"
                        Else
                            .tbTechDataEnergyTodayKaco2.Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(11), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataAcCurrentKaco2.Text = fnConvertUnsignedACCurrentValueToString(ValueArray(17), DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataDcPowerKaco2.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(13), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                            .tbTechDataDcCurrentKaco2.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(15), DispDataCommonScaleForDcCurrent, True, 1)
                        End If
                    End If
                    ' Here, too, the peak sits outside the offline test and is refreshed on each
                    ' visible pass.
                    .tbTechDataAcPowerPeakKaco2.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(20), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .gbKaco_2.Visible = False
                End If

                ' Slot 3's block starts at word 20, so AC power is at 22, AC volts at 26 and peak
                ' at 30.
                If ((numkacosconnected < 10) And (numkacosconnected >= 3)) Then
                    .gbKaco_3.Visible = True

                    ' Fields that the type checks below turn into "-" keep that dash until a later
                    ' pass writes them again.
                    If InverterConfigurationSettingsVersionNumber >= 26 And ActualKacoModel3 = 0 Then
                        .tbTechDataEnergyTodayKaco3.Text = "Inverter Offline"
                        .tbTechDataAcPowerKaco3.Text = "Inverter Offline"
                        .tbTechDataAcVoltsKaco3.Text = "Inverter Offline"
                        .tbTechDataAcCurrentKaco3.Text = "Inverter Offline"
                        .tbTechDataDcPowerKaco3.Text = "Inverter Offline"
                        .tbTechDataDcVoltsKaco3.Text = "Inverter Offline"
                        .tbTechDataDcCurrentKaco3.Text = "Inverter Offline"
                        .tbTechDataTemperatureKaco3.Text = "Inverter Offline"
                    Else
                        .tbTechDataAcPowerKaco3.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(22), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then
                            .tbTechDataAcVoltsKaco3.Text = "-"
                            .tbTechDataDcVoltsKaco3.Text = "-"
                            .tbTechDataTemperatureKaco3.Text = "-"
                        Else
                            .tbTechDataAcVoltsKaco3.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(26), DispDataCommonScaleForAcVolts, True, 1)
                            .tbTechDataDcVoltsKaco3.Text = fnConvertUnsignedDCVoltageValueFormKacoToString(ValueArray(24), DispDataCommonScaleForDcVolts, True, 1)
                            .tbTechDataTemperatureKaco3.Text = fnConvertUnsignedTemperatureValueToString(ValueArray(28), DispDataCommonScaleForTemperature, True, 0)
                        End If

                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Or StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Then
                            .tbTechDataEnergyTodayKaco3.Text = "-"
                            .tbTechDataAcCurrentKaco3.Text = "-"
                            .tbTechDataDcPowerKaco3.Text = "-"
                            .tbTechDataDcCurrentKaco3.Text = "-"
                        Else
                            .tbTechDataEnergyTodayKaco3.Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(21), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataAcCurrentKaco3.Text = fnConvertUnsignedACCurrentValueToString(ValueArray(27), DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataDcPowerKaco3.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(23), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                            .tbTechDataDcCurrentKaco3.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(25), DispDataCommonScaleForDcCurrent, True, 1)
                        End If
                    End If
                    .tbTechDataAcPowerPeakKaco3.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(30), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .gbKaco_3.Visible = False
                End If

                ' Slot 4's block starts at word 30, so AC power is at 32, DC volts at 34 and peak
                ' at 40.
                If ((numkacosconnected < 10) And (numkacosconnected >= 4)) Then
                    .gbKaco_4.Visible = True

                    If InverterConfigurationSettingsVersionNumber >= 26 And ActualKacoModel4 = 0 Then
                        .tbTechDataEnergyTodayKaco4.Text = "Inverter Offline"
                        .tbTechDataAcPowerKaco4.Text = "Inverter Offline"
                        .tbTechDataAcVoltsKaco4.Text = "Inverter Offline"
                        .tbTechDataAcCurrentKaco4.Text = "Inverter Offline"
                        .tbTechDataDcPowerKaco4.Text = "Inverter Offline"
                        .tbTechDataDcVoltsKaco4.Text = "Inverter Offline"
                        .tbTechDataDcCurrentKaco4.Text = "Inverter Offline"
                        .tbTechDataTemperatureKaco4.Text = "Inverter Offline"
                    Else

                        .tbTechDataAcPowerKaco4.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(32), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then
                            .tbTechDataAcVoltsKaco4.Text = "-"
                            .tbTechDataDcVoltsKaco4.Text = "-"
                            .tbTechDataTemperatureKaco4.Text = "-"
                        Else
                            .tbTechDataAcVoltsKaco4.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(36), DispDataCommonScaleForAcVolts, True, 1)
                            .tbTechDataDcVoltsKaco4.Text = fnConvertUnsignedDCVoltageValueFormKacoToString(ValueArray(34), DispDataCommonScaleForDcVolts, True, 1)
                            .tbTechDataTemperatureKaco4.Text = fnConvertUnsignedTemperatureValueToString(ValueArray(38), DispDataCommonScaleForTemperature, True, 0)
                        End If

                        ' This is the same two-type test as in every slot. Changing which types
                        ' show dashes means editing all five copies in step.
                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Or StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Then
                            .tbTechDataEnergyTodayKaco4.Text = "-"
                            .tbTechDataAcCurrentKaco4.Text = "-"
                            .tbTechDataDcPowerKaco4.Text = "-"
                            .tbTechDataDcCurrentKaco4.Text = "-"
                        Else
                            .tbTechDataEnergyTodayKaco4.Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(31), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataAcCurrentKaco4.Text = fnConvertUnsignedACCurrentValueToString(ValueArray(37), DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataDcPowerKaco4.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(33), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                            .tbTechDataDcCurrentKaco4.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(35), DispDataCommonScaleForDcCurrent, True, 1)
                        End If
                    End If
                    .tbTechDataAcPowerPeakKaco4.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(40), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    .gbKaco_4.Visible = False
                End If

                ' Slot 5's block starts at word 40. Energy is at 41, AC power at 42, DC volts at
                ' 44, AC volts at 46, temperature at 48 and peak at 50.
                If ((numkacosconnected < 10) And (numkacosconnected >= 5)) Then
                    .gbKaco_5.Visible = True
                    If InverterConfigurationSettingsVersionNumber >= 26 And ActualKacoModel5 = 0 Then
                        .tbTechDataEnergyTodayKaco5.Text = "Inverter Offline"
                        .tbTechDataAcPowerKaco5.Text = "Inverter Offline"
                        .tbTechDataAcVoltsKaco5.Text = "Inverter Offline"
                        .tbTechDataAcCurrentKaco5.Text = "Inverter Offline"
                        .tbTechDataDcPowerKaco5.Text = "Inverter Offline"
                        .tbTechDataDcVoltsKaco5.Text = "Inverter Offline"
                        .tbTechDataDcCurrentKaco5.Text = "Inverter Offline"
                        .tbTechDataTemperatureKaco5.Text = "Inverter Offline"
                    Else
                        .tbTechDataAcPowerKaco5.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(42), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then
                            .tbTechDataAcVoltsKaco5.Text = "-"
                            .tbTechDataDcVoltsKaco5.Text = "-"
                            .tbTechDataTemperatureKaco5.Text = "-"
                        Else
                            .tbTechDataAcVoltsKaco5.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(46), DispDataCommonScaleForAcVolts, True, 1)
                            .tbTechDataDcVoltsKaco5.Text = fnConvertUnsignedDCVoltageValueFormKacoToString(ValueArray(44), DispDataCommonScaleForDcVolts, True, 1)
                            .tbTechDataTemperatureKaco5.Text = fnConvertUnsignedTemperatureValueToString(ValueArray(48), DispDataCommonScaleForTemperature, True, 0)
                        End If

                        If StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Or StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Then
                            .tbTechDataEnergyTodayKaco5.Text = "-"
                            .tbTechDataAcCurrentKaco5.Text = "-"
                            .tbTechDataDcPowerKaco5.Text = "-"
                            .tbTechDataDcCurrentKaco5.Text = "-"
                        Else
                            .tbTechDataEnergyTodayKaco5.Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(41), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataAcCurrentKaco5.Text = fnConvertUnsignedACCurrentValueToString(ValueArray(47), DispDataCommonScaleForAcCurrent, True, 1)
                            .tbTechDataDcPowerKaco5.Text = fnConvertUnSignedDCPowerValueToString(ValueArray(43), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                            .tbTechDataDcCurrentKaco5.Text = fnConvertUnsignedDCCurrentValueToString(ValueArray(45), DispDataCommonScaleForDcCurrent, True, 1)
                        End If
                    End If
                    ' Word 50 is the last per-slot word. The meter flag at 51 and the phase words
                    ' from 52 onward come right after it, so adding a sixth slot would overlap the
                    ' meter block.
                    .tbTechDataAcPowerPeakKaco5.Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(50), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)

                Else
                    .gbKaco_5.Visible = False
                End If
            End If

        End With 'fclsMain



    End Sub

    ''' <summary>
    ''' Words 0 to 3 of this sub-tab's array are used: 0 is target charge volts, 1 and 2 form one
    ''' 32-bit target current, and 3 is the lockout status. Each of the three boxes checks the debug
    ''' flag first, so debug mode wins over HideReadingForNonL1.
    ''' </summary>
    Public Sub subDisplayData_TechnicalDataSubTab3_Charger(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)
        'value array is sized to accomidate the largest number of items read as part of the pollingcycle
        With fclsMain

            ' When HideReadingForNonL1 is set and debug is off, the lockout box shows "-" and word
            ' 3 is not read.
            If displaycontrolnamefordebug Then
                .tbChargerLockoutRequested.Text = .tbChargerLockoutRequested.Name
            ElseIf HideReadingForNonL1 Then
                'always sentently not_supported
                .tbChargerLockoutRequested.Text = "-"
            Else
                ' Word 3 is passed as a single unsigned value, and the status function alone
                ' decides the text shown.
                .tbChargerLockoutRequested.Text = fnConvertChargerLockoutStatusValueToString(ValueArray(3))
            End If

            ' The same priority applies as above: debug name first, then "-" under
            ' HideReadingForNonL1, and only otherwise the decoded current.
            If displaycontrolnamefordebug Then
                .tbTargetChargeCurrent.Text = .tbTargetChargeCurrent.Name
            ElseIf HideReadingForNonL1 Then
                'always sentently not_supported
                .tbTargetChargeCurrent.Text = "-"
            Else
                ' Words 1 and 2 are handed over together, and the function combines them into one
                ' signed 32-bit current before scaling with the DC current scale to one decimal
                ' place.
                .tbTargetChargeCurrent.Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(1), ValueArray(2), DispDataCommonScaleForDcCurrent, True, 1)
            End If

            ' Target volts has no HideReadingForNonL1 branch. Outside debug mode, word 0 is
            ' converted every time, even when the other two boxes show "-".
            If displaycontrolnamefordebug Then
                .tbTargetChargeVolts.Text = .tbTargetChargeVolts.Name
            Else
                ' The signed DC voltage conversion is used here, unlike the unsigned DC voltage
                ' conversions used for the inverter slots above.
                .tbTargetChargeVolts.Text = fnConvertSignedDCVoltageValueToString(ValueArray(0), DispDataCommonScaleForDcVolts, True, 1)
            End If

        End With 'fclsMain
    End Sub
#End Region

End Module
