' Turns port assignments and status codes into display text for the main form. Three routing
' methods each take a function name and a port code, choose the module-level string for that
' digital output, digital input or analog input, and pass it by reference to
' AddFunctionToInputOutputDisplayString. That method appends the name once, with a separator, so
' each port string grows into a list of its functions.
' subDisplayData_PortDesignationSubTabFromBELRAREXConfig feeds every IO-tab combo box through
' config-tab variants, shows the ConfDiag strings, then empties them.
' subDisplayServiceRequiredValues builds service text from state flags and zero-terminated alert
' codes and sets ServiceIsRequired.
Partial Module mDataDisplay


    '---------------------------------------------------------------------------------------
    ' Procedure : AddSoftwareOuputFunctionalityToOutputString
    ' DateTime  : 27/02/2012 09:13
    ' Purpose   :This procedure was developed to aid in the addition of functionality to be displayed beside the
    '            appropriate output via procedure subDisplayData_PortDesignationSubTabFromBELRAREXConfig
    '---------------------------------------------------------------------------------------
    '
    Public Sub AddSoftwareOuputFunctionalityToOutputString(ByVal NameOfFunctionality As String, ByVal NumericCodeOfAssignedOutput As UInt16)

        ' The port code picks which shared port string receives the name. Because that string is
        ' passed ByRef, the module-level string itself is extended, and calls for different
        ' functions on the same output build one list. For example, Bulk then Float on Relay2
        ' starts from "" and gives "Bulk", then "Bulk, Float".
        Select Case NumericCodeOfAssignedOutput
            ' A function with no output is still recorded, in NoOutputAssignedString, so
            ' unassigned functions collect in one list of their own.
            Case enDigitalRelayOutputs.NoneAssigned
                AddFunctionToInputOutputDisplayString(NoOutputAssignedString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Opto1
                AddFunctionToInputOutputDisplayString(Opto1OutputString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Opto2
                AddFunctionToInputOutputDisplayString(Opto2OutputString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Opto3
                AddFunctionToInputOutputDisplayString(Opto3OutputString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Relay1
                AddFunctionToInputOutputDisplayString(Relay1OutputString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Relay2
                AddFunctionToInputOutputDisplayString(Relay2OutputString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Relay3
                AddFunctionToInputOutputDisplayString(Relay3OutputString, NameOfFunctionality)

            Case enDigitalRelayOutputs.Relay4
                AddFunctionToInputOutputDisplayString(Relay4OutputString, NameOfFunctionality)

            ' A code outside the handled members changes no string at all. Only when
            ' RAndDModeEnabled is set does a message box report it.
            Case Else
                If RAndDModeEnabled Then
                    MsgBox("Unknown Code, in method named: AddSoftwareOuputFunctionalityToOutputString")
                End If
        End Select 'NumericCodeOfAssignedOutput
    End Sub

    '
    '---------------------------------------------------------------------------------------
    ' Procedure : AddSoftwareInputFunctionalityToInputString
    ' DateTime  : 27/02/2012 09:09
    ' Purpose   :This procedure was developed to aid in the addition of functionality to be displayed beside the
    '            appropriate input via procedure subDisplayData_PortDesignationSubTabFromBELRAREXConfig
    '---------------------------------------------------------------------------------------
    '
    Public Sub AddSoftwareInputFunctionalityToInputString(ByVal NameOfFunctionality As String, ByVal NumericCodeOfAssignedInput As UInt16)

        ' Same routing as the output version, but over enDigitalRelayInputs, with four optos and
        ' no relays.
        Select Case NumericCodeOfAssignedInput
            ' Unassigned inputs share NoOutputAssignedString with unassigned outputs, so both
            ' kinds end up in the same list.
            Case enDigitalRelayInputs.NoneAssigned
                AddFunctionToInputOutputDisplayString(NoOutputAssignedString, NameOfFunctionality)

            Case enDigitalRelayInputs.Opto1
                AddFunctionToInputOutputDisplayString(Opto1InputString, NameOfFunctionality)

            Case enDigitalRelayInputs.Opto2
                AddFunctionToInputOutputDisplayString(Opto2InputString, NameOfFunctionality)

            Case enDigitalRelayInputs.Opto3
                AddFunctionToInputOutputDisplayString(Opto3InputString, NameOfFunctionality)

            Case enDigitalRelayInputs.Opto4
                AddFunctionToInputOutputDisplayString(Opto4InputString, NameOfFunctionality)

            ' Remote_Display_Input is accepted but adds the name to no string. It therefore
            ' neither appears against a port nor raises the Case Else message.
            Case enDigitalRelayInputs.Remote_Display_Input

            ' Any other input code is ignored silently outside RAndDModeEnabled.
            Case Else
                If (RAndDModeEnabled = True) Then
                    MsgBox("Unknown Code, in method named: AddSoftwareInputFunctionalityToInputString")
                End If

        End Select 'NumericCodeOfAssignedInput

    End Sub

    ''' <summary>
    ''' Analog counterpart of the input router: DAC1 and DAC2 map to the two analog input strings,
    ''' and NoneAssigned again goes to NoOutputAssignedString.
    ''' </summary>
    Public Sub AddSoftwareAnalogInputFunctionalityToInputString(ByVal NameOfFunctionality As String, ByVal NumericCodeOfAssignedInput As UInt16)

        Select Case NumericCodeOfAssignedInput
            Case enAnalogInputs.NoneAssigned
                AddFunctionToInputOutputDisplayString(NoOutputAssignedString, NameOfFunctionality)

            Case enAnalogInputs.DAC1
                AddFunctionToInputOutputDisplayString(Analog1InputString, NameOfFunctionality)

            Case enAnalogInputs.DAC2
                AddFunctionToInputOutputDisplayString(Analog2InputString, NameOfFunctionality)

            ' As with the digital routers, an unknown analog code leaves every string unchanged.
            Case Else
                If (RAndDModeEnabled = True) Then
                    MsgBox("Unknown Code, in method named: AddSoftwareAnalogInputFunctionalityToInputString")
                End If

        End Select 'NumericCodeOfAssignedInput

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : AddFunctionToInputOutputDisplayString
    ' DateTime  : 04/03/2013
    ' Purpose   : This procedure conditionally adds a string to the callers output string
    '---------------------------------------------------------------------------------------
    '
    Public Sub AddFunctionToInputOutputDisplayString(ByRef InputOutputString As String, _
                                                     ByVal NameOfFunctionality As String, _
                                                     Optional ByVal Separator As String = ", ")

        ' In VB a Nothing string compares equal to "", so an unset port string also starts with
        ' the bare name and no leading separator.
        If (InputOutputString = "") Then
            InputOutputString = NameOfFunctionality
            'To capture instance where a selection is made first time at, or other than, the start of the string
            '   Also, needs to test the start of the string for the name of functionality with a leading followup "Separator"
            '   i.e. function has been longer assigned to it but has changed position in the string.
            'Lastly, needs to check for existance of NameOfFunctionality with for existence of a carraige return recently added via
            '   a nested if condition
            'Added Detection for Additional Hybrid Scheduler Variables
        ElseIf ((InStr(InputOutputString, NameOfFunctionality) <> 1) AndAlso _
                (InStr(InputOutputString, ", " & NameOfFunctionality) <= 1) AndAlso _
                (InStr(InputOutputString, vbCrLf & NameOfFunctionality) <= 1) AndAlso _
                (InStr(InputOutputString, Separator & NameOfFunctionality) <= 1)) Then


            ' The name is appended only if it is not already listed. It must not sit at position
            ' 1, and it must not be found after position 1 behind ", ", a CR-LF or the given
            ' separator; InStr returns 0 when nothing is found, so <= 1 accepts absence. For
            ' example, "Bulk, Float" with "Float" finds ", Float" at 5 and is left unchanged,
            ' while "Absorb" makes it "Bulk, Float, Absorb".
            InputOutputString = InputOutputString & Separator & NameOfFunctionality
        End If

    End Sub
    ''' <summary>
    ''' Builds the service text for one text box from inverter state flags and an array of alert
    ''' codes, and records in ServiceIsRequired whether any text resulted.
    ''' </summary>
    Public Sub subDisplayServiceRequiredValues(ByRef tbDispDataHere As TextBox, ByVal ValuesToDisp() As UInt16)
        ' One slot per incoming code. An empty input array gives an empty array here, and the loop
        ' below then does nothing.
        Dim RawNCUStatusInfo(ValuesToDisp.Length - 1) As String
        Dim OutputString As String
        Dim Index As Integer

        OutputString = ""

        ' The uncommissioned notice is checked only when the memory map version is 16 or later.
        ' VB's And evaluates both sides rather than short-circuiting.
        If (ActualSP_PROIsCommissioned = enCommissionedState.StateFalse And _
            InverterMemoryMapVersionNumber >= 16) Then
            OutputString = OutputString & INVERTER_IS_UNCOMMISIONED
        End If
        ' The SIC/SIS mismatch notice needs map version 17 or later. A positive
        ' ActualSP_PROMultiPhaseStructure selects the multi-phase wording instead of the single
        ' one.
        If (ActualSP_PROSisSicMismatch And InverterMemoryMapVersionNumber >= 17) Then
            If ActualSP_PROMultiPhaseStructure > 0 Then
                OutputString = OutputString & INVERTER_SIC_SIS_MISMATCH_MULTI
            Else
                OutputString = OutputString & INVERTER_SIC_SIS_MISMATCH
            End If


        End If

        ' Notices are joined in a fixed order: uncommissioned, mismatch, SEO, then each alert
        ' code's text.
        If SeoIsActive Then OutputString = OutputString & INVERTER_SEO_IS_ACTIVE

        For Index = 0 To ValuesToDisp.Length - 1
            ' A zero code ends the list. For {12, 7, 0, 3}, only 12 and 7 are converted, and 3 is
            ' never shown.
            If (ValuesToDisp(Index) = 0) Then Exit For
            RawNCUStatusInfo(Index) = fnConvertAlertEventValueToString(ValuesToDisp(Index))
            ' A code whose conversion returns an empty string adds nothing. Every other message is
            ' followed by a blank line, made of two CR-LFs.
            If (RawNCUStatusInfo(Index) <> "") Then OutputString = OutputString & RawNCUStatusInfo(Index) & vbCrLf & vbCrLf
        Next

        ' ServiceIsRequired becomes true whenever any text was produced. This includes the state
        ' notices alone, with no alert codes at all.
        If OutputString = "" Then
            ServiceIsRequired = False
        Else
            ServiceIsRequired = True
        End If
        ' The text box is always overwritten, so an empty result clears earlier text.
        tbDispDataHere.Text = OutputString

    End Sub

    '
    '---------------------------------------------------------------------------------------
    ' Procedure : subDisplayData_PortDesignationSubTabFromBELRAREXConfig
    ' DateTime  : 12/04/2010 14:33
    ' Purpose   : Called as BELRAREX data (BELRAREX_CONFIG) is received from the inverter, this subroutine displays such data
    '       since some is hidden and combined with other inputs (e.g. the OR gate), we need to wait until ALL
    '       data is received before we can correctly display the information (for practical purposes)
    '---------------------------------------------------------------------------------------
    '
    Public Sub subDisplayData_PortDesignationSubTabFromBELRAREXConfig()
        ' Each port combo box on fclsMain is passed, with its label text and assigned value, to
        ' the config-tab routing methods. The call order fixes the order in which names reach each
        ' port's list.
        With fclsMain

            ' For outputs, the label comes from GetTextOfOutputHeadingLabel for that combo on
            ' tabIO, and the port comes from fnGetComboBoxValue.
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbGeneratorRunOutput), fnGetComboBoxValue(.cbGeneratorRunOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbGeneratorStartOutput), fnGetComboBoxValue(.cbGeneratorStartOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbInitialOutput), fnGetComboBoxValue(.cbInitialOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbBulkOutput), fnGetComboBoxValue(.cbBulkOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAbsorbOutput), fnGetComboBoxValue(.cbAbsorbOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbFloatOutput), fnGetComboBoxValue(.cbFloatOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbEqualiseOutput), fnGetComboBoxValue(.cbEqualiseOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbTimedAssertOutput), fnGetComboBoxValue(.cbTimedAssertOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbBatteryVoltageOutput), fnGetComboBoxValue(.cbBatteryVoltageOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbSoCOutput), fnGetComboBoxValue(.cbSoCOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbDigitalControlOutput), fnGetComboBoxValue(.cbDigitalControlOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAnalogControlOutput), fnGetComboBoxValue(.cbAnalogControlOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAlarmOutput), fnGetComboBoxValue(.cbAlarmOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcLoadKwhCtrlOutput), fnGetComboBoxValue(.cbAcLoadKwhCtrlOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcLoadKwCtrlOutput), fnGetComboBoxValue(.cbAcLoadKwCtrlOutput))

            ' Digital input combos use the input heading-label lookup and the input router.
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbInitialInput), fnGetComboBoxValue(.cbInitialInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbBulkInput), fnGetComboBoxValue(.cbBulkInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbAbsorbInput), fnGetComboBoxValue(.cbAbsorbInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbFloatReturnInput), fnGetComboBoxValue(.cbFloatReturnInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbEqualiseInput), fnGetComboBoxValue(.cbEqualiseInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorFaultInput), fnGetComboBoxValue(.cbGeneratorFaultInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorLowFuelInput), fnGetComboBoxValue(.cbGeneratorLowFuelInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorNoFuelInput), fnGetComboBoxValue(.cbGeneratorNoFuelInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorAvailableInput), fnGetComboBoxValue(.cbGeneratorAvailableInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbDigitalControlInput), fnGetComboBoxValue(.cbDigitalControlInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbAcInputPowerLevelInput), fnGetComboBoxValue(.cbAcInputPowerLevelInput))
            ' The analog control input is the only combo here routed by analog port code rather
            ' than digital.
            AddSoftwareAnalogInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbAnalogControlInput), fnGetComboBoxValue(.cbAnalogControlInput))
            ' Output and input entries are interleaved from here on. Each still goes to the router
            ' for its own kind, so only the order of names within a port's list depends on this
            ' sequence.
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbHighBatteryAlert), fnGetComboBoxValue(.cbHighBatteryAlert))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbRemoteAcInputContactor), fnGetComboBoxValue(.cbRemoteAcInputContactor))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbLowBattShdwnOverrride), fnGetComboBoxValue(.cbLowBattShdwnOverrride))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbGeneratorRemoteStart), fnGetComboBoxValue(.cbGeneratorRemoteStart))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbChargerLockoutInput), fnGetComboBoxValue(.cbChargerLockoutInput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcSourceInToleranceOutput), fnGetComboBoxValue(.cbAcSourceInToleranceOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbZeroPercentAcCoupledOutput), fnGetComboBoxValue(.cbZeroPercentAcCoupledOutput))


            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbExternalRegulatorBypass), fnGetComboBoxValue(.cbExternalRegulatorBypass))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbExternalRegulatorControl), fnGetComboBoxValue(.cbExternalRegulatorControl))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbBackupSelectOutput), fnGetComboBoxValue(.cbBackupSelectOutput))

            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbAllowExportInput), fnGetComboBoxValue(.cbAllowExportInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbGridAvailableInput), fnGetComboBoxValue(.cbGridAvailableInput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcCoupledInverterControl), fnGetComboBoxValue(.cbAcCoupledInverterControl))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbPowerOverrideInput), fnGetComboBoxValue(.cbPowerOverrideInput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab(.GetTextOfOutputHeadingLabel(.tabIO, .cbAcCoupledAlarmOutput), fnGetComboBoxValue(.cbAcCoupledAlarmOutput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab(.getTextOfInputHeadingLabel(.tabIO, .cbInverterLockoutInput), fnGetComboBoxValue(.cbInverterLockoutInput))


            ' Hybrid schedule combos pass fixed labels ending in "(Out)" or "(In)" instead of a
            ' heading-label lookup. The suffix keeps a schedule's input and output names distinct
            ' when they land on lists shown together.
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 1 (Out)", fnGetComboBoxValue(.cbSystemSchedule1DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 2 (Out)", fnGetComboBoxValue(.cbSystemSchedule2DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 3 (Out)", fnGetComboBoxValue(.cbSystemSchedule3DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 4 (Out)", fnGetComboBoxValue(.cbSystemSchedule4DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 5 (Out)", fnGetComboBoxValue(.cbSystemSchedule5DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 6 (Out)", fnGetComboBoxValue(.cbSystemSchedule6DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 7 (Out)", fnGetComboBoxValue(.cbSystemSchedule7DigitalOutput))
            AddSoftwareOuputFunctionalityToOutputStringForConfigTab("Hybrid Schedule 8 (Out)", fnGetComboBoxValue(.cbSystemSchedule8DigitalOutput))

            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 1 (In)", fnGetComboBoxValue(.cbSystemSchedule1DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 2 (In)", fnGetComboBoxValue(.cbSystemSchedule2DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 3 (In)", fnGetComboBoxValue(.cbSystemSchedule3DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 4 (In)", fnGetComboBoxValue(.cbSystemSchedule4DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 5 (In)", fnGetComboBoxValue(.cbSystemSchedule5DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 6 (In)", fnGetComboBoxValue(.cbSystemSchedule6DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 7 (In)", fnGetComboBoxValue(.cbSystemSchedule7DigitalInput))
            AddSoftwareInputFunctionalityToInputStringForConfigTab("Hybrid Schedule 8 (In)", fnGetComboBoxValue(.cbSystemSchedule8DigitalInput))

            'Display the input and output monitor strings (Created from received data)
            .tbRelay1OutputConfDiag.Text = ConfDiagRelay1OutputString
            ' Together with the Relay1 line just above, each accumulated ConfDiag string is shown
            ' in its matching text box. This must happen before the reset further down, or the
            ' boxes would show empty text.
            .tbRelay2OutputConfDiag.Text = ConfDiagRelay2OutputString
            .tbRelay3OutputConfDiag.Text = ConfDiagRelay3OutputString
            .tbRelay4OutputConfDiag.Text = ConfDiagRelay4OutputString
            .tbOpto1OutputConfDiag.Text = ConfDiagOpto1OutputString
            .tbOpto2OutputConfDiag.Text = ConfDiagOpto2OutputString
            .tbOpto3OutputConfDiag.Text = ConfDiagOpto3OutputString

            ' Input boxes, including both analog ones, are filled the same way.
            .tbOpto1InputConfDiag.Text = ConfDiagOpto1InputString
            .tbOpto2InputConfDiag.Text = ConfDiagOpto2InputString
            .tbOpto3InputConfDiag.Text = ConfDiagOpto3InputString
            .tbOpto4InputConfDiag.Text = ConfDiagOpto4InputString
            .tbAnalog1InputConfDiag.Text = ConfDiagAnalog1InputString
            .tbAnalog2InputConfDiag.Text = ConfDiagAnalog2InputString


            ' A shunt named "None" shows as an empty box; any other combo text is copied as is.
            If (.cbShunt1Name.Text = "None") Then                         'Special test to keep original text.
                .tbShunt1ConfDiag.Text = ""
            Else
                .tbShunt1ConfDiag.Text = .cbShunt1Name.Text
            End If
            If (.cbShunt2Name.Text = "None") Then                         'Special test to keep original text.
                .tbShunt2ConfDiag.Text = ""
            Else
                .tbShunt2ConfDiag.Text = .cbShunt2Name.Text
            End If

            ' All ConfDiag strings are cleared after display so the next run starts from blank
            ' text. Without this, the next run would build onto this run's lists.
            ' ConfDiagNoOutputAssignedString is reset here too, although no box here shows it.
            ConfDiagNoOutputAssignedString = ""
            ConfDiagRelay1OutputString = ""
            ConfDiagRelay2OutputString = ""
            ConfDiagRelay3OutputString = ""
            ConfDiagRelay4OutputString = ""
            ConfDiagOpto1OutputString = ""
            ConfDiagOpto2OutputString = ""
            ConfDiagOpto3OutputString = ""

            ' Input strings, including the two analog ones, are reset the same way.
            ConfDiagOpto1InputString = ""
            ConfDiagOpto2InputString = ""
            ConfDiagOpto3InputString = ""
            ConfDiagOpto4InputString = ""
            ConfDiagAnalog1InputString = ""
            ConfDiagAnalog2InputString = ""

        End With

    End Sub

End Module
