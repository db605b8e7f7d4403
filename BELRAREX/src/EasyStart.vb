<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, so Handles clauses in this class can bind to this control's events.
    ''' Assigning a different control to the field later moves those handlers to the new instance
    ''' and detaches them from the old one.
    ''' </summary>
    Friend WithEvents rbACFronius As System.Windows.Forms.RadioButton
    Friend WithEvents lblMinConfigRequired As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept within Minimum and Maximum. Setting it in code to a
    ''' number outside that range throws ArgumentOutOfRangeException rather than clamping it.
    ''' </summary>
    Friend WithEvents nudBatteryCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBatteryQty As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareUpdate As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hiding this Panel or disabling it also hides or disables every control placed inside it,
    ''' without changing each child's own property.
    ''' </summary>
    Friend WithEvents PanelFU As System.Windows.Forms.Panel
    Friend WithEvents lblDCMustBeOnFU As System.Windows.Forms.Label
    Friend WithEvents cbUSBDevicesFU As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblUserAccessPasswordFU As System.Windows.Forms.Label
    Friend WithEvents tbUserAccessPasswordFU As System.Windows.Forms.TextBox
    Friend WithEvents btnConnectAndUpdate As System.Windows.Forms.Button
    Friend WithEvents lblStepFU As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    ''' <summary>
    ''' RadioButtons with AutoCheck on act as one exclusive group only when they share a parent
    ''' container. Moving one of these into another container lets both be checked at once.
    ''' </summary>
    Friend WithEvents gbMultiPhase As System.Windows.Forms.GroupBox
    Friend WithEvents rbMultiPhase As System.Windows.Forms.RadioButton
    Friend WithEvents rbSingle As System.Windows.Forms.RadioButton
    Friend WithEvents cbMultiPhase As System.Windows.Forms.ComboBox
    Friend WithEvents gbModel As System.Windows.Forms.GroupBox
    Friend WithEvents rbACSelectSun As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents gbACGridInvertersPerPhase As System.Windows.Forms.GroupBox
    Friend WithEvents nudNoKacosL4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudNoKacosL3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudNoKacosL2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNoKacosL4 As System.Windows.Forms.Label
    Friend WithEvents lblNoKacosL3 As System.Windows.Forms.Label
    Friend WithEvents lblNoKacosL2 As System.Windows.Forms.Label
    Friend WithEvents lblNoKacosL1 As System.Windows.Forms.Label
    Friend WithEvents gbACGridPhases As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This pair and rbMultiPhase/rbSingle are separate fields. Checking one radio button here has
    ''' no effect on the other pair unless they share a container.
    ''' </summary>
    Friend WithEvents rbACPhaseSingle As System.Windows.Forms.RadioButton
    Friend WithEvents rbACPhaseThree As System.Windows.Forms.RadioButton
    Friend WithEvents gbACGridInverterFamily As System.Windows.Forms.GroupBox
    Friend WithEvents lblStep4 As System.Windows.Forms.Label
    Friend WithEvents lblMaxDCManaged As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblNoOfMppt As System.Windows.Forms.Label
    ''' <summary>
    ''' Value is Decimal. If a fractional value is ever set, CInt rounds it half to even, so 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Friend WithEvents nudMpptNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbDCManaged As System.Windows.Forms.RadioButton
    Friend WithEvents lblAcManagedPhaseError As System.Windows.Forms.Label
    Friend WithEvents lblACPhaseThree As System.Windows.Forms.Label
    Friend WithEvents gbACKacoYearOfManufacture As System.Windows.Forms.GroupBox
    Friend WithEvents rbACKaco2014 As System.Windows.Forms.RadioButton
    Friend WithEvents rbACKaco2013 As System.Windows.Forms.RadioButton
    Friend WithEvents gbACAbb As System.Windows.Forms.GroupBox
    Friend WithEvents rbACAbbUno As System.Windows.Forms.RadioButton
    Friend WithEvents rbACAbbPvi As System.Windows.Forms.RadioButton
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents chkGFGB As System.Windows.Forms.CheckBox
    Friend WithEvents lblStep6 As System.Windows.Forms.Label
    ''' <summary>
    ''' The start and stop controls are independent NumericUpDowns. Nothing in them keeps one value
    ''' above or below the other, so any required ordering has to be checked separately.
    ''' </summary>
    Friend WithEvents nudGenStartSoC As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudGenStopSoC As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExtCTRatio As System.Windows.Forms.Label
    Friend WithEvents nudExtCTRatio As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExtCT_A5A As System.Windows.Forms.Label
    Friend WithEvents rbSolarHybrid As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblStorm As System.Windows.Forms.Label
    Friend WithEvents chkStorm As System.Windows.Forms.CheckBox
    Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
    Friend WithEvents chkBMSBatteryDischargeSurge As System.Windows.Forms.CheckBox
    Friend WithEvents rbACGen24 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Disabling or hiding this control leaves its Value unchanged, so a value entered earlier is
    ''' still readable after chkPeriodicCharge is cleared.
    ''' </summary>
    Friend WithEvents nudPeriodicChargeDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPeriodicCharge As System.Windows.Forms.CheckBox
    Friend WithEvents lblPeriodicCharge As System.Windows.Forms.Label
    Friend WithEvents lblPeriodicChargeDays As System.Windows.Forms.Label
    Friend WithEvents chkWeeklyRecharge As System.Windows.Forms.CheckBox
    Friend WithEvents lblGeneratorUndersize As System.Windows.Forms.Label
    ''' <summary>
    ''' These two radio buttons exclude each other only if they sit in the same container, such as
    ''' gbPeriodicCharge.
    ''' </summary>
    Friend WithEvents rbPeriodicChargeEqualise As System.Windows.Forms.RadioButton
    Friend WithEvents rbPeriodicChargeFloat As System.Windows.Forms.RadioButton
    Friend WithEvents lblPeriodicCharge2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to events raised by this object.
    ''' </summary>
    Friend ImportedWizard As WizardResult
    Friend WithEvents gbPeriodicCharge As System.Windows.Forms.GroupBox


    ''' <summary>
    ''' Stored as Decimal, the same type as NumericUpDown.Maximum, so it can be assigned there
    ''' without conversion.
    ''' </summary>
    Private MaxTransferKW_MaxValue As Decimal
    ''' <summary>
    ''' These are Single. In VB, combining Single with Decimal gives a Single result, so storing
    ''' such a result back in a Decimal field needs CDec under Option Strict On.
    ''' </summary>
    Private MaxGenSize As Single
    Private BestGenSize As Single
    Private MinGenSize As Single
    ''' <summary>
    ''' 0.5 is exactly representable in binary floating point, so multiplying or halving by it adds
    ''' no rounding error of its own.
    ''' </summary>
    Private Const IslandingPowerForAbbPvi As Single = 0.5
    ''' <summary>
    ''' A fraction rather than a whole percentage like the MaxChargePercent constants: multiply by
    ''' it directly, without dividing by 100.
    ''' </summary>
    Private Const GeneratorMinimumLoad As Single = 0.3     '30% 
    ''' <summary>
    ''' Holds Decimal 0 until it is assigned. Dividing by it before then throws
    ''' DivideByZeroException, because Decimal division by zero raises that error instead of
    ''' returning infinity.
    ''' </summary>
    Private SupportRatingAtCRating As Decimal

    'battery types
    Private Const BatteryCRatingLithium As Single = 3

    ''' <summary>
    ''' At 1.0 this factor leaves any value it multiplies unchanged; changing it scales every result
    ''' that uses it.
    ''' </summary>
    Private Const BatteryThermalBackoffFactor As Single = 1.0
    ''' <summary>
    ''' Whole percentages, so 60 means 60% and has to be divided by 100 before use as a factor; the
    ''' lithium value of 200 is above 100.
    ''' </summary>
    Private Const MaxChargePercentLead As Integer = 60
    ''' <summary>
    ''' The / operator on these Integers gives a Double, so 60 / 100 is 0.6 and 200 / 100 is 2.
    ''' Integer division with \ truncates, so 60 \ 100 gives 0 and 200 \ 100 gives 2.
    ''' </summary>
    Private Const MaxChargePercentLithium As Integer = 200
    ''' <summary>
    ''' Greater than one: multiplying by it raises a value by a quarter, 8 becoming 10, and dividing
    ''' by it takes a value to 80%, 10 becoming 8.
    ''' </summary>
    Private Const PowerFactor As Single = 1.25

    'selected battery type
    Private SelectedBatteryKit As BatteryKit

    ''' <summary>
    ''' A Private Const, fixed at compile time and visible only inside this class. An = comparison
    ''' against it is case-sensitive and ordinal under the default Option Compare Binary.
    ''' </summary>
    Private Const ComboSelectText As String = "Select from list..."
    ''' <summary>
    ''' The angle brackets are literal characters in the text, so a match must include them.
    ''' </summary>
    Private Const NoDevicesText As String = "<No devices detected>"

    ''' <summary>
    ''' Not initialised here, so it is Nothing until assigned. Calling a member on it before then
    ''' throws NullReferenceException.
    ''' </summary>
    Private ESGMRU As ESGMRUManager

    ''' <summary>
    ''' Friend, so other classes in the same assembly can read this limit.
    ''' </summary>
    Friend Const MaxFilenameDisplayLength As Integer = 50

#Region "myGrid class definitions"

    ''' <summary>
    ''' Each name carries the full text including the myGrid prefix, so a comparison with a bare
    ''' model code will not match.
    ''' </summary>
    Private Const MG008024S6 As String = "myGrid MG008024-S6"
    ''' <summary>
    ''' The S6 names share one pattern: six digits, a hyphen and S6. None of them has a -1
    ''' counterpart among the constants below.
    ''' </summary>
    Private Const MG016024S6 As String = "myGrid MG016024-S6"
    Private Const MG016048S6 As String = "myGrid MG016048-S6"
    Private Const MG032048S6 As String = "myGrid MG032048-S6"
    Private Const MG040120S6 As String = "myGrid MG040120-S6"
    Private Const MG080120S6 As String = "myGrid MG080120-S6"

    Private Const MG0240A As String = "myGrid MG0240A"
    Private Const MG0240B As String = "myGrid MG0240B"
    Private Const MG0241A As String = "myGrid MG0241A"
    Private Const MG0241B As String = "myGrid MG0241B"
    Private Const MG0481A As String = "myGrid MG0481A"
    Private Const MG0481B As String = "myGrid MG0481B"
    Private Const MG0482A As String = "myGrid MG0482A"
    Private Const MG0482B As String = "myGrid MG0482B"
    ''' <summary>
    ''' Of the four-digit codes, only MG1200 and MG1202 have a C variant. Each of the others stops
    ''' at B.
    ''' </summary>
    Private Const MG1200A As String = "myGrid MG1200A"
    Private Const MG1200B As String = "myGrid MG1200B"
    Private Const MG1200C As String = "myGrid MG1200C"
    Private Const MG1201A As String = "myGrid MG1201A"
    Private Const MG1201B As String = "myGrid MG1201B"
    Private Const MG1202A As String = "myGrid MG1202A"
    Private Const MG1202B As String = "myGrid MG1202B"
    Private Const MG1202C As String = "myGrid MG1202C"


    ''' <summary>
    ''' The -1 variants are separate strings from the names above; a match on one never matches the
    ''' other.
    ''' </summary>
    Private Const MG0240A1 As String = "myGrid MG0240A-1"
    ''' <summary>
    ''' The -1 forms exist only for the 0240, 0241, 0481, 0482 and 1201 codes, in A and B. MG1200
    ''' and MG1202 have none.
    ''' </summary>
    Private Const MG0240B1 As String = "myGrid MG0240B-1"
    Private Const MG0241A1 As String = "myGrid MG0241A-1"
    Private Const MG0241B1 As String = "myGrid MG0241B-1"
    Private Const MG0481A1 As String = "myGrid MG0481A-1"
    Private Const MG0481B1 As String = "myGrid MG0481B-1"
    Private Const MG0482A1 As String = "myGrid MG0482A-1"
    Private Const MG0482B1 As String = "myGrid MG0482B-1"
    Private Const MG1201A1 As String = "myGrid MG1201A-1"
    Private Const MG1201B1 As String = "myGrid MG1201B-1"


#End Region

    ''' <summary>
    ''' Both are Integer fields that start at 0. Until something sets them, the minimum and maximum
    ''' are equal.
    ''' </summary>
    Private MaxBatteryModules As Integer
    Private MinBatteryModules As Integer

#Region "Battery class definitions"

    'RESU models
    Private Const RESU3 As String = "LG Energy Solutions RESU3.3"
    ''' <summary>
    ''' Every RESU name starts with the same maker prefix and a single space. Text without that
    ''' prefix will not equal any of these constants.
    ''' </summary>
    Private Const RESU6 As String = "LG Energy Solutions RESU6.5"
    Private Const RESU10 As String = "LG Energy Solutions RESU10"
    Private Const RESU12 As String = "LG Energy Solutions RESU12"
    Private Const RESU13 As String = "LG Energy Solutions RESU13"

    ''' <summary>
    ''' Pairs join two model names with a plus sign and no spaces; in each mixed pair the larger
    ''' unit is written first, so a match has to use that exact order.
    ''' </summary>
    Private Const RESU3_3 As String = "LG Energy Solutions RESU3.3+RESU3.3"
    ''' <summary>
    ''' The same-model pairs repeat the full model text after the plus sign, so the decimal point in
    ''' 3.3 and 6.5 appears twice.
    ''' </summary>
    Private Const RESU6_6 As String = "LG Energy Solutions RESU6.5+RESU6.5"
    Private Const RESU10_10 As String = "LG Energy Solutions RESU10+RESU10"
    Private Const RESU12_12 As String = "LG Energy Solutions RESU12+RESU12"
    Private Const RESU13_13 As String = "LG Energy Solutions RESU13+RESU13"

    ''' <summary>
    ''' Only three mixed pairs are defined, all drawn from 3.3, 6.5 and 10. Pairings that involve 12
    ''' or 13 have no constant.
    ''' </summary>
    Private Const RESU6_3 As String = "LG Energy Solutions RESU6.5+RESU3.3"
    Private Const RESU10_3 As String = "LG Energy Solutions RESU10+RESU3.3"
    Private Const RESU10_6 As String = "LG Energy Solutions RESU10+RESU6.5"

    'RACK models
    Private Const M4863P3S4 As String = "LG Energy Solutions M4863P3S4"
    Private Const M4863P3S5 As String = "LG Energy Solutions M4863P3S5"
    Private Const M48126P3S7 As String = "LG Energy Solutions M48126P3S7"

    ''' <summary>
    ''' The value 10 matches ZBM2_MaxDevices, but the two are separate constants, so changing one
    ''' leaves the other as it is.
    ''' </summary>
    Private Const LGRack_MaxDevices As Integer = 10

    'RedFlow
    Private Const ZBM2 As String = "RedFlow ZBM2"
    Private Const ZBM2_MaxDevices As Integer = 10

    'Pylontech
    Private Const Pylon_US2000 As String = "Pylontech US2000"
    Private Const Pylon_US3000 As String = "Pylontech US3000"
    Private Const Pylon_US3000C As String = "Pylontech US3000C"
    Private Const Pylon_US5000B As String = "Pylontech US5000B"

    ''' <summary>
    ''' The two Pylontech limits are 48 and 96, the second exactly twice the first. The code here
    ''' does not say which model name pairs with which limit.
    ''' </summary>
    Private Const PylonUS_MaxDevices As Integer = 48
    Private Const PylonUSC_MaxDevices As Integer = 96

    'genZ
    Private Const GenZ_040 As String = "genZ GC48V-040LFP"
    Private Const GenZ_060 As String = "genZ GC48V-060LFP"
    ''' <summary>
    ''' At 100 this is the third-largest device limit in this region, below PowerPlus_MaxDevices
    ''' (5000) and Cegasa_MaxDevices (288).
    ''' </summary>
    Private Const GenZ_MaxDevices As Integer = 100

    'sonnen
    Private Const SONNEN_6 As String = "Sonnenschein@Home Lithium 6.8"
    Private Const SONNEN_9 As String = "Sonnenschein@Home Lithium 9.0"
    ''' <summary>
    ''' This limit is 12, the same as BBOX035_MaxDevices. They are still separate constants.
    ''' </summary>
    Private Const SONNEN_69_MaxDevices As Integer = 12

    'BYD B-Plus
    Private Const BBOX025 As String = "BYD B-Plus 2.5 Module"
    Private Const BBOX035 As String = "BYD B-Plus L 3.5 Module"
    Private Const BBOX035_MaxDevices As Integer = 12

    'BYD B-Box Pro
    Private Const BBOX138 As String = "BYD Battery-Box Pro 13.8"
    ''' <summary>
    ''' No MaxDevices constant is declared alongside the two Battery-Box Pro names.
    ''' </summary>
    Private Const BBOX165 As String = "BYD Battery-Box Pro 16.5"

    'BYD Premium LVL/LVS
    Private Const BLVL154 As String = "BYD Premium LVL 15.4"
    ''' <summary>
    ''' The three names share the prefix BYD, but they do not share a common model text: two say
    ''' Premium, and the Flex name has no Premium in it.
    ''' </summary>
    Private Const BLVS040 As String = "BYD Premium LVS 4.0"
    Private Const BLVFLEX5 As String = "BYD LV Flex 5.0"

    ''' <summary>
    ''' One limit of 64 shared by three model names, so changing it changes the limit for all three.
    ''' </summary>
    Private Const BLVL154_LVS040_LVFLEX5_MaxDevices As Integer = 64

    'BYD B-Box
    Private Const BBOX050 As String = "BYD B-Box 5.0"
    Private Const BBOX075 As String = "BYD B-Box 7.5"
    Private Const BBOX100 As String = "BYD B-Box 10.0"
    Private Const BBOX125 As String = "BYD B-Box 12.5"
    ''' <summary>
    ''' At 32, this is the same as Murata_MaxDevices, which is declared separately.
    ''' </summary>
    Private Const BBOX_MaxDevices As Integer = 32

    'PowerPlus
    Private Const PowerPlus_2433P As String = "PowerPlus LiFe2433P"
    Private Const PowerPlus_4833P As String = "PowerPlus LiFe4833P"
    Private Const PowerPlus_4838P As String = "PowerPlus LiFe4838P"
    Private Const PowerPlus_4840P As String = "PowerPlus Eco4840P"
    Private Const PowerPlus_12033P As String = "PowerPlus LiFe12033P"
    ''' <summary>
    ''' At 5000, this limit is far above every other MaxDevices constant here, the next largest
    ''' being 288.
    ''' </summary>
    Private Const PowerPlus_MaxDevices As Integer = 5000

    'Cegasa
    Private Const Cegasa48_PRO_P_280 As String = "Cegasa eBick PRO-P 280"
    ''' <summary>
    ''' The Dalsalio names sit in the Cegasa group and begin with a different maker prefix. A test
    ''' on the Cegasa prefix alone will not match them.
    ''' </summary>
    Private Const SELECTCELL280P As String = "Dalsalio SelectCell280P"
    Private Const Cegasa_PRO_S_180 As String = "Cegasa eBick PRO-S 180"
    Private Const Cegasa_PRO_S_280 As String = "Cegasa eBick PRO-S 280"
    Private Const SELECTCELL280S As String = "Dalsalio SelectCell280S"
    Private Const SELECTCELL280E As String = "Dalsalio SelectCell280E"
    ''' <summary>
    ''' At 288, this is the second-largest device limit in this region, after PowerPlus.
    ''' </summary>
    Private Const Cegasa_MaxDevices As Integer = 288

    'Ecoult
    Private Const Ecoult_model1 As String = "Ecoult Battery"

    'Murata
    Private Const Murata_IJ1101M As String = "Murata IJ1101M"
    ''' <summary>
    ''' Murata_MaxDevices and BBOX_MaxDevices both have the value 32.
    ''' </summary>
    Private Const Murata_MaxDevices As Integer = 32

    'ZYC
    Private Const ZycSimpo5000 As String = "ZYC Simpo 5000"
    ''' <summary>
    ''' At 64, this equals the shared BYD LVL/LVS/Flex limit but is declared separately.
    ''' </summary>
    Private Const Zyc_MaxDevices As Integer = 64

    'Dyness
    Private Const Dyness_PBP200 As String = "Dyness PowerBox Pro"
    ''' <summary>
    ''' At 5, this is the smallest MaxDevices constant in this region.
    ''' </summary>
    Private Const Dyness_MaxDevices As Integer = 5

    'Discover
    Private Const Discover5120 As String = "Discover AES Rackmount 48-48-5120-H"
    ''' <summary>
    ''' At 35, this lies between the limits of 32 and 48. It is the only one here that is not a
    ''' multiple of 4.
    ''' </summary>
    Private Const Discover_MaxDevices As Integer = 35

    'battery ranges


#End Region

End Class
