Imports System.Drawing.Color
Imports System.Math
Imports System.ComponentModel
Partial Class EasyStart
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private isGS_ECO As Boolean = False

    Private MaxACSolar As Decimal = 0



      Private Islanding As Decimal = 0


    Private MaxGeneric As Decimal = 0

    Private Max25Rating As Decimal = 0

    Private Max40Rating As Decimal = 0

    Private Volts As Single = 0F


    Private NominalInverterVoltage As Single = 0F

    Private MaxBatterykW As Decimal = 0

    Private MaxChargekW As Decimal = 0

    Private MaxDCkW As Decimal = 0


    Private MpptExcessDCkW As Decimal = 0


    Private MinimumBatteryAH As Integer = 0

    Private MaximumBatteryAH As Integer = MaximumBatteryAHSetting
    Private Const MaximumBatteryAHSetting As Integer = 60000


    Private MaxTransferKW As Integer = 0

    Private GridInputLimitKW As Decimal = 0

    Private GridExportLimitKW As Decimal = 0

    Private ModelName As String = ""

    Private NumberOfInvertersPerPhase As Integer = 1

    Private NumberOfInvertersInSystem As Integer = 1

    Private NumberOfPhasesInSystem As Integer = 1

    Private NumberOfPhasesInIdealGenerator As Integer = 1

    Private NumberOfPhasesInActualGenerator As Integer = 1

    Private NumberOfPhasesForGeneratorPowerCalc As Integer = 1


    Private NumberOfPhasesWithACSolar As Integer = 1

    Private NumberOfPhasesWithUnmanagedDCSolar As Integer = 1

    Private ExternalContactorIsRequired As Boolean = False


    Private BatteryCRatingLGChem As Single = 1.5
    Private BatteryCRating As Single = BatteryCRatingLead


    Private SelectedBatteryIsLithiumModule As Boolean = False


    Private SelectedBatteryKitIsManagedWithBMS As Boolean = False

    Private USBRefreshing As Boolean = False
    Private _PER_PHASE As String = "" '"per phase"
    Private _PER_INVERTER As String = "" '"per inverter"

    Private UserHasChangedMaxSupport As Boolean = False
    Private COLOUR_CLICK_HIGHLIGHT As System.Drawing.Color = System.Drawing.Color.Red
    Private Shared ReadOnly COLOUR_BAD As System.Drawing.Color = System.Drawing.Color.Red
    Private COLOUR_WARN As System.Drawing.Color = System.Drawing.Color.DarkOrange
    Private Shared ReadOnly COLOUR_BLUE As System.Drawing.Color = System.Drawing.Color.Blue
    Private Shared ReadOnly COLOUR_NORMAL As System.Drawing.Color = System.Drawing.SystemColors.ControlText

    Private ConfigVersionMinimumRequired As UInt16 = 0


    Private SPMC482 As String = SP_PRO_ModelNumbers(0)
    Private SPMC481 As String = SP_PRO_ModelNumbers(1)
    Private SPMC241 As String = SP_PRO_ModelNumbers(2)
    Private SPLC1202 As String = SP_PRO_ModelNumbers(3)
    Private SPMC1201 As String = SP_PRO_ModelNumbers(4)
    Private SPMC240 As String = SP_PRO_ModelNumbers(5)
    Private SPLC1201 As String = SP_PRO_ModelNumbers(6)
    Private SPLC1200 As String = SP_PRO_ModelNumbers(7)
    Private SPMC480 As String = SP_PRO_ModelNumbers(8)






    Private LG_RESU_RANGE As String() = {RESU3,
    RESU3_3,
    RESU6,
    RESU6_3,
    RESU6_6,
    RESU10,
    RESU10_3,
    RESU10_6,
    RESU10_10,
    RESU12,
    RESU12_12,
    RESU13,
    RESU13_13}

    Private LG_RACK_RANGE As String() = {M4863P3S4,
        M4863P3S5,
        M48126P3S7}


    Private BYD_RANGE As String() = {BBOX025,
    BBOX035,
    BBOX138,
    BLVL154,
    BLVS040,
    BLVFLEX5}

    Private SONNEN_RANGE As String() = {SONNEN_6,
    SONNEN_9}

    Private ZCELL_RANGE As String() = {ZBM2}

    Private PYLON_RANGE As String() = {Pylon_US2000,
    Pylon_US3000,
    Pylon_US3000C,
    Pylon_US5000B}

    Private GENZ_RANGE As String() = {GenZ_040,
    GenZ_060}

    Private Config42_24V_RANGE As String() = {PowerPlus_2433P}

    Private Config42_48V_RANGE As String() = {
        Cegasa48_PRO_P_280,
        PowerPlus_4833P,
        PowerPlus_4838P,
        PowerPlus_4840P,
        Murata_IJ1101M}

    Private Config42_120V_RANGE As String() = {
        SELECTCELL280E,
        Cegasa_PRO_S_180,
        Cegasa_PRO_S_280,
        PowerPlus_12033P}


    Private Config47_48V_RANGE As String() = {
        ZycSimpo5000, Discover5120}


End Class
