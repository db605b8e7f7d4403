' Fills four controls on the DRM technical tab with readings from a block of holding registers
' taken from the shared main form. Each control follows the same branch order: the debug flag
' shows the control's name, HideReadingForSlaves shows a placeholder, a disabled power-quality
' mode shows "Disabled", and otherwise the register value is shown.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module mDataDisplay

#Region "subDisplayData_TechnicalDataSubTab4_DRM"

    ''' <summary>
    ''' ValueArray must start at register 41632 and hold at least four entries, because each reading
    ''' is found by subtracting the base address from its register number.
    ''' </summary>
    Public Sub subDisplayData_TechnicalDataSubTab4_DRM(ByVal ValueArray() As UInt16, ByVal displaycontrolnamefordebug As Boolean)
        'MOVED FROM FRONT PANEL DATA MODULE

        ' WRITE DATA FROM ARRAY (DISPLAY UNITS) TO CONTROL

        Const RegisterBaseAddress As UInt32 = 41632UI

        With fclsMain
            'USER CONTROL
            With .ActiveDrmDisplay
                ' The debug check comes first, so it wins even when readings are hidden or the
                ' mode is disabled.
                If displaycontrolnamefordebug Then
                    .Clear()
                ElseIf HideReadingForSlaves Then
                    .Clear()
                ElseIf Not mGLOBALS.PowerQualityModesEnabledInConfig_DRM Then
                    .Clear()
                Else
                    ' 41632 - 41632 = 0, so the gauge takes the first array element.
                    .Value = ValueArray(CInt(41632UI - RegisterBaseAddress))
                End If
            End With
            'SET TEXTBOX CONTROL
            With .tbActiveDrmExportLimit
                If displaycontrolnamefordebug Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                ElseIf Not mGLOBALS.PowerQualityModesEnabledInConfig_DRM Then
                    .Text = "Disabled"
                Else
                    .Text = mDataConvert.fnConvertUnitlessDeciNumberValueToString(ValueArray(CInt(41633UI - RegisterBaseAddress)), 1) & " %"
                End If
            End With

            'SET TEXTBOX CONTROL
            With .tbActiveDrmSupportLimit
                If displaycontrolnamefordebug Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                ElseIf Not mGLOBALS.PowerQualityModesEnabledInConfig_DRM Then
                    .Text = "Disabled"
                Else
                    ' 41634 - 41632 = 2 selects the third element, which is formatted with one
                    ' decimal place and a percent sign.
                    .Text = mDataConvert.fnConvertUnitlessDeciNumberValueToString(ValueArray(CInt(41634UI - RegisterBaseAddress)), 1) & " %"
                End If
            End With

            'SET TEXTBOX CONTROL
            With .tbGenerationManagementExportTarget
                If displaycontrolnamefordebug Then
                    .Text = .Name
                ElseIf HideReadingForSlaves Then
                    .Text = "-"
                ElseIf Not mGLOBALS.PowerQualityModesEnabledInConfig_GenManagement Then
                    .Text = "Disabled"
                Else
                    .Text = mDataConvert.fnConvertSignedACPowerValueInDecaWattsToString(ValueArray(CInt(41635UI - RegisterBaseAddress)), True, 2, False)
                End If
            End With
        End With

    End Sub

#End Region

End Module
