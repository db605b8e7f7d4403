Imports BELRAREX.clsPv2000mk2
Imports BELRAREX.clsSP
Imports BELRAREX.clsSPData
Imports BELRAREX.mBMSModuleDataType
Imports BELRAREX.mDataConfiguration
Imports BELRAREX.mDataConfigLimits
Imports BELRAREX.mDataConfigParameterTypes
Imports BELRAREX.mDataCTConstraints
Imports BELRAREX.mDataDataType
Imports BELRAREX.mDataIO
Imports BELRAREX.mDataScanValueType
Imports BELRAREX.mDataTestType
Imports BELRAREX.mDataType
Imports BELRAREX.mDataDiagnostic

Partial Module mDataDisplay

#Region " Public Constants "

    ''' <summary>
    ''' This is the number of temperature decimal places to which the CanSys and inverter has been scaled. This applies when the user has selected °C.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const TemperatureDecimalPlaces As UShort = 0

    ''' <summary>
    ''' This is the time constant that is used for the power when attempting to display to a reasonable number of significant digits, i.e. real time important power vales are discarded.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const TimeConstantValueForDisplayingPower As Single = 2.0F

    ''' <summary>
    ''' This is the time constant that is used for the load power when attempting to display to a reasonable number of significant digits, i.e. real time important power vales are discarded.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const TimeConstantValueForDisplayingLoadPower As Single = 6.0F

    ''' <summary>
    ''' This is the time constant that is used for the battery current when attempting to display to a reasonable number of significant digits, i.e. real time important values are discarded.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const TimeConstanValuetForDisplayingBatteryCurrent As Single = 2.0F

    ''' <summary>
    ''' This is the time constant that is used for the battery volts when attempting to display to a reasonable number of significant digits, i.e. real time important vales are discarded.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const TimeConstanValuetForDisplayingBatteryVolts As Single = 2.0F

    ''' <summary>
    ''' This is the number of module addresses for which to read.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const BmsModuleAddressesToReadUpdated As Integer = 128

#End Region 'Public Constants

#Region " Private Constants "

    ''' <summary>
    ''' Redeclare the output strings that are displayed when building the relay and optos.
    ''' </summary>
    ''' <remarks></remarks>
    Private NoOutputAssignedString As String
    ''' <summary>
    ''' These fields start with no value, so each is Nothing until it is assigned. Being Private,
    ''' only code in this module, across its partial files, can assign them.
    ''' </summary>
    Private Relay1OutputString As String
    Private Relay2OutputString As String
    Private Relay3OutputString As String
    Private Relay4OutputString As String
    Private Opto1OutputString As String
    Private Opto2OutputString As String
    Private Opto3OutputString As String

    ''' <summary>
    ''' Redeclare the input strings that are displayed when building the optos.
    ''' </summary>
    ''' <remarks></remarks>
    Private Opto1InputString As String
    Private Opto2InputString As String
    Private Opto3InputString As String
    Private Opto4InputString As String

    ''' <summary>
    ''' Redeclare the analog input strings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Analog1InputString As String
    Private Analog2InputString As String


    ''' <summary>
    ''' Redeclare the output strings that are displayed when building the relay and optos. These are the duplicates used for the diagnostic screen. They are duplicated because the diagnostic screen always uses the twin ARM processor control strings as they have the maximum number of possible inputs and outputs.
    ''' </summary>
    ''' <remarks></remarks>
    Private ConfDiagNoOutputAssignedString As String
    ''' <summary>
    ''' The diagnostic set is held in separate fields, so assigning the strings above never changes
    ''' what the diagnostic screen shows, and the reverse.
    ''' </summary>
    Private ConfDiagRelay1OutputString As String
    Private ConfDiagRelay2OutputString As String
    Private ConfDiagRelay3OutputString As String
    Private ConfDiagRelay4OutputString As String
    Private ConfDiagOpto1OutputString As String
    Private ConfDiagOpto2OutputString As String
    Private ConfDiagOpto3OutputString As String

    ''' <summary>
    ''' Redeclare the optos input strings used for the diagnostic screen.
    ''' </summary>
    ''' <remarks></remarks>
    Private ConfDiagOpto1InputString As String
    Private ConfDiagOpto2InputString As String
    Private ConfDiagOpto3InputString As String
    Private ConfDiagOpto4InputString As String
    Private ConfDiagAnalog1InputString As String
    Private ConfDiagAnalog2InputString As String

#End Region 'Private Constants

#Region " Internal Variables And Constants "

    ''' <summary>
    ''' This boolean variable is set to true while the SEO is active.
    ''' </summary>
    ''' <remarks></remarks>
    Friend SeoIsActive As Boolean = False

    ''' <summary>
    ''' Both master and slaves may present certain types of readings from on board current sensors and energy meters. However in grid mode only the L1 reading should be displayed, i.e. on the SP PRO the master and slaves percieve different voltages which must be limited to the one true grid "reading", hence this is hidden. 
    ''' For the reading to be shown its type is considered. Each available voltage and energy meter reading is paired, to form a detectable type, to the phase of the SP PRO. Thus readings may be selectively hidden by phase. 
    ''' As this is on a SP PRO type basis roles are also considered. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend HideReadingForSlaves As Boolean = False
    ''' <summary>
    ''' Both flags start False, so no reading is hidden until something sets them. They are
    ''' independent, so a reading can be hidden by role, by phase, or by both.
    ''' </summary>
    Friend HideReadingForNonL1 As Boolean = False

#End Region 'Internal Variables And Constants

#Region " Private Variables And Constants "

    ''' <summary>
    ''' This variable is set to true when the inverter contains a power meter, either integral or by external connection to a phase.
    ''' </summary>
    ''' <remarks></remarks>
    Friend NetworkPowerMeterExists As Boolean = False

    ''' <summary>
    ''' This boolean flag contains the status of whether all filters should be instantaneously updated rather than an exponential filter. In the case that the meter reading is settling to a constant value the filtering is fast, however when it is a varying signal the filtering is very slow. This variable can be used to force either fast or slow filtering for a signal of interest. When the flag is true then an instantaneous filter is implemented and hence no filtering. When the flag is false then filtering is implemented.
    ''' </summary>
    ''' <remarks></remarks>
    Friend InstantFilterUpdate_QV As Boolean = False
    ''' <summary>
    ''' Each of these has its own flag, so forcing an instant update on one leaves the others
    ''' filtering. All start False, which per the summary means filtering is on by default.
    ''' </summary>
    Friend InstantFilterUpdate_DV_Now As Boolean = False
    Friend InstantFilterUpdate_DV_MultiPhase As Boolean = False
    Friend InstantFilterUpdate_DV_MultiPhase2 As Boolean = False

#End Region 'Private Variables And Constants

#Region " Strings "

    ''' <summary>
    ''' This string contains the inverter is uncommissioned message.
    ''' </summary>
    ''' <remarks></remarks>
    Friend INVERTER_IS_UNCOMMISIONED As String = "The SP PRO has no configuration set." & ControlChars.NewLine & ControlChars.NewLine

    ''' <summary>
    ''' This string contains the inverter firmware does not support current configuration message.
    ''' </summary>
    ''' <remarks></remarks>
    Friend INVERTER_SIC_SIS_MISMATCH As String = "The SP PRO has a firmware that does not support the current configuration." & ControlChars.NewLine & ControlChars.NewLine
    ''' <summary>
    ''' This is the wording for more than one SP PRO. Like the single-unit message, it ends with two
    ''' newlines so the next message starts after a blank line; keep that ending if the text
    ''' changes.
    ''' </summary>
    Friend INVERTER_SIC_SIS_MISMATCH_MULTI As String = "One or more SP PROs has a firmware that does not support its current configuration." & ControlChars.NewLine & ControlChars.NewLine

    ''' <summary>
    ''' This string contains the SEO is active message.
    ''' </summary>
    ''' <remarks></remarks>
    Friend INVERTER_SEO_IS_ACTIVE As String = Trim(fnConvertOperationalEventValueToString(Inverter.clsInverter.OperationalEventValue.SEO_NOT_ALLOWED_DEPRECIATED)) & ControlChars.NewLine & ControlChars.NewLine

#End Region 'Strings

#Region " Data Handling Subroutines The Are Used When Discovering And Configuring "

    ''' <summary>
    ''' This variable is used determine which module of a BMS to read. This uses an index of 1 for the first module in the copper bus bar.
    ''' </summary>
    ''' <remarks></remarks>
    Friend BMSModuleToRead As Integer = 1

    ''' <summary>
    ''' This is the number of modules that are connected to the BMS display.
    ''' </summary>
    ''' <remarks></remarks>
    Friend BmsNumberOfModules As UShort = 0
#End Region 'Data Handling Subroutines The Are Used When Discovering And Configuring

End Module ' mDataDisplay
