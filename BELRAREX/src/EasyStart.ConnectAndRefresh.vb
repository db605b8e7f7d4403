' Drives the quick-start form: a USB connect-and-firmware-update button, conversion of the phase
' and inverter choices into shared counts, a battery model list filtered by inverter model, and
' limits and defaults for battery capacity, generator size and generator start/stop thresholds.
' The methods communicate through shared module-level state such as NumberOfPhasesInSystem,
' NumberOfInvertersPerPhase, MaxTransferKW and SelectedBatteryKit rather than through parameters.
' UpdateNumberPhasesInUse writes the counts that UpdateBatteryList, UpdateInverterSpecs and
' UpdateRecommendedGenerator read, so it has to run before them. UpdateInverterSpecs sets
' MaxTransferKW and then calls UpdateRecommendedGenerator, which uses that value. A timer keeps
' the USB device lists and their dependent controls current while the form is visible.
Imports System.Drawing.Printing
Imports WindowsApplication1
Imports BELRAREX.mGLOBALS

Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

#Region "EasyConnect"

    ''' <summary>
    ''' The Static SingleEntry flag keeps its value between calls, so a second click raised while
    ''' this handler is still running returns at once. The form is disabled for the duration of the
    ''' work, and the USB device and password chosen here are copied into the main form's controls
    ''' so that its connect routine uses them.
    ''' </summary>
    Private Sub btnConnectUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectAndUpdate.Click
        Static SingleEntry As Boolean = False
        If SingleEntry Then Exit Sub
        SingleEntry = True
        fclsMain.cbConnectionType.Text = "USB"
        fclsMain.cbUsbDevices.Text = cbUSBDevicesFU.Text
        fclsMain.tbUserAccessPassword.Text = tbUserAccessPasswordFU.Text
        mSite.SiteSettingHasChanged = False
        Me.Enabled = False
        ' Connects only when currently disconnected. ConnectionStatus is read again on the next
        ' test, so the firmware update is shown only if the link exists after this attempt,
        ' whether it was just opened or was already open.
        If ConnectionStatus = enConnectionStatus.Disconnected Then
            fclsMain.subConnectToInverterFromFileMenu(enConnectionPurpose.FirmwareUpdateOnly)
        End If
        If ConnectionStatus = enConnectionStatus.Connected Then
            fclsMain.subShowFirmwareUpdate(New fclsFirmwareUpdate, Nothing)
            ' After the firmware update call returns, the link is closed and SiteSettingHasChanged
            ' is cleared again so the connection work does not leave the site marked as changed.
            fclsMain.subDisConnect(True, True)
            mSite.SiteSettingHasChanged = False
        End If
        SingleEntry = False
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Turns the single/multi-phase choice into shared counts. With "Three Phase" and 2 inverters
    ''' per phase, NumberOfInvertersInSystem = 3 * 2 = 6. With "Multi Single Phase" the system
    ''' counts as one phase, so the inverter total equals the per-phase count.
    ''' </summary>
    Private Sub UpdateNumberPhasesInUse()
        If rbSingle.Checked = True Then
            NumberOfInvertersPerPhase = 1
            NumberOfInvertersInSystem = 1
            NumberOfPhasesInSystem = 1
            NumberOfPhasesInIdealGenerator = 1
            NumberOfPhasesWithUnmanagedDCSolar = 1
        ElseIf rbMultiPhase.Checked Then
            ' If the combo text matches no case, the three phase counts keep their previous
            ' values, but the inverter counts on the following lines are still recomputed from
            ' them.
            Select Case cbMultiPhase.Text
                Case "Multi Single Phase" ' multiple single phase inverters on different phases
                    NumberOfPhasesInSystem = 1
                    NumberOfPhasesInIdealGenerator = 1
                    NumberOfPhasesWithUnmanagedDCSolar = 1
                ' Here the ideal generator phases (1) differ from the system phases (2).
                ' UpdateRecommendedGenerator uses the ideal value for its sizing.
                Case "Two Phase (120°)" ' two phase inverter but only using two phases (no return on third)
                    NumberOfPhasesInSystem = 2
                    NumberOfPhasesInIdealGenerator = 1
                    NumberOfPhasesWithUnmanagedDCSolar = 2
                Case "Three Phase" ' 3 phase system. 
                    NumberOfPhasesInSystem = 3
                    NumberOfPhasesInIdealGenerator = 3
                    NumberOfPhasesWithUnmanagedDCSolar = 3
                Case "Three Phase + Split"
                    NumberOfPhasesInSystem = 4
                    NumberOfPhasesInIdealGenerator = 3
                    NumberOfPhasesWithUnmanagedDCSolar = 2
                Case "Split Phase (180°)" ' split single phase.
                    NumberOfPhasesInSystem = 2
                    NumberOfPhasesInIdealGenerator = 2
                    NumberOfPhasesWithUnmanagedDCSolar = 2
            End Select
            NumberOfInvertersPerPhase = nudInvertersPerPhase.Value
            NumberOfInvertersInSystem = NumberOfPhasesInSystem * NumberOfInvertersPerPhase
        Else
            NumberOfInvertersPerPhase = 1
            NumberOfInvertersInSystem = 1
            NumberOfPhasesInSystem = 1
            NumberOfPhasesInIdealGenerator = 1
            NumberOfPhasesWithUnmanagedDCSolar = 1
        End If

        ' These suffix strings are kept in shared state. Each is empty when its count is one.
        If NumberOfPhasesInSystem > 1 Then
            _PER_PHASE = " per phase"
        Else
            _PER_PHASE = ""
        End If

        If NumberOfInvertersPerPhase > 1 Then
            _PER_INVERTER = " per inverter"
        Else
            _PER_INVERTER = ""
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the battery model list for the selected inverter model and resets battery state:
    ''' lithium module flag off, warning and quantity controls hidden, count set to 1. An inverter
    ''' model with no case leaves the list empty apart from the select prompt.
    ''' </summary>
    Private Sub UpdateBatteryList()
        cbMyGridModel.Items.Clear()
        cbMyGridModel.Text = ComboSelectText
        ' Sorting stays off while items are added and is turned on at the end, so the whole list
        ' is put in order once.
        cbMyGridModel.Sorted = False
        SelectedBatteryIsLithiumModule = False
        lblMinBatteryWarningBatt.Visible = False
        nudBatteryCount.Minimum = 1
        nudBatteryCount.Value = 1
        nudBatteryCount.Visible = False
        lblBatteryQty.Visible = False
        Select Case cbInverterModels.Text
            Case SPMC240
                cbMyGridModel.Items.AddRange(New Object() {MG008024S6, MG016024S6, MG0240A, MG0240A1, MG0240B, MG0240B1})
                cbMyGridModel.Items.AddRange(Config42_24V_RANGE)
            Case SPMC241
                cbMyGridModel.Items.AddRange(New Object() {MG008024S6, MG016024S6, MG0241A, MG0241A1, MG0241B, MG0241B1})
                cbMyGridModel.Items.AddRange(Config42_24V_RANGE)
            Case SPMC480 ' no battery below 150ah
                ' For the 48 V models, the smaller MG models and the LG RESU range are offered
                ' only in single-phase systems. ZCell also needs DisplayUnreleasedBatteries to be
                ' set.
                If NumberOfPhasesInSystem = 1 Then cbMyGridModel.Items.AddRange(New Object() {MG016048S6, MG032048S6})
                If NumberOfPhasesInSystem = 1 Then cbMyGridModel.Items.AddRange(LG_RESU_RANGE)
                cbMyGridModel.Items.AddRange(LG_RACK_RANGE)
                cbMyGridModel.Items.AddRange(BYD_RANGE)
                cbMyGridModel.Items.AddRange(SONNEN_RANGE)
                If NumberOfPhasesInSystem = 1 And DisplayUnreleasedBatteries Then cbMyGridModel.Items.AddRange(ZCELL_RANGE)
                cbMyGridModel.Items.AddRange(PYLON_RANGE)
                cbMyGridModel.Items.AddRange(GENZ_RANGE)
                cbMyGridModel.Items.AddRange(Config42_48V_RANGE)
                cbMyGridModel.Items.AddRange(Config47_48V_RANGE)
                If DisplayUnreleasedBatteries Then cbMyGridModel.Items.Add(Dyness_PBP200)
            Case SPMC481 ' no battery below 150ah
                If NumberOfPhasesInSystem = 1 Then cbMyGridModel.Items.AddRange(New Object() {MG016048S6, MG032048S6, MG0481A, MG0481A1, MG0481B, MG0481B1})
                If NumberOfPhasesInSystem = 1 Then cbMyGridModel.Items.AddRange(LG_RESU_RANGE)
                cbMyGridModel.Items.AddRange(LG_RACK_RANGE)
                cbMyGridModel.Items.AddRange(BYD_RANGE)
                cbMyGridModel.Items.AddRange(SONNEN_RANGE)
                If NumberOfPhasesInSystem = 1 And DisplayUnreleasedBatteries Then cbMyGridModel.Items.AddRange(ZCELL_RANGE)
                cbMyGridModel.Items.AddRange(PYLON_RANGE)
                cbMyGridModel.Items.AddRange(GENZ_RANGE)
                cbMyGridModel.Items.AddRange(Config42_48V_RANGE)
                cbMyGridModel.Items.AddRange(Config47_48V_RANGE)
                If DisplayUnreleasedBatteries Then cbMyGridModel.Items.Add(Dyness_PBP200)
            Case SPMC482 ' no battery below 150ah
                If NumberOfPhasesInSystem = 1 Then cbMyGridModel.Items.AddRange(New Object() {MG016048S6, MG032048S6, MG0482A, MG0482A1, MG0482B, MG0482B1})
                If NumberOfPhasesInSystem = 1 Then cbMyGridModel.Items.AddRange(LG_RESU_RANGE)
                cbMyGridModel.Items.AddRange(LG_RACK_RANGE)
                cbMyGridModel.Items.AddRange(BYD_RANGE)
                cbMyGridModel.Items.AddRange(SONNEN_RANGE)
                If NumberOfPhasesInSystem = 1 And DisplayUnreleasedBatteries Then cbMyGridModel.Items.AddRange(ZCELL_RANGE)
                cbMyGridModel.Items.AddRange(PYLON_RANGE)
                cbMyGridModel.Items.AddRange(GENZ_RANGE)
                cbMyGridModel.Items.AddRange(Config42_48V_RANGE)
                cbMyGridModel.Items.AddRange(Config47_48V_RANGE)
                If DisplayUnreleasedBatteries Then cbMyGridModel.Items.Add(Dyness_PBP200)
            Case SPMC1201
                cbMyGridModel.Items.AddRange(New Object() {MG040120S6, MG080120S6, MG1201A, MG1201B})
                cbMyGridModel.Items.AddRange(Config42_120V_RANGE)
            Case SPLC1200
                cbMyGridModel.Items.AddRange(New Object() {MG040120S6, MG080120S6, MG1200A, MG1200B})
                cbMyGridModel.Items.AddRange(Config42_120V_RANGE)
            Case SPLC1202
                cbMyGridModel.Items.AddRange(New Object() {MG040120S6, MG080120S6, MG1202A, MG1202B})
                cbMyGridModel.Items.AddRange(Config42_120V_RANGE)
        End Select
        cbMyGridModel.Sorted = True
    End Sub

    ''' <summary>
    ''' Derives generator SoC limits from the shutdown and support SoC. For example, shutdown 30 and
    ''' support 50 give start min 35 and start value 50; stop min 38 and stop value (100-50)*0.6+50
    ''' = 80; override start min and value 35; override stop min 38 and value (100-30)*0.2+30 = 44.
    ''' </summary>
    Private Sub UpdateGeneratorSoCRanges()
        SafelySetNudMinimum(nudGenStartSoC, nudShutdownSoC.Value + 5)
        SafelySetNudValue(nudGenStartSoC, nudSupportSoC.Value)
        nudGenStartSoC.Maximum = 97
        ' Each stop minimum is derived from the matching start minimum, so the start minimum must
        ' be set first. Minima are set before values throughout this method.
        SafelySetNudMinimum(nudGenStopSoC, nudGenStartSoC.Minimum + 3)
        SafelySetNudValue(nudGenStopSoC, CDec((100 - nudSupportSoC.Value) * 0.6 + nudSupportSoC.Value))
        nudGenStopSoC.Maximum = 100
        SafelySetNudMinimum(nudGenLockoutOverrideStartSoC, nudShutdownSoC.Value + 5)
        SafelySetNudValue(nudGenLockoutOverrideStartSoC, nudShutdownSoC.Value + 5)
        nudGenLockoutOverrideStartSoC.Maximum = 97
        SafelySetNudMinimum(nudGenLockoutOverrideStopSoC, nudGenLockoutOverrideStartSoC.Minimum + 3)
        SafelySetNudValue(nudGenLockoutOverrideStopSoC, CDec((100 - nudShutdownSoC.Value) * 0.2 + nudShutdownSoC.Value))
    End Sub

    ''' <summary>
    ''' Recomputes inverter-dependent limits, then generator battery thresholds. It returns early
    ''' while the inverter combo holds the select prompt or text that is not one of its items.
    ''' </summary>
    Private Sub UpdateInverterSpecs()
        Dim Temp As Integer
        Dim T1 As Integer
        Dim T2 As Integer
        If cbInverterModels.Text = ComboSelectText Then Exit Sub
        If ComboTextIsNotAnOption(cbInverterModels) Then Exit Sub
        NominalInverterVoltage = GetInvertersNominalBatteryVoltage(cbInverterModels.Text)
        Volts = NominalInverterVoltage

        ' For a lithium module kit on MyGrid, Volts is handed to GetBatterySpecs instead of being
        ' scaled. Other lithium types scale it, so 48 V becomes 48 * 1.0625 = 51.
        If rbLithium.Checked Then
            If rbMyGrid.Checked And SelectedBatteryIsLithiumModule Then
                GetBatterySpecs(Volts, 0, 0, Temp, 0, 0, 0)
            Else
                Volts = Volts * 1.0625 ' most lithium batteries have float voltage 6.25% higher than bottom of battery range voltage.
            End If
        End If
        ' Rounded with the same CInt(x * BatteryCRatingLead) / 10 pattern used for MaxGenSize. The
        ' result becomes the upper limit for both low-battery generator start inputs.
        Volts = CInt(Volts * BatteryCRatingLead) / 10

        ' Power limits are scaled by inverters per phase, while the battery AH limits below are
        ' scaled by inverters in the whole system.
        MaxACSolar = GetInvertersMaxACSolar(cbInverterModels.Text) * NumberOfInvertersPerPhase
        Max25Rating = GetInverters25DegPowerRatingInkW(cbInverterModels.Text) * NumberOfInvertersPerPhase
        Max40Rating = GetInverters40DegPowerRatingInKW(cbInverterModels.Text) * NumberOfInvertersPerPhase

        ' When a battery kit is selected, the current capacity value becomes the minimum.
        ' Otherwise the minimum comes from the inverter's lithium or lead-acid figure times the
        ' inverter count.
        If SelectedBatteryKit <> BatteryKit.None Then
            MinimumBatteryAH = nudBattCapacity.Value
        Else
            If rbLithium.Checked Then
                MinimumBatteryAH = GetInvertersMinimumBatterySizeLithiumCustom(cbInverterModels.Text) * NumberOfInvertersInSystem
            Else
                MinimumBatteryAH = GetInvertersMinimumBatterySizeLeadAcid(cbInverterModels.Text) * NumberOfInvertersInSystem
            End If
        End If
        MaximumBatteryAH = GetInvertersMaximumBatterySize(cbInverterModels.Text) * NumberOfInvertersInSystem
        ' The inverter-derived maximum is capped by MaximumBatteryAHSetting.
        MaximumBatteryAH = Math.Min(MaximumBatteryAH, MaximumBatteryAHSetting)
        MaxTransferKW = CInt(GetInvertersMaxTransfer(cbInverterModels.Text))
        FitNumericUpDown(nudGridInputLimit, MaxTransferKW)
        FitNumericUpDown(nudGridExportLimit, MaxTransferKW)

        SafelySetNudMinimum(nudBattCapacity, MinimumBatteryAH)
        SafelySetNudMaximum(nudBattCapacity, MaximumBatteryAH)

        ' UpdateRecommendedGenerator reads MaxTransferKW, so this call must stay after
        ' MaxTransferKW is set above.
        UpdateRecommendedGenerator()

        ' The lower limit is 82.5% of nominal, so 48 V gives 39.6.
        SafelySetNudMinimum(nudGen_LowBatteryToStartGenNoLoad, NominalInverterVoltage * 0.825)
        SafelySetNudMinimum(nudGen_LowBatteryToStartGenFullLoad, NominalInverterVoltage * 0.825)
        SafelySetNudMaximum(nudGen_LowBatteryToStartGenNoLoad, Volts)
        SafelySetNudMaximum(nudGen_LowBatteryToStartGenFullLoad, Volts)

        ' BatteryTypeIndex picks the column of DefaultSettingsTemplate.BatterySettingDefaults. It
        ' starts at 2, which also covers the case where no chemistry button is checked. Lithium
        ' kits not listed below keep 3.
        Dim BatteryTypeIndex = 2
        If rbFlooded.Checked Then
            BatteryTypeIndex = 1
        ElseIf rbSealed.Checked Then
            BatteryTypeIndex = 2
        ElseIf rbLithium.Checked Then
            BatteryTypeIndex = 3
            If rbMyGrid.Checked And SelectedBatteryIsLithiumModule Then
                Select Case SelectedBatteryKit
                    Case BatteryKit.LG_RESU
                        BatteryTypeIndex = 5
                    Case BatteryKit.LG_Rackmount
                        BatteryTypeIndex = 5
                    Case BatteryKit.BYD
                        BatteryTypeIndex = 6
                    Case BatteryKit.Sonnenschein
                        BatteryTypeIndex = 7
                    Case BatteryKit.ZCell
                        BatteryTypeIndex = 8
                    Case BatteryKit.Pylontech
                        BatteryTypeIndex = 9
                    Case BatteryKit.GenZ
                        BatteryTypeIndex = 10
                    Case BatteryKit.PowerPlus
                        BatteryTypeIndex = 11
                    Case BatteryKit.Cegasa48
                        BatteryTypeIndex = 12
                    Case BatteryKit.Cegasa144
                        BatteryTypeIndex = 13
                    Case BatteryKit.Ecoult
                        BatteryTypeIndex = 14
                    Case BatteryKit.Murata
                        BatteryTypeIndex = 15
                    Case BatteryKit.Zyc
                        BatteryTypeIndex = 16
                    Case BatteryKit.Dyness
                        BatteryTypeIndex = 17
                    Case BatteryKit.Discover
                        BatteryTypeIndex = 18
                End Select
            End If
        End If
        T1 = CInt(DefaultSettingsTemplate.BatterySettingDefaults(38, BatteryTypeIndex))
        T2 = CInt(DefaultSettingsTemplate.BatterySettingDefaults(39, BatteryTypeIndex))
        ' These two models override the table values with fixed 2008/1992 figures.
        If (cbMyGridModel.Text = BLVL154) Or (cbMyGridModel.Text = BLVS040) Then
            T1 = 2008
            T2 = 1992
        End If
        ' The table values are multiplied by the inverter's cell count and divided by 1000. With a
        ' cell count of 24, T1 = 2008 gives 48.192.
        Dim T3 = CDec((T1 * GetInvertersBatteryCellCount(cbInverterModels.Text)) / 1000)
        Dim T4 = CDec((T2 * GetInvertersBatteryCellCount(cbInverterModels.Text)) / 1000)

        ' PowerPlus models replace the computed thresholds with fixed absolute values.
        If SelectedBatteryKit = BatteryKit.PowerPlus Then
            Select Case cbMyGridModel.Text
                Case PowerPlus_4840P
                    T3 = 51.2
                    T4 = 49
                Case PowerPlus_12033P
                    T3 = 129
                    T4 = 127
            End Select
        End If

        SafelySetNudValue(nudGen_LowBatteryToStartGenNoLoad, T3)
        SafelySetNudValue(nudGen_LowBatteryToStartGenFullLoad, T4)


        AdjustChargeCurrent()

    End Sub

    ''' <summary>
    ''' Suggests a generator size and limits nudGenSize. When the ideal generator is multi-phase and
    ''' the user ticks single phase, the actual phase count becomes 1 while power is calculated over
    ''' 2 phases.
    ''' </summary>
    Private Sub UpdateRecommendedGenerator()
        If cbInverterModels.Text = ComboSelectText Then Exit Sub
        If ComboTextIsNotAnOption(cbInverterModels) Then Exit Sub
        NumberOfPhasesForGeneratorPowerCalc = NumberOfPhasesInIdealGenerator
        NumberOfPhasesInActualGenerator = NumberOfPhasesInIdealGenerator
        If NumberOfPhasesInIdealGenerator > 1 Then
            chkGeneratorIsSinglePhase.Visible = True
            If chkGeneratorIsSinglePhase.Checked Then
                NumberOfPhasesInActualGenerator = 1
                NumberOfPhasesForGeneratorPowerCalc = 2
            End If
        Else
            chkGeneratorIsSinglePhase.Visible = False
            chkGeneratorIsSinglePhase.Checked = False
        End If

        ' Sizes the generator at 1.5 * 1.25 times the 25°C rating, then rounds to the nearest 0.5
        ' kVA. For example, 5 kW with 1 inverter per phase on a single phase gives 9.375, then
        ' CInt(18.75) = 19, then 19 / 2 = 9.5 kVA.
        BestGenSize = GetInverters25DegPowerRatingInkW(cbInverterModels.Text) * 1.5 * 1.25 * NumberOfInvertersPerPhase
        BestGenSize = BestGenSize * NumberOfPhasesForGeneratorPowerCalc
        BestGenSize = CInt(BestGenSize * 2) / 2

        ' The maximum comes from the external CT ratio at 240 V when one is fitted. Otherwise it
        ' is MaxTransferKW times the power factor and the number of actual generator phases.
        If chkExtCT.Checked Then
            ' limit generator size based on existing c.t.
            MaxGenSize = nudExtCTRatio.Value * NumberOfPhasesInActualGenerator * 240 * PowerFactor / 1000
        Else
            MaxGenSize = MaxTransferKW * PowerFactor * NumberOfPhasesInActualGenerator
        End If
        MaxGenSize = CInt(MaxGenSize * BatteryCRatingLead) / 10 ' rounds to nearest 0.1kW

        lblGenRecommendedSize.Text = "For the " & cbInverterModels.Text & ", the suggested"
        ' The phase wording follows the ideal phase count unless the single-phase box is ticked,
        ' in which case the label always says single phase.
        If NumberOfPhasesInIdealGenerator = 1 Or chkGeneratorIsSinglePhase.Checked Then lblGenRecommendedSize.Text = lblGenRecommendedSize.Text & " single phase"
        If NumberOfPhasesInIdealGenerator = 2 And Not chkGeneratorIsSinglePhase.Checked Then lblGenRecommendedSize.Text = lblGenRecommendedSize.Text & " split phase"
        If NumberOfPhasesInIdealGenerator = 3 And Not chkGeneratorIsSinglePhase.Checked Then lblGenRecommendedSize.Text = lblGenRecommendedSize.Text & " three phase"
        lblGenRecommendedSize.Text = lblGenRecommendedSize.Text & " generator size is around " & BestGenSize.ToString() & " kVA."
        ' The contactor note appears when the suggested size exceeds the computed maximum and
        ' chkGFGB is unticked.
        If MaxGenSize < BestGenSize And chkGFGB.Checked = False Then
            lblGenRecommendedSize.Text = lblGenRecommendedSize.Text & vbNewLine & "This will require a suitably sized external contactor."
        End If

        MinGenSize = GetInverters25DegPowerRatingInkW(cbInverterModels.Text) * 0.5 * 1.25 * NumberOfInvertersPerPhase * NumberOfPhasesForGeneratorPowerCalc
        ' The value is set to the suggested size before the maximum is applied.
        SafelySetNudValue(nudGenSize, BestGenSize)
        SafelySetNudMaximum(nudGenSize, MaxGenSize)
        lblGenSizekVA.Text = "kVA"
        If NumberOfPhasesInIdealGenerator = 2 And Not chkGeneratorIsSinglePhase.Checked Then lblGenSizekVA.Text = lblGenSizekVA.Text & ", Split Phase (180°)"
        If NumberOfPhasesInIdealGenerator = 3 And Not chkGeneratorIsSinglePhase.Checked Then lblGenSizekVA.Text = lblGenSizekVA.Text & ", Three Phase"
        lblGeneratorIsSinglePhase.Text = fclsMain.gbInstallerOnlySS.Text & ", " & _
                fclsMain.gbIndependentGridDisconnect.Text & " must be set to "
        ' The required setting text depends on the grid type: 'Enabled' for a single-phase grid or
        ' off-grid, 'Enabled by Backup Select' otherwise. The label is shown only when the
        ' single-phase generator box is ticked.
        If chkGridIsSinglePhase.Checked Or rbOffGrid.Checked Then
            lblGeneratorIsSinglePhase.Text = lblGeneratorIsSinglePhase.Text & "'Enabled'."
            If rbOffGrid.Checked Then lblGeneratorIsSinglePhase.Text = lblGeneratorIsSinglePhase.Text & vbNewLine & "For Off Grid operation, this generator configuration is not recommended."
        Else
            lblGeneratorIsSinglePhase.Text = lblGeneratorIsSinglePhase.Text & "'Enabled by Backup Select'."
        End If
        lblGeneratorIsSinglePhase.Visible = chkGeneratorIsSinglePhase.Checked

    End Sub

    ''' <summary>
    ''' Skips the refresh while the form is hidden or an imported wizard is present.
    ''' </summary>
    Private Sub tmrRefreshUSB_Tick(sender As Object, e As EventArgs) Handles tmrRefreshUSB.Tick
        If Visible = False Then Exit Sub
        If ImportedWizard IsNot Nothing Then Exit Sub
        RefreshUSBList()
    End Sub

    ''' <summary>
    ''' The USBRefreshing flag stops a new refresh from starting while one is already in progress.
    ''' </summary>
    Private Sub RefreshUSBList()
        If USBRefreshing Then Exit Sub
        USBRefreshing = True

        fclsMain.cbConnectionType.Text = "USB"
        ' Fills both device combos, the configuration one and the firmware update one. The two
        ' calls differ only in their last argument.
        fclsMain.UpdateUsbDeviceComboBoxFromUsbDeviceList(Me.cbUSBdevices, True, False)
        fclsMain.UpdateUsbDeviceComboBoxFromUsbDeviceList(Me.cbUSBDevicesFU, True, True)

        ' The empty Catch lets USBRefreshing be cleared even if updating these controls throws.
        Try
            ' The DC warning on the configuration side appears only when no device is found and
            ' USB configuration is chosen. On the update side, a missing device hides nothing but
            ' disables the password and connect controls.
            lblDCMustBeOn.Visible = ((cbUSBdevices.Text = NoDevicesText) And rbUSBConfig.Checked = True)
            lblDCMustBeOnFU.Visible = ((cbUSBDevicesFU.Text = NoDevicesText))
            lblUserAccessPasswordFU.Enabled = Not (cbUSBDevicesFU.Text = NoDevicesText)
            tbUserAccessPasswordFU.Enabled = Not (cbUSBDevicesFU.Text = NoDevicesText)
            btnConnectAndUpdate.Enabled = Not (cbUSBDevicesFU.Text = NoDevicesText)
        Catch
        End Try
        USBRefreshing = False
    End Sub

    ''' <summary>
    ''' When the four per-phase counts sum to zero, all four inputs turn COLOUR_BAD and the error
    ''' label is shown. Any non-zero total restores them.
    ''' </summary>
    Private Sub UpdateNoKACOSLabel()
        If (nudNoKacos.Value + nudNoKacosL2.Value + nudNoKacosL3.Value + nudNoKacosL4.Value) = 0 Then
            nudNoKacos.ForeColor = COLOUR_BAD
            nudNoKacosL2.ForeColor = COLOUR_BAD
            nudNoKacosL3.ForeColor = COLOUR_BAD
            nudNoKacosL4.ForeColor = COLOUR_BAD
            lblAcManagedPhaseError.Visible = True
        Else
            nudNoKacos.ForeColor = COLOUR_NORMAL
            nudNoKacosL2.ForeColor = COLOUR_NORMAL
            nudNoKacosL3.ForeColor = COLOUR_NORMAL
            nudNoKacosL4.ForeColor = COLOUR_NORMAL
            lblAcManagedPhaseError.Visible = False
        End If
    End Sub

#End Region

End Class
