' Converts raw 16-bit configuration values into the units shown on the settings form and writes
' them into its controls: numeric boxes, time and date pickers, and enable combo boxes. Each
' updater converts the raw value and compares it with what the control already shows. It writes
' only when they differ, then calls fclsMain.DoChangeHighLighting with False unless a change was
' made while HighLightChanges is True. Failed assignments are caught and reported in a message box
' only when RAndDModeEnabled is True. subUpdateDateEnabledSetting reads the date pickers and the
' time-enable combo box, so its result depends on the day/month and stop-time updaters having run
' first.
Partial Module mConfig
    ''' <summary>
    ''' Returns a raw power value in the unit currently selected in the combo box, clamped to the
    ''' given minimum and maximum. The raw value is handled as hundredths of a kW, so 500 gives 5.00
    ''' kW, 20.83 A or 6.25 kVA.
    ''' </summary>
    Public Function ConvertInputPowerSetting(ByVal nudInputPowerToUpdateMINVAL As Decimal, ByVal nudInputPowerToUpdateMAXVAL As Decimal, ByRef cbUnitsOfInputPowerToUpdate As AntiScrollComboBox, ByVal NewValue As UInt16) As Decimal
        If cbUnitsOfInputPowerToUpdate.Text = "kW" Then
            ConvertInputPowerSetting = NewValue / 100
            If ConvertInputPowerSetting > nudInputPowerToUpdateMAXVAL Then
                ConvertInputPowerSetting = nudInputPowerToUpdateMAXVAL
            ElseIf ConvertInputPowerSetting < nudInputPowerToUpdateMINVAL Then
                ConvertInputPowerSetting = nudInputPowerToUpdateMINVAL
            End If
        ElseIf cbUnitsOfInputPowerToUpdate.Text = "A" Then
            ' Amps at a fixed 240 V: NewValue/100 kW times 1000 W, divided by 240 V, reduces to
            ' NewValue*10/240.
            ConvertInputPowerSetting = NewValue * 10 / 240
            If ConvertInputPowerSetting > nudInputPowerToUpdateMAXVAL Then
                ConvertInputPowerSetting = nudInputPowerToUpdateMAXVAL
            ElseIf ConvertInputPowerSetting < nudInputPowerToUpdateMINVAL Then
                ConvertInputPowerSetting = nudInputPowerToUpdateMINVAL
            End If
        ElseIf cbUnitsOfInputPowerToUpdate.Text = "kVA" Then
            ' Divides the kW figure by a fixed 0.8, so 800 gives 8.00 kW and 10.00 kVA.
            ConvertInputPowerSetting = NewValue / 100 / 0.8
            If ConvertInputPowerSetting > nudInputPowerToUpdateMAXVAL Then
                ConvertInputPowerSetting = nudInputPowerToUpdateMAXVAL
            ElseIf ConvertInputPowerSetting < nudInputPowerToUpdateMINVAL Then
                ConvertInputPowerSetting = nudInputPowerToUpdateMINVAL
            End If
        Else
            ' Any unit text other than the three known ones is overwritten with kW through the
            ' ByRef combo box, and this branch returns NewValue/100 without clamping to the
            ' limits.
            cbUnitsOfInputPowerToUpdate.Text = "kW"
            ConvertInputPowerSetting = NewValue / 100
        End If
    End Function
    Public Sub subUpdateDCVoltageSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByVal HighLightChanges As Boolean)
        Dim NewValueReal As Decimal
        ' Scales the raw value by the battery cell count for the model selected on fclsMain and
        ' divides by 1000; with 2250 and 24 cells this gives 54000/1000 = 54.0.
        NewValueReal = CDec(NewValue * GetInvertersBatteryCellCount(fclsMain.cbInverterModel.Text)) / 1000
        NewValueReal = RealRound(NewValueReal, 1) 'round to 1 place
        ProcessNumericUpDownChangesWithNoErrors(NumericUpDownToUpdate, NewValueReal, HighLightChanges)
    End Sub
    ''' <summary>
    ''' Sets a time picker from minutes after midnight; unlike the two stop-time updaters, it has no
    ''' separate branch for values of 1440 or above.
    ''' </summary>
    Public Sub subUpdateTimeSetting(ByRef DateTimePickerToUpdate As DateTimePicker, ByVal NewMinutesFromMidnightValue As UInt16, ByVal HighLightChanges As Boolean)
        Dim NewTimeValue As Date
        Dim DateTimePickerValue As Date
        ' Splits minutes after midnight into hours and minutes, so 450 becomes 7:30.
        NewTimeValue = TimeSerial(NewMinutesFromMidnightValue \ 60, NewMinutesFromMidnightValue Mod 60, 0)
        DateTimePickerValue = DateTimePickerToUpdate.Value
        ' Only hour and minute are compared; the date part is ignored, and a write rebuilds the
        ' value on today's date with zero seconds.
        If DateTimePickerValue.Hour <> NewTimeValue.Hour Or DateTimePickerToUpdate.Value.Minute <> NewTimeValue.Minute Then
            Try
                DateTimePickerToUpdate.Value = New Date(Now.Year, Now.Month, Now.Day, NewTimeValue.Hour, NewTimeValue.Minute, 0)
            Catch
                If RAndDModeEnabled = True Then MessageBox.Show("Configuration Setting Error:" & vbCrLf & "An attempt at setting: " & DateTimePickerToUpdate.Name & " to a new value failed, the new value was most likely out of range!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            ' A changed value with HighLightChanges True is the only path that skips the False
            ' highlighting call.
            If HighLightChanges = False Then
                fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
        End If
    End Sub

    ''' <summary>
    ''' Works like subUpdateTimeSetting, but also drives an Enabled/Disabled combo box from the same
    ''' raw value.
    ''' </summary>
    Public Sub subUpdateStopTimeWithDisableSetting(ByRef DateTimePickerToUpdate As DateTimePicker, ByRef cbToUpdate As AntiScrollComboBox, ByVal NewMinutesFromMidnightValue As UInt16, ByVal HighLightChanges As Boolean)
        Dim NewTimeValue As Date
        Dim DateTimePickerValue As Date

        ' Values 0 to 1439 are stop times, 1440 (one past 23:59) means the stop time is disabled,
        ' and anything larger is invalid.
        If NewMinutesFromMidnightValue < 1440 Then
            ' The combo box is set to Enabled for every in-range value, even when the picker
            ' already matches.
            cbToUpdate.Text = "Enabled"
            NewTimeValue = TimeSerial(NewMinutesFromMidnightValue \ 60, NewMinutesFromMidnightValue Mod 60, 0)
            DateTimePickerValue = DateTimePickerToUpdate.Value
            If DateTimePickerValue.Hour <> NewTimeValue.Hour Or DateTimePickerToUpdate.Value.Minute <> NewTimeValue.Minute Then
                Try
                    DateTimePickerToUpdate.Value = New Date(Now.Year, Now.Month, Now.Day, NewTimeValue.Hour, NewTimeValue.Minute, 0)
                Catch
                    If RAndDModeEnabled = True Then MessageBox.Show("Configuration Setting Error on:" & vbCrLf & vbCrLf & DateTimePickerToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: " & NewMinutesFromMidnightValue, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
                If HighLightChanges = False Then
                    fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
                End If
            Else
                fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
            End If
        ElseIf NewMinutesFromMidnightValue = 1440 Then
            ' A combo box that already reads Disabled counts as unchanged; otherwise the picker is
            ' set to midnight along with the Disabled text.
            If cbToUpdate.Text <> "Disabled" Then
                cbToUpdate.Text = "Disabled"
                Try
                    DateTimePickerToUpdate.Value = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                Catch
                    If RAndDModeEnabled = True Then MessageBox.Show("Configuration Setting Error on:" & vbCrLf & vbCrLf & DateTimePickerToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: " & NewMinutesFromMidnightValue, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
                If HighLightChanges = False Then
                    fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
                End If
            Else
                fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
            End If
        Else
            ' An invalid value resets the picker and shows Error, with no Try block and no
            ' highlighting call.
            DateTimePickerToUpdate.Value = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
            cbToUpdate.Text = "Error"
        End If
    End Sub

    ''' <summary>
    ''' Stop-time updater for settings that have no disabled code.
    ''' </summary>
    Public Sub subUpdateStopTimeWithoutDisableSetting(ByRef DateTimePickerToUpdate As DateTimePicker, ByVal NewMinutesFromMidnightValue As UInt16, ByVal HighLightChanges As Boolean)
        Dim NewTimeValue As Date
        Dim DateTimePickerValue As Date

        If NewMinutesFromMidnightValue < 1440 Then
            NewTimeValue = TimeSerial(NewMinutesFromMidnightValue \ 60, NewMinutesFromMidnightValue Mod 60, 0)
            DateTimePickerValue = DateTimePickerToUpdate.Value
            If DateTimePickerValue.Hour <> NewTimeValue.Hour Or DateTimePickerToUpdate.Value.Minute <> NewTimeValue.Minute Then
                Try
                    DateTimePickerToUpdate.Value = New Date(Now.Year, Now.Month, Now.Day, NewTimeValue.Hour, NewTimeValue.Minute, 0)
                Catch
                    If RAndDModeEnabled = True Then MessageBox.Show("Configuration Setting Error on:" & vbCrLf & vbCrLf & DateTimePickerToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: " & NewMinutesFromMidnightValue, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
                If HighLightChanges = False Then
                    fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
                End If
            Else
                fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
            End If
        Else
            ' Values of 1440 or more leave the picker as it is and are reported only in R&D mode,
            ' with no highlighting call.
            If RAndDModeEnabled = True Then MessageBox.Show("Configuration Setting Error on:" & vbCrLf & vbCrLf & DateTimePickerToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: " & NewMinutesFromMidnightValue, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public Sub subUpdateDayMonthSetting(ByRef DateTimePickerToUpdate As DateTimePicker, ByVal DayOfMonth As UInt16, ByVal MonthOfYear As UInt16, ByVal HighLightChanges As Boolean)
        Dim NewDateValue As Date

        Try
            ' An impossible day/month pair, such as day 31 of month 2 or a zero in either field,
            ' makes the constructor throw and falls back to 1 January; 29 February survives only
            ' when the current year is a leap year.
            NewDateValue = New Date(Now.Year, MonthOfYear, DayOfMonth)
        Catch
            NewDateValue = New Date(Now.Year, 1, 1)
        End Try
        ' Compares month and day only, so a picker left on a different year counts as unchanged.
        If DateTimePickerToUpdate.Value.Month <> NewDateValue.Month Or DateTimePickerToUpdate.Value.Day <> NewDateValue.Day Then
            Try
                DateTimePickerToUpdate.Value = NewDateValue
            Catch
                If RAndDModeEnabled = True Then MessageBox.Show("Configuration Setting Error on:" & vbCrLf & vbCrLf & DateTimePickerToUpdate.Name & vbCrLf & vbCrLf & "The value attempted was: " & DayOfMonth & ", " & MonthOfYear, "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            If HighLightChanges = False Then
                fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(DateTimePickerToUpdate, False)
        End If
    End Sub
    Public Sub subUpdateDateEnabledSetting(ByRef StartDateTimePickerToUpdate As DateTimePicker, ByRef StopDateTimePickerToUpdate As DateTimePicker, ByRef DateEnabledComboBox As AntiScrollComboBox, ByRef TimeEnabledComboBox As AntiScrollComboBox, ByRef DateGroupBox As GroupBox, ByVal HighLightChanges As Boolean)
        ' A window running from 1 January to 31 December, or a disabled time setting, counts as no
        ' date restriction: the combo box shows Disabled and both pickers are reset to 1 January
        ' and 31 December of 2001.
        If (StartDateTimePickerToUpdate.Value.Month = 1 And StartDateTimePickerToUpdate.Value.Day = 1 And StopDateTimePickerToUpdate.Value.Month = 12 And StopDateTimePickerToUpdate.Value.Day = 31) Or TimeEnabledComboBox.Text = "Disabled" Then
            DateEnabledComboBox.Text = "Disabled"
            StartDateTimePickerToUpdate.Value = New Date(2001, 1, 1)
            StopDateTimePickerToUpdate.Value = New Date(2001, 12, 31)
        Else
            DateEnabledComboBox.Text = "Enabled"
        End If
        ' The date group is usable only when the time combo box reads exactly Enabled; any other
        ' text, such as Error from subUpdateStopTimeWithDisableSetting, disables it and resets the
        ' pickers again.
        If TimeEnabledComboBox.Text = "Enabled" Then
            DateGroupBox.Enabled = True
        Else
            DateGroupBox.Enabled = False
            StartDateTimePickerToUpdate.Value = New Date(2001, 1, 1)
            StopDateTimePickerToUpdate.Value = New Date(2001, 12, 31)
        End If
        ' Only the date-enabled combo box gets the highlighting call; the pickers are reset
        ' without one.
        If HighLightChanges = False Then
            fclsMain.DoChangeHighLighting(DateEnabledComboBox, False)
        End If
    End Sub
    ''' <summary>
    ''' Decodes a power factor stored as a signed ratio scaled by 4096, putting its magnitude in the
    ''' numeric box and its sign in the phase combo box.
    ''' </summary>
    Public Sub subUpdatePowerFactorSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByRef cbForPhaseReference As AntiScrollComboBox, ByVal HighLightChanges As Boolean)
        Dim FullNumber As Decimal
        Dim ReferencedPhaseFromSign As Int16
        Dim NewValueReal As Decimal
        Try
            ' The sign of the value from fnConvert16bitUnsignedToSigned selects combo index 1 when
            ' negative and 0 otherwise.
            FullNumber = fnConvert16bitUnsignedToSigned(NewValue)
            If FullNumber < 0 Then
                ReferencedPhaseFromSign = &H1S
            Else
                ReferencedPhaseFromSign = &H0S
            End If
            ' Worked values: 4096 gives 1/sqrt(2) = 0.707, -2048 gives 1/sqrt(1.25) = 0.894 with
            ' index 1, and zero gives 1.000.
            NewValueReal = RealRound((1 / Math.Sqrt(1 + (CDec(FullNumber / 4096) ^ 2))), 3)  '1/SQR(1+((the number/2^12)^2))
        Catch ex As Exception
            NewValueReal = 1
            ReferencedPhaseFromSign = 0
        End Try
        ' Both controls are written when either the number or the phase index differs, and both
        ' get the same highlighting call.
        If NumericUpDownToUpdate.Value <> NewValueReal Or cbForPhaseReference.SelectedIndex <> ReferencedPhaseFromSign Then
            FitNumericUpDown(NumericUpDownToUpdate, NewValueReal)
            cbForPhaseReference.SelectedIndex = ReferencedPhaseFromSign
            If HighLightChanges = False Then
                fclsMain.DoChangeHighLighting(NumericUpDownToUpdate, False)
                fclsMain.DoChangeHighLighting(cbForPhaseReference, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(NumericUpDownToUpdate, False)
            fclsMain.DoChangeHighLighting(cbForPhaseReference, False)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as subUpdatePowerFactorSetting, but uses a linear formula in place of the
    ''' square-root one.
    ''' </summary>
    Public Sub subUpdateCosPhiPowerFactorSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByRef cbForPhaseReference As AntiScrollComboBox, ByVal HighLightChanges As Boolean)
        Dim FullNumber As Decimal
        Dim ReferencedPhaseFromSign As Int16
        Dim NewValueReal As Decimal
        Try
            FullNumber = fnConvert16bitUnsignedToSigned(NewValue)
            If FullNumber < 0 Then
                ReferencedPhaseFromSign = &H1S
            Else
                ReferencedPhaseFromSign = &H0S
            End If
            ' 410 gives 1 - 0.1001 = 0.900, and -819 gives 1 - 0.19995 = 0.800 with index 1;
            ' magnitudes above 4096 give a negative result.
            NewValueReal = RealRound((1 - Math.Abs(FullNumber / 4096)), 3) '1-ABS(the number/2^12)
        Catch ex As Exception
            NewValueReal = 1
            ReferencedPhaseFromSign = 0
        End Try
        If NumericUpDownToUpdate.Value <> NewValueReal Or cbForPhaseReference.SelectedIndex <> ReferencedPhaseFromSign Then
            FitNumericUpDown(NumericUpDownToUpdate, NewValueReal)
            cbForPhaseReference.SelectedIndex = ReferencedPhaseFromSign
            If HighLightChanges = False Then
                fclsMain.DoChangeHighLighting(NumericUpDownToUpdate, False)
                fclsMain.DoChangeHighLighting(cbForPhaseReference, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(NumericUpDownToUpdate, False)
            fclsMain.DoChangeHighLighting(cbForPhaseReference, False)
        End If
    End Sub
    ''' <summary>
    ''' Same flow again, but the value is read in tenths, with no ratio formula.
    ''' </summary>
    Public Sub subUpdateConstantVarSetting(ByRef NumericUpDownToUpdate As NumericUpDown, ByVal NewValue As UInt16, ByRef cbForPhaseReference As AntiScrollComboBox, ByVal HighLightChanges As Boolean)
        Dim FullNumber As Decimal
        Dim ReferencedPhaseFromSign As Int16
        Dim NewValueReal As Decimal
        Try
            FullNumber = fnConvert16bitUnsignedToSigned(NewValue)
            If FullNumber < 0 Then
                ReferencedPhaseFromSign = &H1S
            Else
                ReferencedPhaseFromSign = &H0S
            End If
            ' -125 gives -12.5 with index 1, so the sign is carried both in the number and in the
            ' combo index.
            NewValueReal = RealRound(FullNumber / 10, 1)
        Catch ex As Exception
            ' On failure the fallback is 0, not the 1 used by the two power-factor updaters.
            NewValueReal = 0
            ReferencedPhaseFromSign = 0
        End Try
        If NumericUpDownToUpdate.Value <> NewValueReal Or cbForPhaseReference.SelectedIndex <> ReferencedPhaseFromSign Then
            FitNumericUpDown(NumericUpDownToUpdate, NewValueReal)
            cbForPhaseReference.SelectedIndex = ReferencedPhaseFromSign
            If HighLightChanges = False Then
                fclsMain.DoChangeHighLighting(NumericUpDownToUpdate, False)
                fclsMain.DoChangeHighLighting(cbForPhaseReference, False)
            End If
        Else
            fclsMain.DoChangeHighLighting(NumericUpDownToUpdate, False)
            fclsMain.DoChangeHighLighting(cbForPhaseReference, False)
        End If
    End Sub


End Module
