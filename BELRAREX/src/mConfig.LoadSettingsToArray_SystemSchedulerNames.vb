' Converts controls on the main form into the unsigned 16-bit codes that make up a settings array.
' Schedule tab captions become fixed-width rows of character codes, and combo box texts become
' small numeric codes through one text-to-number table. Numeric and interval controls are scaled
' or mapped directly. Most readers first call DoChangeHighLighting on fclsMain with False, then
' read the control. The bitwise reader builds a packed word over several calls by ORing into a
' caller-held value.
Partial Module mConfig

    ''' <summary>
    ''' Each schedule tab's caption becomes 32 character codes laid end to end in row 0, so tab i
    ''' fills indices i*32 to i*32+31. For example, the third character of tab 1 goes to index
    ''' 1*32+3-1 = 34. Rows 1 to 3 stay zero, and every slot after the last tab also stays zero. Row
    ''' 0 has 256 slots, so it holds at most eight tab names.
    ''' </summary>
    Public Function fnLoadSettingsToArray_SystemSchedulerNames() As UShort(,)
        Dim AllNames(,) As UShort
        ReDim AllNames(3, 255)

        Dim i As Integer
        Dim TabName As String
        Dim k As Integer
        Dim CurrentName As UShort

        With fclsMain
            For i = 0 To .tabcontrolSystemSchedule.TabCount - 1
                TabName = .tabcontrolSystemSchedule.TabPages(i).Text
                'add padding to 32 characters
                TabName = Left(TabName & "                                ", 32)
                For k = 1 To 32
                    ' Asc gives the character's code in the current ANSI code page, and that code
                    ' is stored as a UShort.
                    CurrentName = Asc(Mid(TabName, k, 1))
                    AllNames(0, i * 32 + k - 1) = CurrentName
                Next
            Next

        End With
        Return AllNames
    End Function

    ''' <summary>
    ''' Makes the highlighting call before the read, so it happens even when the read returns an
    ''' error value.
    ''' </summary>
    Public Function fnGetComboBoxValue(ByRef ComboBoxToGetValueFrom As AntiScrollComboBox) As UShort
        fclsMain.DoChangeHighLighting(ComboBoxToGetValueFrom, False)

        Return GetComboBoxValueOnly(ComboBoxToGetValueFrom)
    End Function


    ''' <summary>
    ''' Reads a combo box without touching its highlighting. When the box shows the literal text
    ''' "Error", or its text maps to 65535, no Return runs. The function then yields the UShort
    ''' default 0, and a message box appears only when RAndDModeEnabled is set.
    ''' </summary>
    Public Function GetComboBoxValueOnly(ComboBoxToGetValueFrom As AntiScrollComboBox) As UShort
        Dim Text As String
        Dim Value As UShort


        Text = ComboBoxToGetValueFrom.Text


        If Text = "Error" Then
            If RAndDModeEnabled Then
                MsgBox("There is an error in the combo box with name:" & ComboBoxToGetValueFrom.Name)
            End If
        Else
            ' Each value is meaningful only within the combo box it came from. Different boxes
            ' reuse the same small numbers, so the result alone does not identify the option.
            Value = GetComboBoxTextValue(ComboBoxToGetValueFrom.Text)
            Select Case Value
                Case 65535
                    If RAndDModeEnabled Then
                        MsgBox("There is an error in the combo box with name: " &
                               ComboBoxToGetValueFrom.Name & vbCrLf & "The text string """ & ComboBoxToGetValueFrom.Text & """ which it contains is not recognised")
                    End If
                Case Else
                    Return Value
            End Select
        End If

    End Function

    ''' <summary>
    ''' Maps option text to the code for that option. Several texts share a code because each
    ''' belongs to a different combo box. Select Case takes the first Case that matches, so a text
    ''' listed more than once always gets its first value. Text that matches no Case falls out of
    ''' the Select without a Return, and the function then gives the UShort default 0. The match is
    ''' exact and case-sensitive, so the text must equal the Case string, including spaces and
    ''' symbols such as the degree sign.
    ''' </summary>
    Public Function GetComboBoxTextValue(ComboBoxText As String) As UShort
        Select Case ComboBoxText
            Case "Disabled"
                Return 0
            Case "Enabled"
                Return 1
            Case "Assume Always"
                Return 0
            Case "Follow Input"
                Return 1
            Case "Follow Grid"
                Return 2
            Case "Follow"
                Return 0
            Case "Opposite"
                Return 1
            Case "50 Hz"
                Return 0
            Case "60 Hz"
                Return 1
            Case "All"
                Return 0
            Case "Monday"
                Return 1
            Case "Tuesday"
                Return 2
            Case "Wednesday"
                Return 3
            Case "Thursday"
                Return 4
            Case "Friday"
                Return 5
            Case "Saturday"
                Return 6
            Case "Sunday"
                Return 7
            Case "Monday to Friday"
                Return 8
            Case "Saturday to Sunday"
                Return 9
            Case "None"
                Return 0
            Case "Solar"
                Return 1
            Case "Wind"
                Return 2
            Case "Hydro"
                Return 3
            Case "Charger"
                Return 4
            Case "Load"
                Return 5
            Case "Dual"
                Return 6
            Case "Multiple SP PROs"
                Return 7
            Case "Log Only"
                Return 8
            Case "System SoC"
                Return 9
            Case "Direct SoC Input"
                Return 10
            ' Baud-rate texts map to their position in the list, not to the rate itself. For
            ' example, "9600" yields 3.
            Case "1200"
                Return 0
            Case "2400"
                Return 1
            Case "4800"
                Return 2
            Case "9600"
                Return 3
            Case "19200"
                Return 4
            Case "38400"
                Return 5
            Case "57600"
                Return 6
            Case "115200"
                Return 7
            Case "128000"
                Return 8
            Case "230400"
                Return 9
            Case "Auto"
                Return 10
            Case "None"
                Return 0
            Case "Digital Control Output 1"
                Return 1
            Case "Digital Control Output 2"
                Return 2
            Case "Digital Control Output 3"
                Return 3
            Case "Relay Output 1"
                Return 4
            Case "Relay Output 2"
                Return 5
            Case "Relay Output 3"
                Return 6
            Case "Relay Output 4"
                Return 7
            Case "None"
                Return 0
            Case "Digital Control Input 1"
                Return 1
            Case "Digital Control Input 2"
                Return 2
            Case "Digital Control Input 3"
                Return 3
            Case "Digital Control Input 4"
                Return 4
            Case "Follow Backup Select"
                Return 5
            Case "None"
                Return 0
            Case "Analogue Input 1"
                Return 1
            Case "Analogue Input 2"
                Return 2
            Case "Rising"
                Return 0
            Case "Falling"
                Return 1
            Case "Both"
                Return 2
            Case "Active High"
                Return 0
            Case "Active Low"
                Return 1
            Case "Off Grid"
                Return 0
            Case "Mobile"
                Return 1
            Case "Solar Hybrid (On Grid)"
                Return 2
            Case "Solar Hybrid (AS4777.2:2020)"
                Return 3
            Case "Lead Acid Sealed"
                Return 0
            Case "Lead Acid Flooded"
                Return 1
            ' "Batteryless" shares code 0 with "Lead Acid Sealed" in this table, and code 1 is not
            ' produced by any battery text here other than "Lead Acid Flooded".
            Case "Batteryless"
                Return 0
            Case "Lithium LiFePO4"
                Return 2
            Case "Custom"
                Return 3
            Case "BMS - LG Energy Solutions"
                Return 4
            Case "BMS - BYD"
                Return 5
            Case "BMS - Sonnenschein"
                Return 6
            Case "BMS - RedFlow ZBM2"
                Return 7
            Case "BMS - Pylontech"
                Return 8
            Case "Lithium genZ"
                Return 9
            Case "Lithium PowerPlus"
                Return 10
            Case "BMS - Cegasa 48V"
                Return 11
            Case "BMS - Cegasa/SelectCell 144V"
                Return 12
            Case "BMS - Ecoult"
                Return 13
            Case "BMS - Murata"
                Return 14
            Case "BMS - ZYC"
                Return 15
            Case "BMS - Dyness"
                Return 16
            Case "BMS - Discover"
                Return 17
            Case "Locked Out"
                Return 2
            Case "Charging On"
                Return 0
            Case "Renewable Only"
                Return 1
            Case "Charging Off"
                Return 2
            Case "Alert"
                Return 0
            Case "Shutdown"
                Return 1
            Case "Alert + Shutdown"
                Return 2
            Case "Port 1"
                Return 1
            Case "Port 2"
                Return 2
            Case "RS232 Port 1 Powador"
                Return 1
            Case "RS232 Port 2 Powador"
                Return 2
            Case "RS485 Port 1 Powador"
                Return 3
            Case "RS485 Port 2 Powador"
                Return 4
            Case "RS485"
                Return 4
            Case "RS485"
                Return 4
            Case "Fixed AC Inverter p.f."
                Return 0
            Case "Fixed AC Source p.f."
                Return 1
            Case "Powador"
                Return 4
            Case "External Comms"
                Return 5
            Case "ABB Solar on Port 1"
                Return 6
            Case "ABB / FIMER"
                Return 7
            Case "Grid Input Limit"
                Return 0
            Case "AC Source Power"
                Return 1
            Case "Softness 1"
                Return 1
            Case "Softness 2"
                Return 2
            Case "Softness 3"
                Return 3
            Case "Softness 4"
                Return 4
            Case "Softness 5"
                Return 5
            Case "Softness 6"
                Return 6
            Case "Fronius SnapIN Primo"
                Return 8
            Case "RS485 Port 2 Fronius"
                Return 8
            Case "Export"
                Return 0
            Case "Import"
                Return 1
            Case "Idle"
                Return 0
            Case "On"
                Return 2
            Case "Econo"
                Return 1
            Case "L1-Primary"
                Return 1
            Case "L2-Secondary"
                Return 2
            Case "L3-Secondary"
                Return 3
            Case "Split Phase-Secondary"
                Return 4
            Case "None"
                Return 0
            Case "Multi Single Phase"
                Return 1
            Case "Two Phase (120°)"
                Return 2
            Case "Three Phase"
                Return 3
            Case "Three Phase + Split"
                Return 4
            Case "Split Phase (180°)"
                Return 5
            Case "L1 (0°)"
                Return 1
            Case "L2 (120°)"
                Return 2
            Case "L3 (240°)"
                Return 3
            Case "Split (180°)"
                Return 4
            Case "L1 Worker 1"
                Return 5
            Case "L2 Worker 1"
                Return 6
            Case "L3 Worker 1"
                Return 7
            Case "Split Worker 1"
                Return 8
            Case "L1 Worker 2"
                Return 9
            Case "L2 Worker 2"
                Return 10
            Case "L3 Worker 2"
                Return 11
            Case "Split Worker 2"
                Return 12
            Case "L1 Worker 3"
                Return 13
            Case "L2 Worker 3"
                Return 14
            Case "L3 Worker 3"
                Return 15
            Case "Split Worker 3"
                Return 16
            Case "Morningstar"
                Return 1
            Case "SelectSun"
                Return 9
            Case "Fronius SnapIN Symo"
                Return 10
            Case "None"
                Return 0
            Case "Master"
                Return 1
            Case "Slave L1"
                Return 2
            Case "Slave L2"
                Return 3
            Case "Slave L3"
                Return 4
            Case "Slave Split Phase"
                Return 5
            Case "External (DB9)"
                Return 0
            Case "Internal (RJ45)"
                Return 1
            Case "Microgrid"
                Return 2
            Case "Balanced within 10%"
                Return 1
            Case "Balanced within 5%"
                Return 2
            Case "DRM Hardware"
                Return 0
            Case "DRM Memory"
                Return 1
            Case "Fixed Vars"
                Return 2
            ' Serial-format texts are numbered from 1 upward through the list. There is no 0 entry
            ' in this group.
            Case "9600 8bit Even 1stop"
                Return 1
            Case "9600 8bit None 1stop"
                Return 2
            Case "9600 8bit None 2stop"
                Return 3
            Case "19200 8bit Even 1stop"
                Return 4
            Case "19200 8bit None 1stop"
                Return 5
            Case "19200 8bit None 2stop"
                Return 6
            Case "57600 8bit Even 1stop"
                Return 7
            Case "57600 8bit None 1stop"
                Return 8
            Case "57600 8bit None 2stop"
                Return 9
            Case "115200 8bit Even 1stop"
                Return 10
            Case "115200 8bit None 1stop"
                Return 11
            Case "115200 8bit None 2stop"
                Return 12
            Case "Australia A"
                Return 1
            Case "Australia B"
                Return 2
            Case "Australia C"
                Return 3
            Case "New Zealand"
                Return 4
            Case "AERL"
                Return 2
            Case "Fronius GEN24 Primo"
                Return 11
            Case "Fronius GEN24 Symo"
                Return 12
            Case "Fronius Tauro"
                Return 13
            Case "Charge to Equalise"
                Return 1
            Case "Charge to Float"
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Packs one combo box into a single bit of a shared word. Callers pass the same SharedValue
    ''' across several calls, each with its own BitPosition. The word is only ORed here, never
    ''' cleared, so the caller must set its starting value.
    ''' </summary>
    Public Function fnGetBitwiseValueFromSharedComboBoxes(ByRef ComboBoxToGetValueFrom As AntiScrollComboBox, ByRef SharedValue As UShort, BitPosition As UShort) As UShort
        Dim Value As UShort
        Dim ValueToBeAddedToSharedValue As UShort

        Value = fnGetComboBoxValue(ComboBoxToGetValueFrom)
        ' Only bit 0 of the combo value survives, shifted to BitPosition. With Value 1 and
        ' BitPosition 3, (1<<3) And (1<<3) = 8. With Value 2 and BitPosition 3, (2<<3) = 16 And 8
        ' = 0, so any value above 1 contributes only its lowest bit.
        ValueToBeAddedToSharedValue = (Value << (BitPosition And 15)) And (1 << BitPosition)
        ' ORing can set the bit but never clear it. A 0 from the combo box leaves any bit already
        ' set in SharedValue unchanged.
        SharedValue = SharedValue Or ValueToBeAddedToSharedValue
        Return SharedValue
    End Function

    ''' <summary>
    ''' Stores the value in tenths as an integer. For example, 12.5 becomes 125.
    ''' </summary>
    Public Function fnGetMaximumChargeCapability(ByRef nudToGetValueFrom As NumericUpDown) As UShort
        fclsMain.DoChangeHighLighting(nudToGetValueFrom, False)
        ' Convert.ToUInt16 on a Decimal rounds to the nearest whole number, with halves going to
        ' the even one. It throws OverflowException if the scaled value falls outside 0 to 65535,
        ' so the control's range must keep Value*10 within that.
        Return Convert.ToUInt16(nudToGetValueFrom.Value * 10)
    End Function

    ''' <summary>
    ''' Returns the interval in minutes, taken straight from the displayed text.
    ''' </summary>
    Public Function fnGetDetailedDataLogInterval(ByRef cbToGetValueFrom As AntiScrollComboBox) As UShort
        fclsMain.DoChangeHighLighting(cbToGetValueFrom, False)
        Select Case cbToGetValueFrom.Text
            Case "1 min"
                Return 1
            Case "5 min"
                Return 5
            Case "10 min"
                Return 10
            Case "15 min"
                Return 15
            Case "30 min"
                Return 30
            ' Any text not in the list, including an empty box, falls back to 15 minutes instead
            ' of an error value.
            Case Else
                Return 15
        End Select
    End Function

End Module
