Imports System.Drawing
Imports BELRAREX

''' <summary>
''' The settings tabs as a user edits them on the started window. Each test puts the defaults back,
''' so the other tests see the window as it starts.
''' </summary>
Public Class SettingsRulesTests
    Implements IDisposable

    Private ReadOnly Main As fclsMain = MainWindow.Started()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test edits the shared window, so loading the defaults here undoes its edits, the
        ' highlights and the unsaved flag.
        mConfig.LoadDefaultConfigSettings()
    End Sub

    ''' <summary>
    ''' Scans the battery defaults table for the row whose column 0 equals Setting and converts the
    ''' chosen column with Val, so "AbsorbMaxTime", 3 gives that row's Lithium LiFePO4 value. Text
    ''' that Val reads as no number gives 0, a name not in the table throws ArgumentException with
    ''' that name, and a negative value cannot pass CUShort.
    ''' </summary>
    Private Shared Function BatteryDefault(ByVal Setting As String, ByVal Column As Integer) As UShort
        Dim Table As String(,) = DefaultSettingsTemplate.BatterySettingDefaults
        For Row As Integer = 0 To Table.GetLength(0) - 1
            If Table(Row, 0) = Setting Then Return CUShort(Val(Table(Row, Column)))
        Next
        Throw New ArgumentException(Setting)
    End Function

    <Fact>
    Public Sub ChoosingABatteryTypeLoadsItsDefaultsAndMarksTheBatteryTab()
        ' Setting Text alone is enough: the combo's change handling loads the type's defaults into
        ' the numeric controls.
        Main.cbBatteryType.Text = "Lithium LiFePO4"
        ' Column 3 of the battery defaults is Lithium LiFePO4.
        Assert.Equal(BatteryDefault("AbsorbMaxTime", 3), mConfig.fnGetNumericalValue(Main.nudAbsorbMaxTime))
        Main.cbBatteryType.Text = "Lead Acid Flooded"
        Assert.Equal(BatteryDefault("AbsorbMaxTime", 1), mConfig.fnGetNumericalValue(Main.nudAbsorbMaxTime))
        Assert.EndsWith("*", Main.tabBattery.Text)
        Assert.True(mConfig.ConfigSettingChangeHasNotBeenSavedToFile)
    End Sub

    <Fact>
    Public Sub AnEditIsHighlightedUntilTheDefaultsAreLoadedAgain()
        ' Any change of value is enough to mark the control highlighted and set the unsaved flag.
        Main.nudAbsorbMaxTime.Value += 1
        Assert.Equal(mGLOBALS.Colour_ConfigHighlight, Main.nudAbsorbMaxTime.BackColor)
        Assert.True(mConfig.ConfigSettingChangeHasNotBeenSavedToFile)
        mConfig.LoadDefaultConfigSettings()
        Assert.NotEqual(mGLOBALS.Colour_ConfigHighlight, Main.nudAbsorbMaxTime.BackColor)
        Assert.False(Main.tabBattery.Text.EndsWith("*"))
        Assert.False(mConfig.ConfigSettingChangeHasNotBeenSavedToFile)
    End Sub

    <Fact>
    Public Sub AManagedBatteryLocksMidpointMonitoring()
        Main.cbBatteryType.Text = "BMS - BYD"
        Assert.False(Main.gbMidPointMonitoring.Enabled)
        Assert.Equal("Disabled", Main.cbMidpointMonitoringEnable.Text)
        Main.cbBatteryType.Text = "Lead Acid Sealed"
        Assert.True(Main.gbMidPointMonitoring.Enabled)
    End Sub

    <Fact>
    Public Sub TheCTRatioFollowsTheExternalContactorCT()
        Main.cbExternalContactorCT.Text = "Disabled"
        ' The ratio box is checked only after EnableOrDisableExternalCTRatio is called, so the
        ' test does not depend on the combo's own event to refresh it.
        Main.EnableOrDisableExternalCTRatio()
        Assert.False(Main.nudExternalCTRatio.Enabled)
        Main.cbExternalContactorCT.Text = "Enabled"
        Main.EnableOrDisableExternalCTRatio()
        Assert.True(Main.nudExternalCTRatio.Enabled)
    End Sub

End Class
