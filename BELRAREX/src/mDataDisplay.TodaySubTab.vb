Imports System.IO.Ports

Partial Module mDataDisplay

    '*** private declarations ***

    'Variables

    '*********************************
    '*** subroutine for sub display ***
    '*********************************
    'DCkWhInToday
    'DCkWhOutToday
    'DCkWhNETToday
    'InverterDCkWhAcc
    'Shunt1kWhAcc
    'Shunt2kWhAcc
    'BattInkWhAcc
    'BattOutkWhAcc
    'BattNetkWh
    'FloatHrsAcc
    'TimeFloatAchieved 
    'ACLoadkWhAcc
    'ACInputkWhtoday 
    'ACInputHrsAcc
    'InverterRunHrsAcc 
    'AcExportAccumulatedToday
    'ShuntPeak1PowerToday
    'ShuntPeak2PowerToday
    'TodayTotalAcEnergyKaco
    'TodayAcEnergyKaco1
    'TodayAcEnergyKaco2
    'TodayAcEnergyKaco3
    'TodayAcEnergyKaco4
    'TodayAcEnergyKaco5
    'TodayTotalAcPeakKaco
    'AcLoadKWhAcc
    'AcInputkWhAcc

    Public Sub subDisplayData_TodaySubTab(ByVal ValueArray() As UInt16, ByVal DisplayControlNameForDebug As Boolean)

        ' ValueArray must hold every index read below. That is at least 30 words when
        ' InverterMemoryMapVersionNumber is below 25, because the highest index is 29. It is at
        ' least 68 words from version 25, because the highest index is 67. A shorter array throws
        ' partway through and leaves the remaining boxes unchanged.
        With fclsMain   'Form

            'DCkWhInToday
            With .tbDCkWhInToday 'Text Box
                ' Debug mode is tested first, so it overrides every hiding rule and shows the
                ' control name even where the reading would be hidden.
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    ' Writing "-" rather than leaving the box alone stops a reading from an
                    ' earlier call from staying on screen once the unit is hidden.
                    .Text = "-"
                Else
                    ' The daily energy is a 32-bit value built from the word pair 0 and 1. The two
                    ' words must be passed in this order, since swapping them gives a different
                    ' value.
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(0), ValueArray(1), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'DCkWhOutToday
            With .tbDCkWhOutToday 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(2), ValueArray(3), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'DCkWhNETToday
            With .tbDCkWhNETToday 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Net DC energy is treated as signed, and its sign is flipped for display, so
                    ' the shown sign is the opposite of the stored one.
                    .Text = fnConvert32bitSignedDCEnergyValueInKwhToStringAndFlipSign(ValueArray(4), ValueArray(5), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With


            'InverterDCkWhNetAcc
            With .tbInverterDCkWhAcc 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' The accumulated inverter DC energy comes from a single word, word 10, not
                    ' from a word pair like the daily values above.
                    .Text = fnConvertSignedDCEnergyValueInKwhToString(ValueArray(10), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'Shunt1kWhAcc
            With .tbShunt1kWhAcc 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Shunt energy text also depends on the shunt name and on whether the
                    ' expansion card is enabled. Both are read at call time, so they must be
                    ' current before this sub runs.
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(11), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'Shunt2kWhAcc
            With .tbShunt2kWhAcc 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertSignedDCShuntEnergyValueInKwhToString(ValueArray(12), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'BattInkWhAcc
            With .tbBattInkWhAcc 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(6), ValueArray(7), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'BattOutkWhAcc
            With .tbBattOutkWhAcc 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvert32bitUnSignedDCEnergyValueInKwhToString(ValueArray(8), ValueArray(9), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'BattNetkWh
            With .tbBattNetkWh 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Net battery energy is derived from four words, 26 to 29, in the order
                    ' passed.
                    .Text = fnConvert32bitUnSignedDCBattEnergyValueInKwhToString(ValueArray(26), ValueArray(27), ValueArray(28), ValueArray(29), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            End With

            'FloatHrsAcc
            With .tbFloatHrsAcc 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' The value is stored in minutes and shown in hours; for example, 90 minutes
                    ' corresponds to 1.5 hours.
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(13), True, 1)
                End If
            End With

            'TimeFloatAchieved 
            With .tbTimeFloatAchieved 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertTimethatfloatwasachievedToString(ValueArray(14))
                End If
            End With

            'ACLoadKWhAcc 'use location of input... if DSP >=25
            With .tbACLoadkWhAcc 'Text Box
                ' The AC readings from here to the export energy are never hidden for slaves or
                ' non-L1 units; only debug mode replaces them with the control name.
                If DisplayControlNameForDebug = False Then
                    ' From memory map version 25 the AC load energy is read from word 61. Word 15
                    ' is used only for earlier maps, so both paths are needed while older units
                    ' can connect.
                    If InverterMemoryMapVersionNumber >= 25 Then
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(61), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(15), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                Else
                    .Text = .Name   'set to name for ease of debugging
                End If
            End With

            'ACInputkWhAcc 'use location of input... if DSP >=25
            With .tbACInputkWhAcc 'Text Box
                If DisplayControlNameForDebug = False Then
                    If InverterMemoryMapVersionNumber >= 25 Then
                        ' This uses the same version split as the AC load: word 65 from version
                        ' 25, and word 16 before it.
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(65), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(16), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                Else
                    .Text = .Name   'set to name for ease of debugging
                End If
            End With

            'ACInputHrsAcc
            With .tbACInputHrsAcc 'Text Box
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(17), True, 1)
                Else
                    .Text = .Name   'set to name for ease of debugging
                End If
            End With

            'InverterRunHrsAcc
            With .tbInverterRunHrsAcc 'Text Box
                If DisplayControlNameForDebug = False Then
                    .Text = fnConvertTimeInMinutesValueToHoursString(ValueArray(18), True, 1)
                Else
                    .Text = .Name   'set to name for ease of debugging
                End If
            End With

            'AcExportAccumulatedToday  ***renamed exportenergy kwh
            With .tbAcExportAccumulatedToday 'Text Box
                If DisplayControlNameForDebug = False Then
                    If InverterMemoryMapVersionNumber >= 25 Then
                        ' Export energy follows the same split: word 62 from version 25, and word
                        ' 19 before it.
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(62), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(19), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                Else
                    .Text = .Name   'set to name for ease of debugging
                End If
            End With

            'ShuntPeak1PowerToday
            With .tbShunt1PeakPowerToday 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    ' Peak shunt power also depends on the shunt name and the expansion card
                    ' setting, like the shunt energy above.
                    .Text = fnConvertSignedDCPeakShuntPowerValueToString(ValueArray(20), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                End If
            End With

            'ShuntPeak2PowerToday
            With .tbShunt2PeakPowerToday 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForNonL1 = True Then
                    .Text = "-"
                Else
                    .Text = fnConvertSignedDCPeakShuntPowerValueToString(ValueArray(21), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                End If
            End With

            'TodayTotalAcEnergyKaco
            With .tbTodayTotalAcEnergyKaco 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                Else
                    ' The total Kaco energy follows the same split: word 67 from version 25, and
                    ' word 22 before it. The per-unit readings below have no split and always read
                    ' words 24 to 28.
                    If InverterMemoryMapVersionNumber >= 25 Then
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(67), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(22), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                End If
            End With

            'TodayAcEnergyKaco1
            With .tbTodayAcEnergyKaco1 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                ElseIf StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Or StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then '29-07
                    .Text = "-" 'hide if ABB or Fronius string inverters detected since Modbus wires are cross connected and L1 port reports additional data but not meant for L1
                Else
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(24), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                End If
            End With

            'TodayAcEnergyKaco2
            With .tbTodayAcEnergyKaco2 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                ElseIf StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Or StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then '29-07
                    .Text = "-" 'hide if ABB or Fronius string inverters detected since Modbus wires are cross connected and L1 port reports additional data but not meant for L1
                Else
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(25), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                End If
            End With

            'TodayAcEnergyKaco3
            With .tbTodayAcEnergyKaco3 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                ElseIf StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Or StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then '29-07
                    .Text = "-" 'hide if ABB or Fronius string inverters detected since Modbus wires are cross connected and L1 port reports additional data but not meant for L1
                Else
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(26), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                End If
            End With

            'TodayAcEnergyKaco4
            With .tbTodayAcEnergyKaco4 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                ElseIf StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Or StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then '29-07
                    .Text = "-" 'hide if ABB or Fronius string inverters detected since Modbus wires are cross connected and L1 port reports additional data but not meant for L1
                Else
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(27), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                End If
            End With

            'TodayAcEnergyKaco5
            With .tbTodayAcEnergyKaco5 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                ElseIf StringInverterDetectedOnManagedAC = enStringInverterSupport.ABB Or StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then '29-07
                    .Text = "-" 'hide if ABB or Fronius string inverters detected since Modbus wires are cross connected and L1 port reports additional data but not meant for L1
                Else
                    .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(28), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                End If
            End With

            'TodayTotalAcPeakKaco
            With .tbTodayTotalAcPeakKaco 'Text Box
                If DisplayControlNameForDebug = True Then
                    .Text = .Name   'set to name for ease of debugging
                ElseIf HideReadingForSlaves = True Then
                    .Text = "-" 'hide for slaves
                ElseIf StringInverterDetectedOnManagedAC = enStringInverterSupport.Fronius Then '30-07
                    .Text = "-" 'hide if Fronius detected since Modbus wires are cross connected and L1 port reports additional data but not meant for L1
                Else
                    ' Peak AC power is shown without its sign, so a negative stored value appears
                    ' as its magnitude.
                    .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(23), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                End If
            End With

        End With
    End Sub


End Module
