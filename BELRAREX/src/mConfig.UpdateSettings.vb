' Turns raw unsigned 16-bit setting codes into what the configuration controls show. Most routines
' map a numeric code to a label through a Select Case with an "Error" fallback, then pass the
' label, the raw code and the highlight flag to ProcessComboBoxChanges. The numeric routines
' rescale, offset or negate the raw value and hand the result to ProcessNumericUpDownChanges
' instead. A few routines read shared state outside their parameters: the bitwise routines pull
' one bit out of a packed word, the port routine reads InverterHardwareRevision, and the battery
' routine reads the batteryless flag and the main form's batteryless combo box.
Partial Module mConfig
    ''' <summary>
    ''' Codes 1 to 12 come in groups of three per baud rate, in the order 9600, 19200, 57600,
    ''' 115200, and each group runs Even 1stop, None 1stop, None 2stop. For example, 8 is the second
    ''' entry of the third group, so it shows "57600 8bit None 1stop"; 0 shows "Disabled".
    ''' </summary>
    Public Sub subUpdateModbusPortSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)
        Dim sValue As String

        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "9600 8bit Even 1stop"
            Case Is = 2
                sValue = "9600 8bit None 1stop"
            Case Is = 3
                sValue = "9600 8bit None 2stop"
            Case Is = 4
                sValue = "19200 8bit Even 1stop"
            Case Is = 5
                sValue = "19200 8bit None 1stop"
            Case Is = 6
                sValue = "19200 8bit None 2stop"
            Case Is = 7
                sValue = "57600 8bit Even 1stop"
            Case Is = 8
                sValue = "57600 8bit None 1stop"
            Case Is = 9
                sValue = "57600 8bit None 2stop"
            Case Is = 10
                sValue = "115200 8bit Even 1stop"
            Case Is = 11
                sValue = "115200 8bit None 1stop"
            Case Is = 12
                sValue = "115200 8bit None 2stop"
            ' Any code above 12 falls here, and the raw code is still passed on with the "Error"
            ' label.
            Case Else
                sValue = "Error"

        End Select

        ' The label is paired with the raw code here, so the control gets both the text to show
        ' and the number it stands for; each combo box routine in this module ends with a call of
        ' this form.
        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    ''' <summary>
    ''' Updates the Config Screen's Enabled / Disabled settings
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateLogicalSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' The wording comes from ReturnEnabledSlashDisabledDisplayString, so every plain on/off
        ' setting shows the same text. The UInt16 widens to Integer for that call: 0 gives
        ' "Disabled", 1 gives "Enabled", and anything else gives "Error".
        sValue = ReturnEnabledSlashDisabledDisplayString(NewValue)

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Updates the Config Screen's Enabled / Disabled settings
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateLogicalSettingFromBitwiseSharedValue(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByRef NewValue As UInt16, ByVal BitPosition As UInt16, ByVal HighLightChanges As Boolean)

        Dim BitValue As UInt16
        Dim TempValue As UInt16

        ' 2 ^ BitPosition is a Double, so CInt turns it into an Integer mask with one bit set. For
        ' example, with NewValue 36 (binary 100100) and BitPosition 2 the mask is 4, and 36 And 4
        ' is 4; with BitPosition 3 the mask is 8 and the result is 0.
        TempValue = NewValue And (CInt(2 ^ BitPosition))
        ' Shifting right by the same position moves the kept bit down to bit 0, so BitValue is 0
        ' or 1. In the first example above, 4 >> 2 gives 1.
        BitValue = CUShort(TempValue >> BitPosition)

        ' The single bit then goes through the ordinary on/off path, so a packed word shows the
        ' same Disabled/Enabled text as a setting stored on its own.
        subUpdateLogicalSetting(ComboBoxToUpdate, BitValue, HighLightChanges)

    End Sub
    ''' <summary>
    ''' Extracts one bit of a shared word the same way as the logical variant, then chooses between
    ''' the two DRM source labels from that bit.
    ''' </summary>
    Public Sub subUpdateDRMSourceSettingFromBitwiseSharedValue(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByRef NewValue As UInt16, ByVal BitPosition As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String
        Dim TempValue As UInt16

        ' The mask and shift match the logical variant. For example, NewValue 5 with BitPosition 0
        ' keeps bit 0, giving 1 and the "DRM Memory" label.
        TempValue = NewValue And (CInt(2 ^ BitPosition))
        sValue = CUShort(TempValue >> BitPosition)

        ' Bit 0 clear shows "DRM Hardware" and bit 0 set shows "DRM Memory".
        Select Case sValue
            Case Is = 0
                sValue = "DRM Hardware"
            Case Is = 1
                sValue = "DRM Memory"
            Case Else
                sValue = "Error"

        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    ''' <summary>
    ''' This function will translate the numerical codes for Enabled / Disabled settings to the 
    ''' ENABLED / DISABLED strings which should be displayed in the Config Screen on the PC
    ''' 
    ''' This function takes care of only the standard "Disabled / Enabled" selection variable display strings
    ''' It is placed here in case the display strings require changing, at which point we would only need to update it here
    ''' </summary>
    ''' <param name="NumericCodeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ReturnEnabledSlashDisabledDisplayString(ByVal NumericCodeValue As Integer) As String

        ' Only 0 and 1 have labels here, so any other code, such as 2, returns "Error". Both
        ' subUpdateLogicalSetting and the bitwise variant rely on this one table.
        Select Case NumericCodeValue
            Case Is = 0
                Return "Disabled"
            Case Is = 1
                Return "Enabled"
            Case Else
                Return "Error"
        End Select

    End Function
    ''' <summary>
    ''' This function will translate the numerical codes for Enabled / Disabled settings to the 
    ''' ENABLED / DISABLED strings which should be displayed in the Config Screen on the PC
    ''' 
    ''' It is placed here in case the display strings require changing, at which point we would only need to update it here
    ''' </summary>
    ''' <param name="NumericCodeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ReturnEnabledIndependentGridSyncDisplayString(ByVal NumericCodeValue As Integer) As String

        ' This is the on/off table with one more state: code 2 shows "Enabled by Backup Select",
        ' and anything else returns "Error".
        Select Case NumericCodeValue
            Case Is = 0
                Return "Disabled"
            Case Is = 1
                Return "Enabled"
            Case Is = 2
                Return "Enabled by Backup Select"
            Case Else
                Return "Error"
        End Select

    End Function
    ''' <summary>
    ''' Maps the five equalise states 0 to 4 to their text, from nothing pending through equalising
    ''' to float; any other code returns "Error".
    ''' </summary>
    Public Function ReturnEqualisePendingDisplayString(ByVal NumericCodeValue As Integer) As String

        Select Case NumericCodeValue
            Case Is = 0
                Return "No Equalise Pending"
            Case Is = 1
                Return "Equalise is Pending"
            Case Is = 2
                Return "Presently Equalising"
            Case Is = 3
                Return "Charge to Float is Pending"
            Case Is = 4
                Return "Presently In Float"
            Case Else
                Return "Error"
        End Select

    End Function
    ''' <summary>
    ''' This function will translate the numerical codes for the multiphase values option menu
    ''' </summary>
    ''' <param name="NumericCodeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReturnMultiPhaseValuesBelrarexDisplayString(ByVal NumericCodeValue As Integer) As String

        ' 65535 is the largest UInt16 value, and here it maps to "Update Firmware"; the codes 2 to
        ' 65534 all return "Error".
        Select Case NumericCodeValue
            Case Is = 0
                Return "Display L1 Only"
            Case Is = 1
                Return "Display System Totals"
            Case Is = 65535
                Return "Update Firmware"
            Case Else
                Return "Error"
        End Select
    End Function
    ''' <summary>
    ''' This function will translate the numberical codes into user readable text for the connection quality bounds.
    ''' </summary>
    ''' <param name="NumericCodeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReturnSynchOverloadShutdownCountTripDisplayString(ByVal NumericCodeValue As Integer) As String

        ' The result depends on ranges rather than exact codes. For example, 75 falls in 51 To 100
        ' and returns "Poor", 500 returns "Unmonitored", and 0 and 101 to 499 return "Error".
        Select Case NumericCodeValue
            Case 1 To 50
                Return "Normal"
            Case 51 To 100
                Return "Poor"
            Case Is = 500
                Return "Unmonitored"
            Case Else
                Return "Error"
        End Select

    End Function
    ''' <summary>
    ''' Refers to whether generator is assumed to be always available, whether it is enabled when
    ''' there is an input, or whether it is enabled when there is a grid presence
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateGeneratorAvailableSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0, 1 and 2 select the three generator availability modes; any higher code shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Assume Always"
            Case Is = 1
                sValue = "Follow Input"
            Case Is = 2
                sValue = "Follow Grid"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    Public Sub subUpdateControlStateSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Only 0 ("Follow") and 1 ("Opposite") are labelled; any other code shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Follow"
            Case Is = 1
                sValue = "Opposite"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub


    ''' <summary>
    ''' Updates the multiple phase setting
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateMultiplePhaseSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Code 1 is the only primary role; codes 2 to 4 are the secondary roles, and 0 means the
        ' setting is off.
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "L1-Primary"
            Case Is = 2
                sValue = "L2-Secondary"
            Case Is = 3
                sValue = "L3-Secondary"
            Case Is = 4
                sValue = "Split Phase-Secondary"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    ''' <summary>
    ''' Updates the Phase Structure setting
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateAdvancedMultiplePhaseStructureSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Codes 1 to 5 name the phase structures, with the angle shown in the label where one is
        ' given; 0 is off and anything above 5 is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "Multi Single Phase"
            Case Is = 2
                sValue = "Two Phase (120°)"
            Case Is = 3
                sValue = "Three Phase"
            Case Is = 4
                sValue = "Three Phase + Split"
            Case Is = 5
                sValue = "Split Phase (180°)"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    ''' <summary>
    ''' Updates the advanced phase structure
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateAdvancedMultiplePhasePhaseSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String
        ' Codes 1 to 4 are the plain phases L1, L2, L3 and Split. Codes 5 to 16 repeat that order
        ' in blocks of four, one block per worker. For example, 10 is the second entry of the
        ' second block, so it shows "L2 Worker 2".
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "L1 (0°)"
            Case Is = 2
                sValue = "L2 (120°)"
            Case Is = 3
                sValue = "L3 (240°)"
            Case Is = 4
                sValue = "Split (180°)"
            Case Is = 5
                sValue = "L1 Worker 1"
            Case Is = 6
                sValue = "L2 Worker 1"
            Case Is = 7
                sValue = "L3 Worker 1"
            Case Is = 8
                sValue = "Split Worker 1"
            Case Is = 9
                sValue = "L1 Worker 2"
            Case Is = 10
                sValue = "L2 Worker 2"
            Case Is = 11
                sValue = "L3 Worker 2"
            Case Is = 12
                sValue = "Split Worker 2"
            Case Is = 13
                sValue = "L1 Worker 3"
            Case Is = 14
                sValue = "L2 Worker 3"
            Case Is = 15
                sValue = "L3 Worker 3"
            Case Is = 16
                sValue = "Split Worker 3"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateFrequencySetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String
        ' 0 shows "50 Hz" and 1 shows "60 Hz"; any other code shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "50 Hz"
            Case Is = 1
                sValue = "60 Hz"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateScheduleSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String
        ' 0 means every day, 1 to 7 run Monday to Sunday, 8 is the weekday range, 9 is the
        ' weekend, and anything else is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "All"
            Case Is = 1
                sValue = "Monday"
            Case Is = 2
                sValue = "Tuesday"
            Case Is = 3
                sValue = "Wednesday"
            Case Is = 4
                sValue = "Thursday"
            Case Is = 5
                sValue = "Friday"
            Case Is = 6
                sValue = "Saturday"
            Case Is = 7
                sValue = "Sunday"
            Case Is = 8
                sValue = "Monday to Friday"
            Case Is = 9
                sValue = "Saturday to Sunday"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' The labels for codes 4 and 8 depend on the shared InverterHardwareRevision value as well as
    ''' on NewValue, so that value must be current before this runs. Codes with no case, such as 6
    ''' or anything above 13, show "Error".
    ''' </summary>
    Public Sub subUpdatePortSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean, ByVal ConfigVersion As UInt16)

        Dim sValue As String
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "RS232 Port 1 Powador"
            Case Is = 2
                sValue = "RS232 Port 2 Powador"
            Case Is = 3
                sValue = "RS485 Port 1 Powador"
            Case Is = 4
                ' Powador in V2.xx and lower is 4 or RS485 port2
                ' Powador in V3.xx and higher is 4
                If (InverterHardwareRevision >= 20) Then
                    sValue = "Powador"
                Else
                    sValue = "RS485 Port 2 Powador"

                End If
            Case Is = 5
                sValue = "External Comms"
            Case Is = 7
                sValue = "ABB / FIMER"
            Case Is = 8
                ' FroniusSnap in V2.xx and lower is 8 or RS485 port2
                ' FroniusSnap in V3.xx and higher is 8
                If (InverterHardwareRevision >= 20) Then
                    sValue = "Fronius SnapIN Primo"
                Else
                    sValue = "RS485 Port 2 Fronius"

                End If
            Case Is = 9
                sValue = "SelectSun"
            Case Is = 10
                sValue = "Fronius SnapIN Symo"
            Case Is = 11
                sValue = "Fronius GEN24 Primo"
            Case Is = 12
                sValue = "Fronius GEN24 Symo"
            Case Is = 13
                sValue = "Fronius Tauro"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    Public Sub UpdateMpptModelSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, NewValue As UInt16, HighlightChanges As Boolean)
        Dim sValue As String

        ' 0 is off, 1 and 2 name the two charge controller models, and anything else shows
        ' "Error".
        Select Case NewValue
            Case 0
                sValue = "Disabled"
            Case 1
                sValue = "Morningstar"
            Case 2
                sValue = "AERL"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighlightChanges)
    End Sub
    ''' <summary>
    ''' Updates what corresponding kind of data the shunt is measuring
    ''' </summary>
    ''' <param name="ComboBoxToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateShuntNameSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' The label comes from ReturnShuntDisplayString, so the shunt text is defined in one place
        ' and can be reused outside this routine.
        sValue = ReturnShuntDisplayString(NewValue)

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Returns the marketing string associated with the option 
    ''' </summary>
    ''' <param name="NumericCodeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReturnShuntDisplayString(ByVal NumericCodeValue As Integer) As String

        ' Codes 0 to 10 each have a label, and anything above 10 returns "Error".
        Select Case NumericCodeValue
            Case Is = 0
                Return "None"
            Case Is = 1
                Return "Solar"
            Case Is = 2
                Return "Wind"
            Case Is = 3
                Return "Hydro"
            Case Is = 4
                Return "Charger"
            Case Is = 5
                Return "Load"
            Case Is = 6
                Return "Dual"
            Case Is = 7
                ' This value is automatically set within the firmware , never actually set via software
                ' meaning the software only sees it when multiple inverters are present. The default
                ' display string here is "Light Load", but is changed for this version of firmware
                Return "Multiple SP PROs"
            Case Is = 8
                Return "Log Only"
            Case Is = 9
                Return "System SoC"
            Case Is = 10
                Return "Direct SoC Input"
            Case Else
                Return "Error"
        End Select

    End Function

    Public Sub subUpdateBaudRateSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' NewValue is an index into the rate table below, not the baud rate itself.
        sValue = ReturnBaudrateDisplayString(NewValue)

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Turns an index into rate text. For example, 7 returns "115200" and 10 returns "Auto". The
    ''' parameter is UInt32, so the UInt16 passed by subUpdateBaudRateSetting widens without any
    ''' change of value.
    ''' </summary>
    Public Function ReturnBaudrateDisplayString(ByVal Value As UInt32) As String

        Select Case Value
            Case Is = 0
                Return "1200"
            Case Is = 1
                Return "2400"
            Case Is = 2
                Return "4800"
            Case Is = 3
                Return "9600"
            Case Is = 4
                Return "19200"
            Case Is = 5
                Return "38400"
            Case Is = 6
                Return "57600"
            Case Is = 7
                Return "115200"
            Case Is = 8
                Return "128000"
            Case Is = 9
                Return "230400"
            Case Is = 10
                Return "Auto"
            Case Else
                Return "Error"
        End Select

    End Function
    Public Sub subUpdateAccPortSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 selects the external DB9 connector and 1 the internal RJ45 one; any other code shows
        ' "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "External (DB9)"
            Case Is = 1
                sValue = "Internal (RJ45)"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateDataLogIntervalSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Here the code is the minute count itself rather than an index, so only 1, 5, 10, 15 and
        ' 30 are labelled; for example, 2 or 20 shows "Error".
        Select Case NewValue
            Case Is = 1
                sValue = "1 min"
            Case Is = 5
                sValue = "5 min"
            Case Is = 10
                sValue = "10 min"
            Case Is = 15
                sValue = "15 min"
            Case Is = 30
                sValue = "30 min"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateOutputSelectionSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Codes 1 to 3 are the digital control outputs and 4 to 7 are the relays. For example, 5
        ' shows "Relay Output 2"; 0 is "None" and anything above 7 is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "None"
            Case Is = 1
                sValue = "Digital Control Output 1"
            Case Is = 2
                sValue = "Digital Control Output 2"
            Case Is = 3
                sValue = "Digital Control Output 3"
            Case Is = 4
                sValue = "Relay Output 1"
            Case Is = 5
                sValue = "Relay Output 2"
            Case Is = 6
                sValue = "Relay Output 3"
            Case Is = 7
                sValue = "Relay Output 4"

            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    Public Sub subUpdateDigitalInputSelectionSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Codes 1 to 4 pick a digital input, 5 ties the setting to Backup Select, and anything
        ' above 5 shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "None"
            Case Is = 1
                sValue = "Digital Control Input 1"
            Case Is = 2
                sValue = "Digital Control Input 2"
            Case Is = 3
                sValue = "Digital Control Input 3"
            Case Is = 4
                sValue = "Digital Control Input 4"

            Case Is = 5
                sValue = "Follow Backup Select"

            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateAnalogueInputSelectionSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Only two analogue inputs exist in this table, so any code above 2 shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "None"
            Case Is = 1
                sValue = "Analogue Input 1"
            Case Is = 2
                sValue = "Analogue Input 2"

            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateEdgeSelectionSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 is rising, 1 is falling, 2 is both edges, and anything else is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Rising"
            Case Is = 1
                sValue = "Falling"
            Case Is = 2
                sValue = "Both"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateLevelSelectionSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 is active high and 1 is active low; any other code shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Active High"
            Case Is = 1
                sValue = "Active Low"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    Public Sub subUpdateExportImportSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 shows "Export" and 1 shows "Import"; any other code shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Export"
            Case Is = 1
                sValue = "Import"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    Public Sub subUpdateAppTypeSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Codes 0 to 3 name the application types, and anything above 3 shows "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Off Grid"
            Case Is = 1
                sValue = "Mobile"
            Case Is = 2
                sValue = "Solar Hybrid (On Grid)"
            Case Is = 3
                sValue = "Solar Hybrid (AS4777.2:2020)"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateBatteryTypeSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Codes 0 to 17 each have a label, and anything above 17 shows "Error". The text chosen
        ' here can still be replaced by the batteryless checks that follow.
        Select Case NewValue
            Case Is = 0
                sValue = "Lead Acid Sealed"
            Case Is = 1
                sValue = "Lead Acid Flooded"
            Case Is = 2
                sValue = "Lithium LiFePO4"
            Case Is = 3
                sValue = "Custom"
            Case Is = 4
                sValue = "BMS - LG Energy Solutions"
            Case Is = 5
                sValue = "BMS - BYD"
            Case Is = 6
                sValue = "BMS - Sonnenschein"
            Case Is = 7
                sValue = "BMS - RedFlow ZBM2"
            Case Is = 8
                sValue = "BMS - Pylontech"
            Case Is = 9
                sValue = "Lithium genZ"
            Case Is = 10
                sValue = "Lithium PowerPlus"
            Case Is = 11
                sValue = "BMS - Cegasa 48V"
            Case Is = 12
                sValue = "BMS - Cegasa/SelectCell 144V"
            Case Is = 13
                sValue = "BMS - Ecoult"
            Case Is = 14
                sValue = "BMS - Murata"
            Case Is = 15
                sValue = "BMS - ZYC"
            Case Is = 16
                sValue = "BMS - Dyness"
            Case Is = 17
                sValue = "BMS - Discover"
            Case Else
                sValue = "Error"
        End Select

        ' These checks run after the table lookup so they win over it. Only TriBool.StateTrue
        ' forces the "Batteryless" text; any other state of the factory flag keeps the table
        ' label.
        If ActualSP_PROFactoryBatterylessEnabled = TriBool.StateTrue Then
            ' If this is a batteryless install, then make the batteryless display string appear here
            sValue = "Batteryless"
        End If
        ' Reads the live state of the main form, so the batteryless combo box must already hold
        ' its selection. Any index above 0 forces "Batteryless", even when the factory flag is not
        ' set.
        If fclsMain.cbBatterylessMode.SelectedIndex > 0 Then
            ' If we are in batteryless mode, then the displayed "configuration type" will be batteryless
            sValue = "Batteryless"
        End If
        ' NewValue is passed on unchanged, so in batteryless cases only the shown text differs
        ' from the stored battery code.
        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateBeepControlSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 is off, 1 is on, 2 locks the beeper out, and anything else is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "Enabled"
            Case Is = 2
                sValue = "Locked Out"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateAlarmTypeSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 only alerts, 1 only shuts down, 2 does both, and anything else is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Alert"
            Case Is = 1
                sValue = "Shutdown"
            Case Is = 2
                sValue = "Alert + Shutdown"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateSoftBatterySetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Codes 1 to 6 are the softness levels, 0 is off, and anything above 6 is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "Softness 1"
            Case Is = 2
                sValue = "Softness 2"
            Case Is = 3
                sValue = "Softness 3"
            Case Is = 4
                sValue = "Softness 4"
            Case Is = 5
                sValue = "Softness 5"
            Case Is = 6
                sValue = "Softness 6"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateParallelSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' Code 1 is the single master role, 2 to 5 are the slave roles by phase, and 0 is off.
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "Master"
            Case Is = 2
                sValue = "Slave L1"
            Case Is = 3
                sValue = "Slave L2"
            Case Is = 4
                sValue = "Slave L3"
            Case Is = 5
                sValue = "Slave Split Phase"
            Case Else
                sValue = "Error"
        End Select

        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub

    Public Sub subUpdateMaximumChargeCapability(ByRef nudToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Integer
        ' NewValue / 10 gives a Double, and storing it in an Integer rounds half to even. For
        ' example, 125 gives 12 and 135 gives 14, so the control shows whole units of one tenth of
        ' the raw value.
        HoldVal = NewValue / 10
        ' The fourth argument is False here, as in every numeric routine in this module except
        ' subUpdateNumericalSettingAndFitNud.
        ProcessNumericUpDownChanges(nudToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    ''' <summary>
    ''' Updates two controls from one code: the combo box gets the region name, and the text box
    ''' gets the pickup threshold for that region.
    ''' </summary>
    Public Sub subUpdateRegionSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByRef TextBoxToUpdate As TextBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String
        'convert numeric code from value to displayed string
        sValue = fnConvertRegionToString(NewValue)
        ' The combo box must be updated before sValue is reused below, because the threshold
        ' lookup overwrites it.
        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

        'TREV-88 update the AS4777.2 pickup threshold
        Select Case NewValue
            ' Region 0 puts a single space in the text box instead of a percentage. Regions 1, 3
            ' and 4 show "20 %", region 2 alone shows "0 %", and any other code shows "Error".
            Case Is = 0
                sValue = " "
            Case Is = 1
                sValue = "20 %"
            Case Is = 2
                sValue = "0 %"
            Case Is = 3
                sValue = "20 %"
            Case Is = 4
                sValue = "20 %"
            Case Else
                sValue = "Error"
        End Select
        'populate the textbox here
        ProcessTextBoxChanges(TextBoxToUpdate, sValue, HighLightChanges)

    End Sub

    ''' <summary>
    ''' Returns the region name for codes 0 to 4 and "Error" otherwise. subUpdateRegionSetting uses
    ''' it to fill the region combo box.
    ''' </summary>
    Public Function fnConvertRegionToString(ByVal Value As UInt16) As String
        Dim sValue As String
        Select Case Value

            Case Is = 0
                sValue = "None"
            Case Is = 1
                sValue = "Australia A"
            Case Is = 2
                sValue = "Australia B"
            Case Is = 3
                sValue = "Australia C"
            Case Is = 4
                sValue = "New Zealand"
            Case Else
                sValue = "Error"
        End Select
        Return sValue
    End Function

    Public Sub subUpdatePeriodicEqualiseSetting(ByRef ComboBoxToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim sValue As String

        ' 0 is off, 1 charges to equalise, 2 charges to float, and anything else is "Error".
        Select Case NewValue
            Case Is = 0
                sValue = "Disabled"
            Case Is = 1
                sValue = "Charge to Equalise"
            Case Is = 2
                sValue = "Charge to Float"
            Case Else
                sValue = "Error"
        End Select
        'called by: 1) realtime processing, 2) config data when PC gets new data from comms.
        ProcessComboBoxChanges(ComboBoxToUpdate, sValue, NewValue, HighLightChanges)

    End Sub
    Public Sub subUpdateNumericalSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        ' Passes the raw value through with no scaling, so the control must already be in the same
        ' units as the stored setting.
        ProcessNumericUpDownChanges(NumericUpDownToUpdate, NewValue, HighLightChanges, False)
    End Sub

    Public Sub subUpdateNumericalSettingAndFitNud(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        ' Same as the plain numeric routine, except that True is passed as the fourth argument.
        BELRAREX.ProcessNumericUpDownChanges(NumericUpDownToUpdate, NewValue, HighLightChanges, True)
    End Sub
    Public Sub subUpdateNumericalSettingWithMultiplier(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal Mulitplier As Double, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Integer
        ' The product is a Double stored in an Integer, so it is rounded half to even. For
        ' example, 37 with a multiplier of 0.5 gives 18.5, which becomes 18.
        HoldVal = NewValue * Mulitplier
        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)
    End Sub
    Public Sub subUpdateCTRatioSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)
        'Nov 2013
        'updating CT ratio with multiplier 5
        Dim HoldVal As Integer
        ' Each raw step is worth 5 on screen, so 40 shows as 200. Even 65535 times 5 (327675) fits
        ' in an Integer.
        HoldVal = NewValue * 5
        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)
    End Sub
    Public Sub subUpdateNumericalSettingAndChangeSign(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' -1 is an Integer, so the product is worked out in Integer and comes out negative. For
        ' example, 25 shows as -25.
        HoldVal = -1 * NewValue

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSettingWhichIsStoredInDeciUnits(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' Raw tenths become units. For example, 123 gives 12.3, which is passed to RealRound with
        ' a digit count of 1.
        HoldVal = BELRAREX.RealRound(NewValue / 10, 1)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSettingWhichIsStoredInDeciUnitsAndChangeSign(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' The sign is applied in Integer before the division, so 45 gives -4.5, which is passed to
        ' RealRound with a digit count of 1.
        HoldVal = BELRAREX.RealRound(-1 * NewValue / 10, 1)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSettingWhichIsStoredInCentiUnits(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' Raw hundredths become units. For example, 1234 gives 12.34, which is passed to RealRound
        ' with a digit count of 2.
        HoldVal = BELRAREX.RealRound(NewValue / 100, 2)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSettingWhichIsStoredInDeciUnitsOffset100(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal
        ' The raw value is scaled to units first and the offset of 100 is taken off afterwards.
        ' For example, 1234 becomes 123.4 and then 23.4, and 500 becomes 50 and then -50.
        HoldVal = BELRAREX.RealRound(NewValue / 10, 1)
        HoldVal = HoldVal - 100
        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub

    Public Sub subUpdateNumericalSettingWhichIsStoredInQuinquadeciUnits(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' Divides by 15. For example, 150 shows as 10, and 100 gives 6.666…, which is passed to
        ' RealRound with a digit count of 1.
        HoldVal = BELRAREX.RealRound(NewValue / 15, 1)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSettingWhichIsDisplayedInHoursButStoredInMinutes(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' Minutes become hours. For example, 90 shows as 1.5, and 100 gives 1.666…, which is
        ' passed to RealRound with a digit count of 1.
        HoldVal = BELRAREX.RealRound(NewValue / 60, 1)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSettingWithOffSetOf10000(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        'used for RPG correction
        Dim HoldVal As Decimal

        ' The Integer literal makes the subtraction run in Integer, so values below 10000 go
        ' negative instead of wrapping. For example, 9990 shows as -10 and 10015 shows as 15.
        HoldVal = CInt(NewValue - 10000)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)
    End Sub
    ''' <summary>
    ''' This value is stored in mili units in the inverter firmware but needs to be displayed in the actual
    ''' unit it represents (amps or whatever). For instance, inside the MPPTOffsetCurrent is stored in miliamps
    ''' but the PC displays it in amps.
    ''' </summary>
    ''' <param name="NumericUpDownToUpdate"></param>
    ''' <param name="NewValue"></param>
    ''' <param name="HighLightChanges"></param>
    ''' <remarks></remarks>
    Public Sub subUpdateNumericalSettingInUnitsWhichIsStoredInMiliUnits(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal

        ' Milli-units become whole units. For example, 1500 gives 1.5, which is passed to
        ' RealRound with a digit count of 2.
        HoldVal = BELRAREX.RealRound(NewValue / 1000, 2)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
    Public Sub subUpdateNumericalSetting_TemperatureCoefficient(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        Dim HoldVal As Decimal
        ' value shown in real value / 1000 + 10000
        HoldVal = BELRAREX.RealRound((CInt(NewValue) - 10000) / 1000, 1)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub

    Friend Sub subUpdateInputPowerSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByRef cbUnitsOfInputPowerToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)

        'convert the current raw value to the proper max and unit values.
        Dim HoldVal As Decimal
        ' The shown value depends on the control's current Minimum and Maximum and on the units
        ' combo box, which are all passed to ConvertInputPowerSetting. Those bounds must be set
        ' before this call.
        HoldVal = ConvertInputPowerSetting(NumericUpDownToUpdate.Minimum, NumericUpDownToUpdate.Maximum, cbUnitsOfInputPowerToUpdate, NewValue)

        ProcessNumericUpDownChanges(NumericUpDownToUpdate, HoldVal, HighLightChanges, False)

    End Sub
End Module
