' Holds the state of a Windows Forms firmware-update window, declared as part of a partial class.
' It contains the designer's Dispose and control fields, constant file and menu names for the
' firmware images, and fields for resource names and version words. It also holds register index
' constants, user-facing texts, restart wait times, saved unit settings and two reset message
' arrays. The only method declared here is Dispose; the fields are instance state of the form,
' shared by every method of the class.
Imports System.IO
Imports System.IO.Ports

Imports System.Timers
Imports System.Threading

Imports System.Threading.Thread

Imports ZModem

Imports System.Net.NetworkInformation

Imports System.Management


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose sits in Finally so the form's own cleanup still runs if disposing the
        ' component container throws.
        Try
            ' disposing is False when the call comes from the finalizer, and then the managed
            ' container is left alone; the Nothing check also covers a container that was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class bind to these controls; assigning a different
    ''' control to one of these fields moves its handlers to the new control.
    ''' </summary>
    Friend WithEvents tbThisIndex As System.Windows.Forms.TextBox
    Friend WithEvents tbTotalCount As System.Windows.Forms.TextBox
    Friend WithEvents lblOf As System.Windows.Forms.Label
    Friend WithEvents gbSelectMultiPhase As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnIdentify As System.Windows.Forms.Button
    Friend WithEvents chkSendToAll As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents rbSelectSun As System.Windows.Forms.RadioButton
    Friend WithEvents chkDoNotVerify As System.Windows.Forms.CheckBox
    Friend WithEvents btnMakeAllSpproNeedUpdate As System.Windows.Forms.Button
    Friend WithEvents btnMakeAllAccNeedUpdate As System.Windows.Forms.Button
    Friend WithEvents chkSprayAndPray As System.Windows.Forms.CheckBox
    Friend WithEvents lblPhaseLabel As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblSelectAlternateFirmware As Label
    Friend WithEvents cbSelectAlternateFirmware As AntiScrollComboBox

    'Debugging
    Private Debug_DontActuallyWriteFirmware As Boolean

    ''' <summary>
    ''' Both this and HistoricalBinariesTargetName hold the same text, ending in an underscore
    ''' unlike the .bin names below, so editing one does not change the other.
    ''' </summary>
    Private Const SplitFirmwareTargetName As String = "SP_PRO_V12_25_"
    Private Const AccFirmwareTargetName As String = "acc.bin"
    Private Const NonCsipAccFirmwareTargetName As String = "ACC_V5_11.bin"
    Private Const UnifiedFirmwareTargetName As String = "SP_PRO_V14_58.bin"
    Private Const StandaloneFirmwareTargetName As String = "G3Unified.bin"

    Private Const HistoricalBinariesTargetName As String = "SP_PRO_V12_25_"
    Friend SelectHistoricalBinaries As Boolean
    Friend SelectHistoricalBinaries_UserSelected As Boolean

    Friend SelectUnifiedBinary As Boolean
    Friend SelectUnifiedBinary_UserSelected As Boolean

    ''' <summary>
    ''' These menu texts carry the same version numbers as SplitFirmwareTargetName and
    ''' UnifiedFirmwareTargetName, so they need to be changed together when a target changes.
    ''' </summary>
    Private Const SplitFirmwareMenuName As String = "V12.25 for legacy Comms Card"
    Private Const UnifiedFirmwareMenuName As String = "V14.58 for legacy Solar Hybrid"

    Private SplitFirmwareResourceNames As String()
    Private AccFirmwareResourceName As String
    Private NonCsipAccFirmwareResourceName As String
    Private UnifiedFirmwareResourceName As String

    Private StandaloneFirmwareResourceName As String

    Private UnifiedSpproVersion As UInt16
    Private UnifiedSis As UInt16
    Private UnifiedAccVersion As UInt16

    Friend Const FrameName As String = "SP PRO Firmware Update"

#Region " Windows Form Designer generated code "

    Friend ThreadedMessageBoxText As String
    Friend ThreadedMessageBoxIcon As MessageBoxIcon

    Const VersionNumberIndex As UInt16 = 2
    Const ModelNumberIndex As UInt16 = 3
    Const SerialNumberLowWordIndex As UInt16 = 4
    Const SerialNumberHighWordIndex As UInt16 = 5
    Const ProgrammingModeIndex As UInt16 = 6
    Const StringInverterSupportIndex As UInt16 = 7
    Const FirmwareDestinationIndex As UInt16 = 8

    ''' <summary>
    ''' &amp;H40100 is 262,400 and &amp;H3E400 is 255,000, so the SP PRO length is 7,400 larger than
    ''' the ACC length.
    ''' </summary>
    Const FirmwareFileLengthSPPRO As Int32 = &H40100
    Const FirmwareFileLengthACC As Int32 = (&H3E400)

    Private OperationsQty As Integer
    Private OperationsCount As Integer
    Const SingleStep As Integer = 2

    Private FirmwareBinary() As Byte
    Private BinaryAsUShorts() As UInt16
    Private AccBinaryAsUshorts() As UInt16
    Private LoadedBinaryAsUShorts() As UInt16
    Private AllowProgramSPPRO As Boolean
    Private AllowProgramACC As Boolean

    Const EnableResetScheduleText As String = "Set Scheduled Restart"
    Const DisableResetScheduleText As String = "Cancel Scheduled Restart"

    Private ReadyToLoadEmbeddedFW As Boolean
    Private FormIsLoaded As Boolean

    Private Const CONNECTION_LOST As String = "Connection lost. Please close and re-establish connection."

    ''' <summary>
    ''' Each vbCrLf starts a new line of text, so PROGRAM_TEXT_BASIC shows as three lines and
    ''' SCHEDULE_TEXT as two.
    ''' </summary>
    Const PROGRAM_TEXT_ADVANCED As String = "Program SP PRO"
    Const PROGRAM_TEXT_BASIC As String = "Upload firmware" & vbCrLf & "and restart SP PRO" & vbCrLf & " on completion"
    Const SCHEDULE_TEXT As String = "Program SP PRO now" & vbCrLf & "and Restart on schedule"
    Const RESET_TEXT As String = "Restart SP PRO Now"

    Const RESET_WARNING_ADVANCED As String = "Choose whether to restart the SP PRO now or set a scheduled restart." & vbCrLf & "After restarting, the SP PRO may be inaccessible for a few minutes while" & vbCrLf & "the firmware is installing. During this time, the SP PRO alarm may sound."
    Const RESET_WARNING_BASIC As String = "After restarting, the SP PRO may be inaccessible for a few minutes while" & vbCrLf & "the firmware is installing. During this time, the SP PRO alarm may sound."

    Const ADVANCED_TITLE As String = "SP PRO Firmware Update - Manual Operation"
    Const BASIC_TITLE As String = "SP PRO Firmware Update"

    Const SWITCH_TO_BASIC As String = "Switch to Automatic mode..."

    Const INCLUDED As String = "Included "

    ''' <summary>
    ''' Each error text begins with a space, so any text placed in front of it needs no trailing
    ''' space of its own.
    ''' </summary>
    Const ERROR_FAILED_CRC32 As String = " Firmware failed CRC check."
    Const ERROR_FAILED_LENGTH As String = " Firmware is invalid."
    Const ERROR_FAILED_OPEN As String = " Firmware file failed to open."

    ''' <summary>
    ''' How long the restart countdown waits before the unit may be reached again: a plain restart,
    ''' or one that installs new firmware ("a few minutes", as the reset warning says).
    ''' </summary>
    Private TimespanToInstallFirmware_SPPRO As TimeSpan = TimeSpan.FromMinutes(2)
    ''' <summary>
    ''' With these values the ACC wait is one minute longer than the SP PRO wait and three times the
    ''' plain restart wait.
    ''' </summary>
    Private TimespanToInstallFirmware_ACC As TimeSpan = TimeSpan.FromMinutes(3)
    Private TimespanToRestart_SPPROandACC As TimeSpan = TimeSpan.FromMinutes(1)
    Private TimeToRestart As DateTime

    ''' <summary>
    ''' These start False as Boolean fields do by default, unlike the two CRC flags below, which are
    ''' explicitly initialised to True.
    ''' </summary>
    Private MustWaitToInstallFirmwareForSPPRO As Boolean
    Private MustWaitToInstallFirmwareForACC As Boolean
    ''' <summary>
    ''' Both units work out the CRC of their buffer: the comms card's blank check reads it too.
    ''' </summary>
    Private WillPerformCrcOnFirmwareForSPPRO As Boolean = True
    Private WillPerformCrcOnFirmwareForACC As Boolean = True

    Private ProgramStartTime As DateTime

#End Region

    Private MultiPhaseGatewayIdOnFormLoad As UInt16
    Private LegacyMultiplePhaseSetting As UInt16
    Private LegacyEconoModeSetting As UInt16
    Private BatteryTypeSetting As UInt16
    Private BatterylessSetting As UInt16
    Private FrequencySetting As UInt16
    Private ShuntsOnL2L3L4() As UInt16
    Private AEMORideThroughSetting As UInt16

    ''' <summary>
    ''' The reset sent by ForceReset and ForceEthernetReset: &amp;HB055 written to the unit's remote
    ''' reset word, as the per-unit multi-phase reset writes it. The whole-structure frame is given
    ''' nowhere else (its note at ForceReset is garbled), so it is the same frame.
    ''' </summary>
    Private StandardResetMsg() As Byte = fnRemoteResetMessage()
    ''' <summary>
    ''' Field initializers run when the form is constructed, before the constructor body, so
    ''' fnRemoteResetMessage is called once for each of these two fields.
    ''' </summary>
    Private ResetAllInvertersMsg() As Byte = fnRemoteResetMessage()

End Class
