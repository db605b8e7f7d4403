''' <summary>
''' The settings tabs' rules: which settings apply to the chosen application, battery, region and
''' firmware, and the marking of changed settings.
''' </summary>
Partial Public Class fclsMain

    Friend Function CheckConfigurationIsOkBeforeSavingToArray() As Boolean
        Return True
    End Function

    Friend Sub DoChangeHighLighting(ByVal ChangedControl As Control, ByVal HighLight As Boolean)
    End Sub

    Friend Function fnBatteryTypeIsManagedBMS() As Boolean
        Return False
    End Function

    Friend Sub AdjustBatteryTypeItemListForBatterylessMode()
    End Sub

    Friend Sub AdjustSocSettings()
    End Sub

    Friend Sub AllowAcCoupledInverterControlSettings()
    End Sub

    Friend Sub AllowGridBackupSettings()
    End Sub

    Friend Sub DisallowSystemSchedulesForNonSolarHybrid()
    End Sub

    Friend Sub EnableOrDisableConstantVarSettings()
    End Sub

    Friend Sub EnableOrDisableExternalCTRatio()
    End Sub

    Friend Sub EnableOrDisableFrequencyMode()
    End Sub

    Friend Sub EnableOrDisableInverterDisconnect()
    End Sub

    Friend Sub EnableOrDisableModbus()
    End Sub

    Friend Sub EnableOrDisablePowerFactorSettings()
    End Sub

    Friend Sub EnableOrDisableSettingsAndReadingsByBatterylessMode()
    End Sub

    Friend Sub SetMaximumAssertPowerAndEnergy(ByVal InverterModel As String)
    End Sub

    Friend Sub TweakKacoPortOptions()
    End Sub

    Friend Sub UpdateUnitSuffixForAllControls()
    End Sub

    Friend Sub cbSystemSchedule1Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule2Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule3Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule4Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule5Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule6Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule7Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Friend Sub cbSystemSchedule8Enable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

End Class
