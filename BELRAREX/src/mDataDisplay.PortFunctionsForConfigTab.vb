' Turns a numeric port code from the inverter configuration into one of the ConfDiag display
' strings and passes it, with the function's name and a separator, to
' AddFunctionToInputOutputDisplayString, which builds the config tab's input/output listing. All
' three methods follow the same pattern. Digital outputs and digital inputs separate entries with
' a comma and a line break, while analog inputs use a comma and a space so their entries stay on
' one line. A code outside a method's range adds nothing and only shows a message box when
' RAndDModeEnabled is set.
Imports System
Imports System.Reflection
Imports Microsoft.Win32
Partial Module mDataDisplay

#Region " ENUMS AND STRUCTS "

    ''' <summary>
    ''' Because the enum is backed by a Byte, L1, Managers and All hold 0, 1 and 2.
    ''' </summary>
    Friend Enum enPhaseDisplayTarget As Byte
        L1
        Managers
        All
    End Enum

#End Region


    Public Sub AddSoftwareOuputFunctionalityToOutputStringForConfigTab(ByVal NameOfOutputFunctionality As String, ByVal NumericCodeOfAssignedOutput As UInt16)

        Dim Separator As String = "," & vbCrLf


        ' Code 0 maps to the no-assignment string, codes 1 to 3 to the three opto outputs, and
        ' codes 4 to 7 to the four relays; for example, code 5 lists the function under relay 2.
        Select Case NumericCodeOfAssignedOutput

            Case 0
                AddFunctionToInputOutputDisplayString(ConfDiagNoOutputAssignedString, NameOfOutputFunctionality, Separator)

            Case 1
                AddFunctionToInputOutputDisplayString(ConfDiagOpto1OutputString, NameOfOutputFunctionality, Separator)

            Case 2
                AddFunctionToInputOutputDisplayString(ConfDiagOpto2OutputString, NameOfOutputFunctionality, Separator)

            Case 3
                AddFunctionToInputOutputDisplayString(ConfDiagOpto3OutputString, NameOfOutputFunctionality, Separator)

            Case 4
                AddFunctionToInputOutputDisplayString(ConfDiagRelay1OutputString, NameOfOutputFunctionality, Separator)

            Case 5
                AddFunctionToInputOutputDisplayString(ConfDiagRelay2OutputString, NameOfOutputFunctionality, Separator)

            Case 6
                AddFunctionToInputOutputDisplayString(ConfDiagRelay3OutputString, NameOfOutputFunctionality, Separator)

            Case 7
                AddFunctionToInputOutputDisplayString(ConfDiagRelay4OutputString, NameOfOutputFunctionality, Separator)

            Case Else
                ' Outside R&D mode an unknown code is silent, so the function is simply left out
                ' of the listing.
                If RAndDModeEnabled Then MsgBox("Unknown Code, in method named: AddSoftwareOuputFunctionalityToOutputString")

        End Select

    End Sub

    Public Sub AddSoftwareInputFunctionalityToInputStringForConfigTab(ByVal NameOfInputFunctionality As String, ByVal NumericCodeOfAssignedInput As UInt16)

        Dim Separator As String = "," & vbCrLf


        ' Codes 1 to 4 map to the four opto inputs, and code 5 is accepted but adds nothing, so it
        ' never reaches the Case Else message.
        Select Case NumericCodeOfAssignedInput

            Case 0
                AddFunctionToInputOutputDisplayString(ConfDiagNoOutputAssignedString, NameOfInputFunctionality, Separator)

            Case 1
                AddFunctionToInputOutputDisplayString(ConfDiagOpto1InputString, NameOfInputFunctionality, Separator)

            Case 2
                AddFunctionToInputOutputDisplayString(ConfDiagOpto2InputString, NameOfInputFunctionality, Separator)

            Case 3
                AddFunctionToInputOutputDisplayString(ConfDiagOpto3InputString, NameOfInputFunctionality, Separator)

            Case 4
                AddFunctionToInputOutputDisplayString(ConfDiagOpto4InputString, NameOfInputFunctionality, Separator)

            Case 5
                'do nothing here, as the relay 1 should not output anything in SPPRO, but can still be assigned an output

            Case Else
                If RAndDModeEnabled Then MsgBox("Unknown Code, in method named: AddSoftwareInputFunctionalityToInputString")

        End Select


    End Sub


    Public Sub AddSoftwareAnalogInputFunctionalityToInputStringForConfigTab(ByVal NameOfInputFunctionality As String, ByVal NumericCodeOfAssignedInput As UInt16)

        Dim Separator As String = ", "

        ' Only codes 0 to 2 are known here, with 1 and 2 picking the two analog inputs.
        Select Case NumericCodeOfAssignedInput

            Case 0
                AddFunctionToInputOutputDisplayString(ConfDiagNoOutputAssignedString, NameOfInputFunctionality, Separator)

            Case 1
                AddFunctionToInputOutputDisplayString(ConfDiagAnalog1InputString, NameOfInputFunctionality, Separator)

            Case 2
                AddFunctionToInputOutputDisplayString(ConfDiagAnalog2InputString, NameOfInputFunctionality, Separator)

            Case Else
                If RAndDModeEnabled Then MsgBox("Unknown Code, in method named: AddSoftwareAnalogInputFunctionalityToInputString")

        End Select

    End Sub

End Module
