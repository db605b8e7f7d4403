' Turns one snapshot of UInt16 registers into the text of the multi-phase page on fclsMain:
' battery, DC solar, load, AC source, inverter and AC-coupled readings for legs L1 to L4, plus
' their totals. Raw registers are first reinterpreted as signed values and summed into totals.
' Each result then goes, with scale factors and a digit count, to a fnConvert helper, and the
' returned string is written into a text box. InverterMemoryMapVersionNumber chooses how registers
' are read (below 20, 20 to 23, 24 and up), while MultiPhase_L2InUse to MultiPhase_L4InUse and
' RAndDModeEnabled decide which leg rows are filled and which are blanked. The module flag
' InstantFilterUpdate_DV_MultiPhase is read and cleared on every call, and a debug switch replaces
' every value with its control's Name.
Option Explicit On
Option Infer Off
Partial Module mDataDisplay

    ''' <summary>
    ''' The non-debug path reads ValueArray up to index 105, so the caller must pass at least 106
    ''' registers or an IndexOutOfRangeException is raised; the debug path reads no registers. Each
    ''' leg has a block of four registers starting at 0, 4, 8 or 12. The first word has its bits
    ''' &amp;H80 and &amp;H40 tested, the second is passed to fnConvertAcSourceStatusValueToString,
    ''' and the third and fourth go to the load-voltage and source-voltage converters.
    ''' </summary>
    Public Sub subDisplayDataMultiPhase1(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)

        ' Default time constants passed to the converters with each value: load power uses 6.0,
        ' while source power, inverter power and battery voltage share 2.0.
        Const Default_Load_TimeConstant As Single = 6.0
        Const Default_ACP_TimeConstant As Single = 2.0
        ' Declared with Dim rather than Const because it may be set to zero below when an instant
        ' update is requested.
        Dim Battery_Currents_TimeConstant As Single = 2.0

        ' These are working copies of the constants, so the zeroing below affects only this call
        ' and the next call starts again from 6.0 and 2.0.
        Dim AcLoadTimeConstant As Single = Default_Load_TimeConstant
        Dim AcSourcePowerTimeConstant As Single = Default_ACP_TimeConstant
        Dim BatteryVoltageTimeConstant As Single = Default_ACP_TimeConstant

        ' Per-leg AC-coupled session values, kept as Decimal and summed into
        ' Ac_Coupled_Power_Session_Total_Total.
        Dim Ac_Coupled_Power_Session_Total_L1 As Decimal
        Dim Ac_Coupled_Power_Session_Total_L2 As Decimal
        Dim Ac_Coupled_Power_Session_Total_L3 As Decimal
        Dim Ac_Coupled_Power_Session_Total_L4 As Decimal

        ' Sum of the four capacity registers. The addition is done in UShort, so the total must
        ' stay within 65535 or an OverflowException follows.
        Dim AC_Coupled_Power_Capacity_Total As UShort

        Dim Ac_Coupled_Power_Session_Total_Total As Decimal

        ' Bit &H80 of each leg's first register (0, 4, 8, 12) marks that leg as active for the
        ' AC-coupled group boxes.
        Dim Mode_Mask As Byte = &H80
        ' Integer rather than Short, so sums of four signed 16-bit readings cannot overflow: four
        ' legs at -32768 give -131072, which still fits.
        Dim CurrentTotalDc, CurrentTotalDc_L1, CurrentTotalDc_L2, CurrentTotalDc_L3, CurrentTotalDc_L4, DC_Solar_Current_Total As Integer
        Dim TotalLoadPower, TotalInverterPower, TotalSrcPower As Integer
        Dim Load_Power_L1, Load_Power_L2, Load_Power_L3, Load_Power_L4 As Integer
        Dim SrcPowerL1, SrcPowerL2, SrcPowerL3, SrcPowerL4 As Integer
        Dim Ac_Inv_Power_L1, Ac_Inv_Power_L2, Ac_Inv_Power_L3, Ac_Inv_Power_L4 As Integer

        ' When InstantFilterUpdate_DV_MultiPhase is raised, every time constant passed in this
        ' call becomes 0 instead of 6.0 or 2.0.
        If InstantFilterUpdate_DV_MultiPhase = True Then
            AcLoadTimeConstant = 0
            AcSourcePowerTimeConstant = 0
            Battery_Currents_TimeConstant = 0
            BatteryVoltageTimeConstant = 0
        End If
        ' The flag is cleared on every call, whether or not it was set, so a raised flag affects
        ' exactly one update.
        InstantFilterUpdate_DV_MultiPhase = False


        ' In debug mode all register reading below is skipped, and the Else branch writes control
        ' names instead.
        If Not displaycontrolnamefordebug Then

            ' These start as False and are set below, either from register bits or to fixed
            ' values, depending on the memory-map version.
            Dim isThreePhaseLoad_L1, isThreePhaseLoad_L2, isThreePhaseLoad_L3, isThreePhaseLoad_L4 As Boolean
            Dim displayDCsolarAsMultiPhase As Boolean

            ' Before map version 24, register 69 holds the battery current total and L1's share is
            ' derived from it; from 24 on, register 69 is L1's own current and the total is built
            ' by summing. DC solar current is gathered only in this branch, so from 24 on
            ' DC_Solar_Current_Total stays 0.
            If Not (InverterMemoryMapVersionNumber >= 24) Then
                Dim Port1CurrentTotal, Port2CurrentTotal, Port3CurrentTotal, Port4CurrentTotal As Integer

                If InverterMemoryMapVersionNumber < 24 Then
                    ' Port currents come from registers 17, 21, 25 and 29, each reinterpreted as
                    ' signed before being added together.
                    Port1CurrentTotal = fnConvertUshortToShort(ValueArray(17))
                    Port2CurrentTotal = fnConvertUshortToShort(ValueArray(21))
                    Port3CurrentTotal = fnConvertUshortToShort(ValueArray(25))
                    Port4CurrentTotal = fnConvertUshortToShort(ValueArray(29))
                End If

                DC_Solar_Current_Total = Port1CurrentTotal + Port2CurrentTotal + Port3CurrentTotal + Port4CurrentTotal

                CurrentTotalDc = fnConvertUshortToShort(ValueArray(69))
                CurrentTotalDc_L2 = fnConvertUshortToShort(ValueArray(77))
                CurrentTotalDc_L3 = fnConvertUshortToShort(ValueArray(81))
                CurrentTotalDc_L4 = fnConvertUshortToShort(ValueArray(85))

                ' L1 is what remains of the total after the other legs are removed: a total of 100
                ' with L2 30, L3 25 and L4 20 gives L1 = 100 - 30 - 25 - 20 = 25.
                CurrentTotalDc_L1 = CurrentTotalDc - CurrentTotalDc_L2 - CurrentTotalDc_L3 - CurrentTotalDc_L4
            Else : CurrentTotalDc_L1 = fnConvertUshortToShort(ValueArray(69))
                CurrentTotalDc_L2 = fnConvertUshortToShort(ValueArray(77))
                CurrentTotalDc_L3 = fnConvertUshortToShort(ValueArray(81))
                CurrentTotalDc_L4 = fnConvertUshortToShort(ValueArray(85))
                ' Here the total is the plain sum of the legs, for example 25 + 30 + 25 + 20 =
                ' 100.
                CurrentTotalDc = CurrentTotalDc_L1 + CurrentTotalDc_L2 + CurrentTotalDc_L3 + CurrentTotalDc_L4
            End If

            ' Load power registers are 67 for L1 and 75, 79 and 83 for L2 to L4, each read as a
            ' signed value.
            Load_Power_L1 = fnConvertUshortToShort(ValueArray(67))
            Load_Power_L2 = fnConvertUshortToShort(ValueArray(75))
            Load_Power_L3 = fnConvertUshortToShort(ValueArray(79))
            Load_Power_L4 = fnConvertUshortToShort(ValueArray(83))

            ' The total is taken before the three-phase shift and before clamping. The shift moves
            ' power between legs without changing their sum, apart from rounding. The later clamps
            ' act on the legs and on the total separately, so L1 = -50 with L2 = 100 shows a total
            ' of 50 while L1 shows 0.
            TotalLoadPower = Load_Power_L1 + Load_Power_L2 + Load_Power_L3 + Load_Power_L4

            ' A nonzero register 66 changes the L1 AC-coupled power caption for every map version,
            ' but the load shift below applies only to versions 20 to 23.
            If ValueArray(66) > 0 Then
                If InverterMemoryMapVersionNumber >= 20 And InverterMemoryMapVersionNumber < 24 Then
                    ' Register 65 is widened to Integer so that lds * 2 is computed in 32 bits.
                    ' Two thirds of it is taken from L1, and one third is added to each of L2 and
                    ' L3. With lds 300, L1 1000, L2 200 and L3 150, the results are 800, 300 and
                    ' 250. The divisions yield Double, and CInt rounds halves to the even integer.
                    Dim lds As Integer = ValueArray(65) ' Tricky Cast all variables to a bigger bit size to prevent overflow.
                    Load_Power_L1 = CInt(Load_Power_L1 - (((lds * 2)) / 3))
                    Load_Power_L2 = CInt((Load_Power_L2 + (lds) / 3))
                    Load_Power_L3 = CInt((Load_Power_L3 + (lds) / 3))
                End If
                fclsMain.lblMultiAcCoupledTotalPowerL1.Text = "Three Phase Power L1"
            Else
                fclsMain.lblMultiAcCoupledTotalPowerL1.Text = "Power L1"
            End If

            ' Negative load readings are shown as zero. The source and inverter powers below are
            ' not clamped and may be negative.
            TotalLoadPower = Math.Max(TotalLoadPower, 0)
            Load_Power_L1 = Math.Max(Load_Power_L1, 0)
            Load_Power_L2 = Math.Max(Load_Power_L2, 0)
            Load_Power_L3 = Math.Max(Load_Power_L3, 0)
            Load_Power_L4 = Math.Max(Load_Power_L4, 0)

            'AC SOURCE AND INVERTER DATA
            SrcPowerL1 = fnConvertUshortToShort(ValueArray(71))
            ' Source power registers are 71 for L1 and 87, 91 and 95 for the other legs; inverter
            ' power uses 73, 89, 93 and 97 in the same order.
            SrcPowerL2 = fnConvertUshortToShort(ValueArray(87))
            SrcPowerL3 = fnConvertUshortToShort(ValueArray(91))
            SrcPowerL4 = fnConvertUshortToShort(ValueArray(95))

            TotalSrcPower = SrcPowerL1 + SrcPowerL2 + SrcPowerL3 + SrcPowerL4

            Ac_Inv_Power_L1 = fnConvertUshortToShort(ValueArray(73))
            Ac_Inv_Power_L2 = fnConvertUshortToShort(ValueArray(89))
            Ac_Inv_Power_L3 = fnConvertUshortToShort(ValueArray(93))
            Ac_Inv_Power_L4 = fnConvertUshortToShort(ValueArray(97))

            TotalInverterPower = Ac_Inv_Power_L1 + Ac_Inv_Power_L2 + Ac_Inv_Power_L3 + Ac_Inv_Power_L4

            'Ac Coupled Data
            '**************************************************************************************************
            'We present the same information as is available to the PC controller on the MATE3 display
            ' Therefore do not 'smooth' the data that is presented.
            '
            Dim InverterPhase_L1_Active As Boolean = (ValueArray(0) And Mode_Mask) <> 0
            ' Each leg's active flag is bit &H80 of the first register in its block. Unless
            ' RAndDModeEnabled is set, this flag gates the leg's AC-coupled boxes.
            Dim InverterPhase_L2_Active As Boolean = (ValueArray(4) And Mode_Mask) <> 0
            Dim InverterPhase_L3_Active As Boolean = (ValueArray(8) And Mode_Mask) <> 0
            Dim InverterPhase_L4_Active As Boolean = (ValueArray(12) And Mode_Mask) <> 0

            '**************************************************************************************************
            Ac_Coupled_Power_Session_Total_L1 = fnConvertSignedACPowerValueToDecimal(ValueArray(16), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, 2)
            ' Session values come from registers 16, 20, 24 and 28, converted with the shared AC
            ' volt and current scales and the same final argument 2 used by the other AC power
            ' converters.
            Ac_Coupled_Power_Session_Total_L2 = fnConvertSignedACPowerValueToDecimal(ValueArray(20), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, 2)
            Ac_Coupled_Power_Session_Total_L3 = fnConvertSignedACPowerValueToDecimal(ValueArray(24), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, 2)
            Ac_Coupled_Power_Session_Total_L4 = fnConvertSignedACPowerValueToDecimal(ValueArray(28), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, 2)

            Ac_Coupled_Power_Session_Total_Total = Ac_Coupled_Power_Session_Total_L1 + Ac_Coupled_Power_Session_Total_L2 + Ac_Coupled_Power_Session_Total_L3 + Ac_Coupled_Power_Session_Total_L4

            ' Capacity registers 18, 22, 26 and 30 are copied without scaling. They feed both the
            ' capacity total and each leg's target.
            Dim CapU16_L1 As UShort = ValueArray(18) ' 100 (1000 VA)
            Dim CapU16_L2 As UShort = ValueArray(22) ' 100 (1000 VA)
            Dim CapU16_L3 As UShort = ValueArray(26) ' 100 (1000 VA)
            Dim CapU16_L4 As UShort = ValueArray(30) ' 100 (1000 VA)

            AC_Coupled_Power_Capacity_Total = CapU16_L1 + CapU16_L2 + CapU16_L3 + CapU16_L4 ' 400 max

            ' Percent registers are 19, 23, 27 and 31. The L2 to L4 rows below read these same
            ' registers again directly from ValueArray.
            Dim AcCoupledPercent_L1 As UShort = ValueArray(19) '/ 100 % (10000 = 100%)
            Dim AcCoupledPercent_L2 As UShort = ValueArray(23) '/ 100 % (10000 = 100%)
            Dim AcCoupledPercent_L3 As UShort = ValueArray(27) '/ 100 % (10000 = 100%)
            Dim AcCoupledPercent_L4 As UShort = ValueArray(31) '/ 100 % (10000 = 100%)

            ' The MATE3 calculates Ac Coupled Power for the current session in W
            Dim Ac_Coupled_Power_Session_Target_L1 As Decimal = CDec((((AcCoupledPercent_L1 / 100) * CapU16_L1) / 1000))
            ' Target = percent / 100 * capacity / 1000, computed in Double and then converted to
            ' Decimal. For example, percent 5000 with capacity 100 gives 50 * 100 / 1000 = 5. A
            ' zero capacity or zero percent gives 0.
            Dim Ac_Coupled_Power_Session_Target_L2 As Decimal = CDec((((AcCoupledPercent_L2 / 100) * CapU16_L2) / 1000))
            Dim Ac_Coupled_Power_Session_Target_L3 As Decimal = CDec((((AcCoupledPercent_L3 / 100) * CapU16_L3) / 1000))
            Dim Ac_Coupled_Power_Session_Target_L4 As Decimal = CDec((((AcCoupledPercent_L4 / 100) * CapU16_L4) / 1000))

            ' For map versions 20 to 23, bit &H40 of each leg's first register sets that leg's
            ' three-phase-load flag. Every other version fixes L1 to True and the remaining legs
            ' to False.
            If InverterMemoryMapVersionNumber >= 20 And InverterMemoryMapVersionNumber < 24 Then
                isThreePhaseLoad_L1 = (ValueArray(0) And &H40) <> 0 ' Force To being three phase load for backwards compatibility
                isThreePhaseLoad_L2 = (ValueArray(4) And &H40) <> 0
                isThreePhaseLoad_L3 = (ValueArray(8) And &H40) <> 0
                isThreePhaseLoad_L4 = (ValueArray(12) And &H40) <> 0
            Else
                isThreePhaseLoad_L1 = True 'Always Display Load Power as 3 Phase
                isThreePhaseLoad_L2 = False
                isThreePhaseLoad_L3 = False
                isThreePhaseLoad_L4 = False
            End If

            ' Set to True for map versions 24 and up.
            displayDCsolarAsMultiPhase = InverterMemoryMapVersionNumber >= 24  '  from Classic Software
            'Voltage Currents and Capacities
            '*********************************************************************************
            fclsMain.tbMultiBatteryVoltage.Text = fnConvertSignedDCVoltageValueToStringWithOptionalTimeConstant(ValueArray(100), DispDataCommonScaleForDcVolts, True, 1, BatteryVoltageTimeConstant, fclsMain.tbMultiBatteryVoltage.Text)

            ' State of charge comes from register 105 and charger stage from register 103. The
            ' battery voltage just above is read from register 100 with its own time constant, and
            ' the box's current text is passed in as well.
            fclsMain.tbMultiBatterySoC.Text = fnConvertUnSignedPercentageValueToString(ValueArray(105), True, 1)
            fclsMain.tbMultiBatteryChargerStage.Text = fnConvertChargerStatusValueToString(ValueArray(103)) ' Stage

            ' From version 24 on, the battery total box is not written here and keeps whatever
            ' text it already had.
            If InverterMemoryMapVersionNumber < 24 Then
                fclsMain.tbMultiBatteryCurrentTotal.Text = fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(CurrentTotalDc, DispDataCommonScaleForDcCurrent, True, 1, Battery_Currents_TimeConstant, fclsMain.tbMultiBatteryCurrentTotal.Text)
            End If

            Dim threephase_1 As Integer
            ' threephase_1 is 0 below map version 20 and 1 from version 20 on.
            If InverterMemoryMapVersionNumber < 20 Then
                threephase_1 = 0
            Else : threephase_1 = 1
            End If

            ' VB evaluates this Or bitwise, first turning each Boolean into -1 or 0, and any
            ' nonzero result counts as True. So threephase_1 = 1 on its own is enough to enable
            ' the DC solar boxes.
            If (threephase_1 Or isThreePhaseLoad_L1 Or isThreePhaseLoad_L2 Or isThreePhaseLoad_L3 Or isThreePhaseLoad_L4) Then
                fclsMain.lblMultiDCSolarTotal.Enabled = True
                fclsMain.tbMultiDCSolarAmpsTotal.Enabled = True
                fclsMain.tbMultiDCSolarPowerTotal.Enabled = True
                If InverterMemoryMapVersionNumber < 24 Then ' Other version numbers have the 'DC Operating Mode' register.
                    ' For pre-24 maps, the amps come from the summed port currents, and the power
                    ' is computed from those amps together with battery voltage register 100.
                    fclsMain.tbMultiDCSolarAmpsTotal.Text = fnConvertIntegerMultiphaseDCSolarCurrentValueToString(DC_Solar_Current_Total, DispDataCommonScaleForDcCurrent, True, 1)
                    fclsMain.tbMultiDCSolarPowerTotal.Text = fnConvertSignedDCVoltageAndIntegerMultiphaseDCSolarCurrentValueToPowerString(ValueArray(100), DC_Solar_Current_Total, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                End If
            Else
                fclsMain.lblMultiDCSolarTotal.Enabled = False
                fclsMain.tbMultiDCSolarAmpsTotal.Enabled = False
                fclsMain.tbMultiDCSolarPowerTotal.Enabled = False
                ' Disabled boxes are blanked with a single space.
                fclsMain.tbMultiDCSolarAmpsTotal.Text = " "
                fclsMain.tbMultiDCSolarPowerTotal.Text = " "
            End If

            ' Load and inverter totals go through the RandDConvention converter, and source power
            ' goes through the plain one. Load uses its own time constant, while source and
            ' inverter share the other. Every call also receives the box's current Text, so the
            ' converter is given the previously shown value.
            fclsMain.tbMultiLoadPowerTotal.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(TotalLoadPower, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcLoadTimeConstant, fclsMain.tbMultiLoadPowerTotal.Text)
            fclsMain.tbMultiACSourcePowerTotal.Text = fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant(TotalSrcPower, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiACSourcePowerTotal.Text)
            fclsMain.tbMultiACInverterPowerTotal.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(TotalInverterPower, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiACInverterPowerTotal.Text)
            ' The total AC-coupled group is enabled when any leg's active bit is set, or whenever
            ' R&D mode is on.
            If (InverterPhase_L1_Active Or InverterPhase_L2_Active Or InverterPhase_L3_Active Or InverterPhase_L4_Active) Or RAndDModeEnabled Then
                fclsMain.gbMultiPhaseACSolarTotal.Enabled = True
                fclsMain.tbMultiAcCoupledTotalPowerTotal.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Total_Total, True, 2, False)
                ' The UShort capacity sum is passed straight to the DecaWatts converter, with no
                ' scale factors applied.
                fclsMain.tbMultiAcCoupledTotalCapacity.Text = fnConvertUnsignedACPowerOrCapacityValueInDecaWattsToString(AC_Coupled_Power_Capacity_Total, True, 2, False)
            Else
                fclsMain.gbMultiPhaseACSolarTotal.Enabled = False
                fclsMain.tbMultiAcCoupledTotalPowerTotal.Text = " "
                fclsMain.tbMultiAcCoupledTotalCapacity.Text = " "
            End If

            ' AC in L1
            ' *************

            fclsMain.tbMultiBatteryCurrentL1.Text = fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(CurrentTotalDc_L1, DispDataCommonScaleForDcCurrent, True, 1, Battery_Currents_TimeConstant, fclsMain.tbMultiBatteryCurrentL1.Text)

            ' L1's source status is shown only from version 24 on. On older maps the L1 box is
            ' left untouched, whereas the L2 to L4 status boxes are blanked and disabled.
            If InverterMemoryMapVersionNumber >= 24 Then
                fclsMain.tbMultiACSourceStatusL1.Text = fnConvertAcSourceStatusValueToString(ValueArray(1)) 'AcInStatus L1 ' regiter @ 23
            End If

            fclsMain.tbMultiLoadPowerL1.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Load_Power_L1, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcLoadTimeConstant, fclsMain.tbMultiLoadPowerL1.Text)
            ' Load voltage reads registers 2 and 3 together with fclsMain.InverterIsInSync, while
            ' source voltage uses register 3 alone. L1 has no in-use check, so its row is filled
            ' on every non-debug call.
            fclsMain.tbMultiPhaseLoadAcVolts_L1.Text = fnConvertUnSignedACLoadVoltageValueClampedToSourceVoltageInSyncToString(ValueArray(2), ValueArray(3), fclsMain.InverterIsInSync, DispDataCommonScaleForAcVolts, True, 1)
            fclsMain.tbMultiACSourcePowerL1.Text = fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant(SrcPowerL1, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiACSourcePowerL1.Text)
            fclsMain.tbMultiPhaseAcSourceVolts_L1.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(3), DispDataCommonScaleForAcVolts, True, 1)
            fclsMain.tbMultiACInverterPowerL1.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Ac_Inv_Power_L1, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiACInverterPowerL1.Text)

            ' L1's AC-coupled boxes depend only on its active bit or on R&D mode.
            If (InverterPhase_L1_Active) Or RAndDModeEnabled Then
                fclsMain.gbMultiPhaseAcSolarL1.Enabled = True
                fclsMain.tbMultiAcCoupledTotalPowerL1.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Total_L1, True, 2, False)
                fclsMain.tbMultiAcCoupledPercentL1.Text = String.Concat(fnConvertUnitlessDeciNumberValueToString(AcCoupledPercent_L1, 1).ToString, " %") ' Sent as 10000= 100% And returns some xx,0xx
                fclsMain.tbMultiAcCoupledTargetPowerL1.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Target_L1, True, 2, False)
            Else
                fclsMain.gbMultiPhaseAcSolarL1.Enabled = False
                fclsMain.tbMultiAcCoupledTotalPowerL1.Text = " "
                fclsMain.tbMultiAcCoupledPercentL1.Text = " "
                fclsMain.tbMultiAcCoupledTargetPowerL1.Text = " "
            End If

            ' AC IN L2
            ' *************
            If (MultiPhase_L2InUse) Or RAndDModeEnabled Then
                ' L2 is filled only when MultiPhase_L2InUse or RAndDModeEnabled is set; otherwise
                ' its value boxes are blanked.
                fclsMain.tbMultiBatteryCurrentL2.Text = fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(CurrentTotalDc_L2, DispDataCommonScaleForDcCurrent, True, 1, Battery_Currents_TimeConstant, fclsMain.tbMultiBatteryCurrentL2.Text)

                ' On version 24 and up, status comes from register 5. Older maps blank and disable
                ' both the status box and its label.
                If InverterMemoryMapVersionNumber >= 24 Then
                    fclsMain.tbMultiACSourceStatusL2.Text = fnConvertAcSourceStatusValueToString(ValueArray(5)) 'AcInStatus L2 'register @ 24
                    fclsMain.tbMultiACSourceStatusL2.Enabled = True
                    fclsMain.lblMultiACSourceStatusL2.Enabled = True
                Else
                    fclsMain.tbMultiACSourceStatusL2.Text = " "
                    fclsMain.tbMultiACSourceStatusL2.Enabled = False
                    fclsMain.lblMultiACSourceStatusL2.Enabled = False
                End If

                fclsMain.tbMultiLoadPowerL2.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Load_Power_L2, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcLoadTimeConstant, fclsMain.tbMultiLoadPowerL2.Text)
                ' Registers 6 and 7 hold L2's load and source voltages, just as registers 2 and 3
                ' do for L1.
                fclsMain.tbMultiPhaseLoadAcVolts_L2.Text = fnConvertUnSignedACLoadVoltageValueClampedToSourceVoltageInSyncToString(ValueArray(6), ValueArray(7), fclsMain.InverterIsInSync, DispDataCommonScaleForAcVolts, True, 1)
                fclsMain.tbMultiAcSourcePowerL2.Text = fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant(SrcPowerL2, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiAcSourcePowerL2.Text)
                fclsMain.tbMultiPhaseAcSourceVolts_L2.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(7), DispDataCommonScaleForAcVolts, True, 1)
                fclsMain.tbMultiAcInverterPowerL2.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Ac_Inv_Power_L2, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiAcInverterPowerL2.Text)

                ' Both the leg's in-use flag and this active bit must be set, unless R&D mode
                ' overrides both checks.
                If InverterPhase_L2_Active Or RAndDModeEnabled Then
                    fclsMain.gbMultiPhaseAcSolarL2.Enabled = True
                    fclsMain.tbMultiAcCoupledTotalPowerL2.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Total_L2, True, 2, False)
                    ' Register 23 holds the same value as AcCoupledPercent_L2.
                    fclsMain.tbMultiAcCoupledPercentL2.Text = String.Concat(fnConvertUnitlessDeciNumberValueToString(ValueArray(23), 1).ToString, " %")
                    fclsMain.tbMultiAcCoupledTargetPowerL2.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Target_L2, True, 2, False)
                Else
                    fclsMain.gbMultiPhaseAcSolarL2.Enabled = False
                    fclsMain.tbMultiAcCoupledTotalPowerL2.Text = " "
                    fclsMain.tbMultiAcCoupledPercentL2.Text = " "
                    fclsMain.tbMultiAcCoupledTargetPowerL2.Text = " "
                End If
            Else : fclsMain.tbMultiBatteryCurrentL2.Text = " "
                ' This branch for an unused leg blanks the value boxes but leaves the status box,
                ' its label and the AC-coupled group box in whatever state they already had.
                fclsMain.tbMultiLoadPowerL2.Text = " "
                fclsMain.tbMultiPhaseLoadAcVolts_L2.Text = " "
                fclsMain.tbMultiAcSourcePowerL2.Text = " "
                fclsMain.tbMultiPhaseAcSourceVolts_L2.Text = " "
                fclsMain.tbMultiAcInverterPowerL2.Text = " "
                fclsMain.tbMultiAcCoupledTotalPowerL2.Text = " "
                fclsMain.tbMultiAcCoupledPercentL2.Text = " "
                fclsMain.tbMultiAcCoupledTargetPowerL2.Text = " "
            End If

            ' AC IN L3
            ' *************
            If (MultiPhase_L3InUse) Or RAndDModeEnabled Then
                ' L3 follows the same pattern as L2, using the block at 8: status register 9 and
                ' voltages 10 and 11.
                fclsMain.tbMultiBatteryCurrentL3.Text = fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(CurrentTotalDc_L3, DispDataCommonScaleForDcCurrent, True, 1, Battery_Currents_TimeConstant, fclsMain.tbMultiBatteryCurrentL3.Text)
                If InverterMemoryMapVersionNumber >= 24 Then
                    fclsMain.tbMultiACSourceStatusL3.Text = fnConvertAcSourceStatusValueToString(ValueArray(9)) 'AcInStatus L3-Phase3 'register @ 25
                    fclsMain.tbMultiACSourceStatusL3.Enabled = True
                    fclsMain.lblMultiACSourceStatusL3.Enabled = True
                Else
                    fclsMain.tbMultiACSourceStatusL3.Text = " "
                    fclsMain.tbMultiACSourceStatusL3.Enabled = False
                    fclsMain.lblMultiACSourceStatusL3.Enabled = False
                End If
                fclsMain.tbMultiLoadPowerL3.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Load_Power_L3, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcLoadTimeConstant, fclsMain.tbMultiLoadPowerL3.Text)
                fclsMain.tbMultiPhaseLoadAcVolts_L3.Text = fnConvertUnSignedACLoadVoltageValueClampedToSourceVoltageInSyncToString(ValueArray(10), ValueArray(11), fclsMain.InverterIsInSync, DispDataCommonScaleForAcVolts, True, 1)
                fclsMain.tbMultiAcSourcePowerL3.Text = fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant(SrcPowerL3, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiAcSourcePowerL3.Text)
                fclsMain.tbMultiPhaseAcSourceVolts_L3.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(11), DispDataCommonScaleForAcVolts, True, 1)
                fclsMain.tbMultiAcInverterPowerL3.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Ac_Inv_Power_L3, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiAcInverterPowerL3.Text)
                If InverterPhase_L3_Active Or RAndDModeEnabled Then
                    fclsMain.gbMultiPhaseAcSolarL3.Enabled = True
                    fclsMain.tbMultiAcCoupledTotalPowerL3.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Total_L3, True, 2, False)
                    ' Register 27 holds the same value as AcCoupledPercent_L3.
                    fclsMain.tbMultiAcCoupledPercentL3.Text = String.Concat(fnConvertUnitlessDeciNumberValueToString(ValueArray(27), 1).ToString, " %")
                    fclsMain.tbMultiAcCoupledTargetPowerL3.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Target_L3, True, 2, False)
                Else
                    fclsMain.gbMultiPhaseAcSolarL3.Enabled = False
                    fclsMain.tbMultiAcCoupledTotalPowerL3.Text = " "
                    fclsMain.tbMultiAcCoupledPercentL3.Text = " "
                    fclsMain.tbMultiAcCoupledTargetPowerL3.Text = " "
                End If
            Else : fclsMain.tbMultiBatteryCurrentL3.Text = " "
                ' As with L2, an unused L3 blanks only its value boxes; the status box and group
                ' box keep their previous state.
                fclsMain.tbMultiLoadPowerL3.Text = " "
                fclsMain.tbMultiPhaseLoadAcVolts_L3.Text = " "
                fclsMain.tbMultiAcSourcePowerL3.Text = " "
                fclsMain.tbMultiPhaseAcSourceVolts_L3.Text = " "
                fclsMain.tbMultiAcInverterPowerL3.Text = " "
                fclsMain.tbMultiAcCoupledTotalPowerL3.Text = " "
                fclsMain.tbMultiAcCoupledPercentL3.Text = " "
                fclsMain.tbMultiAcCoupledTargetPowerL3.Text = " "
            End If

            ' AC IN L4
            ' *************
            If (MultiPhase_L4InUse) Or RAndDModeEnabled Then
                ' L4 uses the block at 12: status register 13 and voltages 14 and 15.
                fclsMain.tbMultiBatteryCurrentL4.Text = fnConvertIntegerDCBatteryCurrentValueToStringWithOptionalTimeConstant(CurrentTotalDc_L4, DispDataCommonScaleForDcCurrent, True, 1, Battery_Currents_TimeConstant, fclsMain.tbMultiBatteryCurrentL4.Text)
                If InverterMemoryMapVersionNumber >= 24 Then
                    fclsMain.tbMultiACSourceStatusL4.Text = fnConvertAcSourceStatusValueToString(ValueArray(13)) 'AcInStatus L4-Phase3 'register @ 26
                    fclsMain.tbMultiACSourceStatusL4.Enabled = True
                    fclsMain.lblMultiACSourceStatusL4.Enabled = True
                Else
                    fclsMain.tbMultiACSourceStatusL4.Text = " "
                    fclsMain.tbMultiACSourceStatusL4.Enabled = False
                    fclsMain.lblMultiACSourceStatusL4.Enabled = False
                End If
                fclsMain.tbMultiLoadPowerL4.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Load_Power_L4, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcLoadTimeConstant, fclsMain.tbMultiLoadPowerL4.Text)
                fclsMain.tbMultiPhaseLoadAcVolts_L4.Text = fnConvertUnSignedACLoadVoltageValueClampedToSourceVoltageInSyncToString(ValueArray(14), ValueArray(15), fclsMain.InverterIsInSync, DispDataCommonScaleForAcVolts, True, 1)
                fclsMain.tbMultiAcSourcePowerL4.Text = fnConvertIntegerACPowerValueToStringWithOptionalTimeConstant(SrcPowerL4, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiAcSourcePowerL4.Text)
                fclsMain.tbMultiPhaseAcSourceVolts_L4.Text = fnConvertUnSignedACVoltageValueToString(ValueArray(15), DispDataCommonScaleForAcVolts, True, 1)
                fclsMain.tbMultiAcInverterPowerL4.Text = fnConvertIntegerACPowerValueToStringUsingRandDConventionWithOptionalTimeConstant(Ac_Inv_Power_L4, DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, AcSourcePowerTimeConstant, fclsMain.tbMultiAcInverterPowerL4.Text)
                If InverterPhase_L4_Active Or RAndDModeEnabled Then
                    fclsMain.gbMultiPhaseAcSolarL4.Enabled = True
                    fclsMain.tbMultiAcCoupledTotalPowerL4.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Total_L4, True, 2, False)
                    ' Register 31 holds the same value as AcCoupledPercent_L4.
                    fclsMain.tbMultiAcCoupledPercentL4.Text = String.Concat(fnConvertUnitlessDeciNumberValueToString(ValueArray(31), 1).ToString, " %")
                    fclsMain.tbMultiAcCoupledTargetPowerL4.Text = fnConvertDecimalACPowerValueToStringAndRemoveSign(Ac_Coupled_Power_Session_Target_L4, True, 2, False)
                Else
                    fclsMain.gbMultiPhaseAcSolarL4.Enabled = False
                    fclsMain.tbMultiAcCoupledTotalPowerL4.Text = " "
                    fclsMain.tbMultiAcCoupledPercentL4.Text = " "
                    fclsMain.tbMultiAcCoupledTargetPowerL4.Text = " "
                End If
            Else : fclsMain.tbMultiBatteryCurrentL4.Text = " "
                ' As with the other legs, an unused L4 blanks only its value boxes.
                fclsMain.tbMultiLoadPowerL4.Text = " "
                fclsMain.tbMultiPhaseLoadAcVolts_L4.Text = " "
                fclsMain.tbMultiAcSourcePowerL4.Text = " "
                fclsMain.tbMultiPhaseAcSourceVolts_L4.Text = " "
                fclsMain.tbMultiAcInverterPowerL4.Text = " "
                fclsMain.tbMultiAcCoupledTotalPowerL4.Text = " "
                fclsMain.tbMultiAcCoupledPercentL4.Text = " "
                fclsMain.tbMultiAcCoupledTargetPowerL4.Text = " "
            End If
        Else
            ' Debug mode writes each text box's own Name into it, so every box on the page can be
            ' matched to its control. No register is read here, and enabled states and captions
            ' are left as they were. The time-constant reset and flag clearing at the top of the
            ' method still run.
            fclsMain.tbMultiBatteryVoltage.Text = fclsMain.tbMultiBatteryVoltage.Name
            fclsMain.tbMultiBatterySoC.Text = fclsMain.tbMultiBatterySoC.Name
            fclsMain.tbMultiBatteryChargerStage.Text = fclsMain.tbMultiBatteryChargerStage.Name

            fclsMain.tbMultiAcCoupledTotalPowerTotal.Text = fclsMain.tbMultiAcCoupledTotalPowerTotal.Name
            fclsMain.tbMultiAcCoupledTotalCapacity.Text = fclsMain.tbMultiAcCoupledTotalCapacity.Name

            fclsMain.tbMultiBatteryCurrentTotal.Text = fclsMain.tbMultiBatteryCurrentTotal.Name
            fclsMain.tbMultiDCSolarAmpsTotal.Text = fclsMain.tbMultiDCSolarAmpsTotal.Name
            fclsMain.tbMultiDCSolarPowerTotal.Text = fclsMain.tbMultiDCSolarPowerTotal.Name
            fclsMain.tbMultiLoadPowerTotal.Text = fclsMain.tbMultiLoadPowerTotal.Name
            fclsMain.tbMultiACSourcePowerTotal.Text = fclsMain.tbMultiACSourcePowerTotal.Name
            fclsMain.tbMultiACInverterPowerTotal.Text = fclsMain.tbMultiACInverterPowerTotal.Name

            ' The per-leg boxes for L2 to L4 get their names whether or not those legs are in use.
            fclsMain.tbMultiBatteryCurrentL1.Text = fclsMain.tbMultiBatteryCurrentL1.Name
            fclsMain.tbMultiBatteryCurrentL2.Text = fclsMain.tbMultiBatteryCurrentL2.Name
            fclsMain.tbMultiBatteryCurrentL3.Text = fclsMain.tbMultiBatteryCurrentL3.Name
            fclsMain.tbMultiBatteryCurrentL4.Text = fclsMain.tbMultiBatteryCurrentL4.Name


            fclsMain.tbMultiACSourceStatusL1.Text = fclsMain.tbMultiACSourceStatusL1.Name
            fclsMain.tbMultiACSourceStatusL2.Text = fclsMain.tbMultiACSourceStatusL2.Name
            fclsMain.tbMultiACSourceStatusL3.Text = fclsMain.tbMultiACSourceStatusL3.Name
            fclsMain.tbMultiACSourceStatusL4.Text = fclsMain.tbMultiACSourceStatusL4.Name

            fclsMain.tbMultiLoadPowerL1.Text = fclsMain.tbMultiLoadPowerL1.Name
            fclsMain.tbMultiLoadPowerL2.Text = fclsMain.tbMultiLoadPowerL2.Name
            fclsMain.tbMultiLoadPowerL3.Text = fclsMain.tbMultiLoadPowerL3.Name
            fclsMain.tbMultiLoadPowerL4.Text = fclsMain.tbMultiLoadPowerL4.Name

            fclsMain.tbMultiPhaseLoadAcVolts_L1.Text = fclsMain.tbMultiPhaseLoadAcVolts_L1.Name
            fclsMain.tbMultiPhaseLoadAcVolts_L2.Text = fclsMain.tbMultiPhaseLoadAcVolts_L2.Name
            fclsMain.tbMultiPhaseLoadAcVolts_L3.Text = fclsMain.tbMultiPhaseLoadAcVolts_L3.Name
            fclsMain.tbMultiPhaseLoadAcVolts_L4.Text = fclsMain.tbMultiPhaseLoadAcVolts_L4.Name

            fclsMain.tbMultiACSourcePowerL1.Text = fclsMain.tbMultiACSourcePowerL1.Name
            fclsMain.tbMultiAcSourcePowerL2.Text = fclsMain.tbMultiAcSourcePowerL2.Name
            fclsMain.tbMultiAcSourcePowerL3.Text = fclsMain.tbMultiAcSourcePowerL3.Name
            fclsMain.tbMultiAcSourcePowerL4.Text = fclsMain.tbMultiAcSourcePowerL4.Name

            fclsMain.tbMultiPhaseAcSourceVolts_L1.Text = fclsMain.tbMultiPhaseAcSourceVolts_L1.Name
            fclsMain.tbMultiPhaseAcSourceVolts_L2.Text = fclsMain.tbMultiPhaseAcSourceVolts_L2.Name
            fclsMain.tbMultiPhaseAcSourceVolts_L3.Text = fclsMain.tbMultiPhaseAcSourceVolts_L3.Name
            fclsMain.tbMultiPhaseAcSourceVolts_L4.Text = fclsMain.tbMultiPhaseAcSourceVolts_L4.Name

            fclsMain.tbMultiACInverterPowerL1.Text = fclsMain.tbMultiACInverterPowerL1.Name
            fclsMain.tbMultiAcInverterPowerL2.Text = fclsMain.tbMultiAcInverterPowerL2.Name
            fclsMain.tbMultiAcInverterPowerL3.Text = fclsMain.tbMultiAcInverterPowerL3.Name
            fclsMain.tbMultiAcInverterPowerL4.Text = fclsMain.tbMultiAcInverterPowerL4.Name


            fclsMain.tbMultiAcCoupledTotalPowerL1.Text = fclsMain.tbMultiAcCoupledTotalPowerL1.Name
            fclsMain.tbMultiAcCoupledTotalPowerL2.Text = fclsMain.tbMultiAcCoupledTotalPowerL2.Name
            fclsMain.tbMultiAcCoupledTotalPowerL3.Text = fclsMain.tbMultiAcCoupledTotalPowerL3.Name
            fclsMain.tbMultiAcCoupledTotalPowerL4.Text = fclsMain.tbMultiAcCoupledTotalPowerL4.Name

            fclsMain.tbMultiAcCoupledPercentL1.Text = fclsMain.tbMultiAcCoupledPercentL1.Name
            fclsMain.tbMultiAcCoupledPercentL2.Text = fclsMain.tbMultiAcCoupledPercentL2.Name
            fclsMain.tbMultiAcCoupledPercentL3.Text = fclsMain.tbMultiAcCoupledPercentL3.Name
            fclsMain.tbMultiAcCoupledPercentL4.Text = fclsMain.tbMultiAcCoupledPercentL4.Name

            fclsMain.tbMultiAcCoupledTargetPowerL1.Text = fclsMain.tbMultiAcCoupledTargetPowerL1.Name
            fclsMain.tbMultiAcCoupledTargetPowerL2.Text = fclsMain.tbMultiAcCoupledTargetPowerL2.Name
            fclsMain.tbMultiAcCoupledTargetPowerL3.Text = fclsMain.tbMultiAcCoupledTargetPowerL3.Name
            fclsMain.tbMultiAcCoupledTargetPowerL4.Text = fclsMain.tbMultiAcCoupledTargetPowerL4.Name
        End If
    End Sub

End Module
