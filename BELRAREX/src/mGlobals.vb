Option Explicit On
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Management

''' <summary>
''' Every member of a Module is shared across the whole program. Nothing here synchronises access,
''' so the wait loops further down only see new values because they keep polling and pumping UI
''' messages while other code runs.
''' </summary>
Module mGLOBALS
    ''' <summary>
    ''' Outgoing request queue shared by every helper in this module. They add requests with
    ''' AddRequestToEnd, AddReadRequestToEnd or AddWriteRequestToEnd and treat a request as sent
    ''' once IsInBuffer no longer finds it. After each change of multiphase destination, the token
    ''' functions set its Open property back to True.
    ''' </summary>
    Friend TXBuffer As clsSendBuffer
    Friend msgboxOnNewThread As clsMessageBoxOnNewThread
    Friend objHelpView As fclsPDFHelpViewer
    Friend start As DateTime
    Friend finish As DateTime
    Friend elapsed As TimeSpan

    '***************************************
    'This must be set to false for end user builds
    Friend Const DebugMode As Boolean = False 'set this to false after debugging !!!!!!!!!
    '***************************************
    Friend Const RENAME As Boolean = False
    Friend Include_MPPT As Boolean
    ''' <summary>
    ''' Compile-time build switches. Because they are Const, every test on them is fixed when the
    ''' program is built, and changing one needs a rebuild.
    ''' </summary>
    Friend Const IsDevelopmentBuild As Boolean = False
    Friend Const IsBeta As Boolean = False
    Friend Const AllowedToCheckForUpdates As Boolean = True
    Friend Const BetaMaxAge As Integer = 90
    Friend Const NativeUSBFixes As Boolean = True
    Friend AllowPhaseFollowers As Boolean
    Friend Const AllowMondoUbiLite As Boolean = True
    Friend Const AllowSPLWImport As Boolean = False
    ''' <summary>
    ''' Unlike the Const switches around them, these feature flags are ordinary fields. They start
    ''' as False and can be changed while the program runs.
    ''' </summary>
    Friend ShowBMSSurge As Boolean
    Friend AllowPhaseConverter As Boolean
    Friend AllowAMPModelDiversity As Boolean
    Friend DavesGui As Boolean
    Friend BuildDate As DateTime
    Friend SoftwareAge As Long

    ''' <summary>
    ''' BelraRex_FullVersion is 0, the value SoftwareMode holds until it is assigned.
    ''' </summary>
    Friend Enum enSoftwareMode As Byte
        BelraRex_FullVersion
        SoftwareShutdown
        Splash
    End Enum

    Friend SoftwareMode As enSoftwareMode

    'TESTING FOR COPY PASTE
    Friend gbkaco_1_OEM_Text As String
    Friend lblNowAcPowerKaco1_OEM_text As String
    Friend lblTodayAcEnergyKaco1_OEM_text As String


#Region "Shared and public constants"

    ''' <summary>
    ''' SoftwareName is also the caption of the message boxes raised by fnTakeToken and
    ''' fnReturnToken, so changing it changes those dialogs too.
    ''' </summary>
    Friend Const SoftwareName As String = "BELRAREX"
    Friend Const InverterName As String = "SP PRO"
    Friend Const AccName As String = "Comms Card"
    Friend Const OEMCompanyName As String = "Dalsalio" 'used for OEM version of BelraRex
    Friend Const MobileAppName As String = "Mobile App"
    Friend Const DefaultModel As String = "SPMC482"


    ''' <summary>
    ''' Web locations for the support page and for the published version text. The query-string IDs
    ''' further down begin with "?" and so belong after such an address.
    ''' </summary>
    Friend Const PCSoftwareSupportWebPage As String = "https://www.dalsalio.example/belrarex"
    Friend Const PCSoftwareVersionWebPage As String = "https://www.dalsalio.example/software/belrarex_version.txt"

    ''' <summary>
    ''' Ends with a backslash, so a sub-key name can be appended directly to build a full registry
    ''' path.
    ''' </summary>
    Friend Const RegistryTitle As String = "Dalsalio\BELRAREX\"
    Friend Const PerformanceViewerFileName As String = "SPPRO Performance Data Viewer.xls"
    ''' <summary>
    ''' This text is reused by USB_FTDI_ProductID_SPPRO and by DefaultLoginPassword, so changing it
    ''' changes the USB product match and the default login password at the same time.
    ''' </summary>
    Friend Const UsbOemProductIdenfifier As String = "Dalsalio SP PRO"


    Friend Const SPPROManual_DocID As String = "OI0003"
    Friend Const SPPROGOManual_DocID As String = "OI0008"
    Friend Const BELRAREXManual_DocID As String = "OI0005"
    Friend Const MigratingLegacySettingsManual_DocID As String = "TB0004"

    'for live version to check web version
    Friend Const AllowWebUpdateChecking As Boolean = True
    Friend Const AMP As String = "Advanced Multiphase"
    Friend Const POWERCHAIN As String = "Powerchain"
    ''' <summary>
    ''' optSelectLive and OptSelectLive2 further down are defined as these two names. Renaming one
    ''' here therefore changes the combo-box text that GetCurrentConnectionType has to match.
    ''' </summary>
    Friend Const SelectLiveName As String = "Select.live"
    Friend Const MondoUbiLiteName As String = "Select.live 2"
    Friend Const MondoUbiLiteUATName As String = "Ubi Lite UAT"
    Friend Const EmaxxName As String = "E-Maxx"

#End Region

#Region "Shared and public variables"

    Friend SoftwareTitle As String
    Friend FullSoftwareVersion As String
    Friend PartialSoftwareVersion As String
    Friend WebCompareSoftwareVersion As String
    ''' <summary>
    ''' Both IDs end in "=V", so a version string appended after either one reads as V followed by
    ''' the version number.
    ''' </summary>
    Friend Const WebCompareVersionID As String = "?BELRAREX=V" 'one for checking for version on internet
    Friend Const WebSupportVersionID As String = "?Help&BELRAREX=V" 'one for web support page

    Friend UnknownVersion As Version
    ''' <summary>
    ''' Flag for a comparison between the local version and the web version. It starts as False
    ''' until it is set.
    ''' </summary>
    Friend NeedToCompareWebUpdates As Boolean

    ''' <summary>
    ''' Configuration-settings format numbers, each equal to the number in its name. Code compares
    ''' InverterConfigurationSettingsVersionNumber with them; for example, SelectFrontPanelType only
    ''' uses the blue colour scheme when that number is ConfigurationRelease25 (25) or higher.
    ''' </summary>
    Friend Const ConfigurationSettingsVersionNumberForOldInstalls As UInt16 = 13
    Friend Const ConfigurationRelease14 As UInt16 = 14
    Friend Const ConfigurationRelease15 As UInt16 = 15
    Friend Const ConfigurationRelease16 As UInt16 = 16
    Friend Const ConfigurationRelease17 As UInt16 = 17
    Friend Const ConfigurationRelease18 As UInt16 = 18
    Friend Const ConfigurationRelease19 As UInt16 = 19
    Friend Const ConfigurationRelease20 As UInt16 = 20
    Friend Const ConfigurationRelease21 As UInt16 = 21
    Friend Const ConfigurationRelease22 As UInt16 = 22
    Friend Const ConfigurationRelease23 As UInt16 = 23
    Friend Const ConfigurationRelease24 As UInt16 = 24
    Friend Const ConfigurationRelease25 As UInt16 = 25
    Friend Const ConfigurationRelease26 As UInt16 = 26
    Friend Const ConfigurationRelease27 As UInt16 = 27
    Friend Const ConfigurationRelease28 As UInt16 = 28
    Friend Const ConfigurationRelease29 As UInt16 = 29
    Friend Const ConfigurationRelease30 As UInt16 = 30
    Friend Const ConfigurationRelease31 As UInt16 = 31
    Friend Const ConfigurationRelease32 As UInt16 = 32
    Friend Const ConfigurationRelease33 As UInt16 = 33
    Friend Const ConfigurationRelease34 As UInt16 = 34
    Friend Const ConfigurationRelease35 As UInt16 = 35
    Friend Const ConfigurationRelease36 As UInt16 = 36
    Friend Const ConfigurationRelease37 As UInt16 = 37
    Friend Const ConfigurationRelease38 As UInt16 = 38
    Friend Const ConfigurationRelease39 As UInt16 = 39
    Friend Const ConfigurationRelease40 As UInt16 = 40
    Friend Const ConfigurationRelease41 As UInt16 = 41
    Friend Const ConfigurationRelease42 As UInt16 = 42
    Friend Const ConfigurationRelease43 As UInt16 = 43
    Friend Const ConfigurationRelease44 As UInt16 = 44
    Friend Const ConfigurationRelease45 As UInt16 = 45
    Friend Const ConfigurationRelease46 As UInt16 = 46
    Friend Const ConfigurationRelease47 As UInt16 = 47
    Friend Const ConfigurationRelease48 As UInt16 = 48
    ''' <summary>
    ''' Memory-map format numbers for comparing with InverterMemoryMapVersionNumber. The values
    ''' defined are 10, 13, 15 to 31 and 33, and each one equals the number in its name.
    ''' </summary>
    Friend Const MemoryMapVersionNumber10ForOldInstalls As UInt16 = 10
    Friend Const MemoryMapVersionNumber13ForLiveKacoData As UInt16 = 13
    Friend Const MemoryMapVersionNumber15ForFactoryExportLimitOrBatteryless As UInt16 = 15
    Friend Const MemoryMapVersionNumber16ForSeoAndCommissioned As UInt16 = 16
    Friend Const MemoryMapVersionNumber17ForSplitFirmware As UInt16 = 17
    Friend Const MemoryMapVersionNumber18ForBMS As UInt16 = 18
    Friend Const MemoryMapVersionNumber19 As UInt16 = 19
    Friend Const MemoryMapVersionNumber20ForMultiPhase As UInt16 = 20
    Friend Const MemoryMapVersion21ForDRM As UInt16 = 21
    Friend Const MemoryMapVersion22 As UInt16 = 22
    Friend Const MemoryMapVersion23 As UInt16 = 23
    Friend Const MemoryMap24ForPowerchain As UInt16 = 24
    Friend Const MemoryMap25ForPowerchainSelectLiveTotals As UInt16 = 25
    Friend Const MemoryMap26 As UInt16 = 26
    Friend Const MemoryMap27 As UInt16 = 27
    Friend Const MemoryMap28ForSelectLiveLoadKWhTotal As UInt16 = 28
    Friend Const MemoryMap29ForFanTest As UInt16 = 29
    Friend Const MemoryMap30ForMppt As UInt16 = 30
    Friend Const MemoryMap31 As UInt16 = 31
    Friend Const MemoryMap33ForCSIP As UInt16 = 33

    ''' <summary>
    ''' The first two constants share the value 1, so a test against either one matches the same
    ''' comms card hardware version. The Modbus-capable hardware version is 8.
    ''' </summary>
    Friend Const CommsCardHardwareVersionOfACC As UInt16 = 1
    Friend Const CommsCardHardwareVersionForLG_BMS As UInt16 = 1
    Friend Const CommsCardHardwareVersionForModbus As UInt16 = 8

    ''' <summary>
    ''' Service-settings format numbers, 4 to 15, for comparing with
    ''' InverterServiceSettingsVersionNumber.
    ''' </summary>
    Friend Const ServiceSettingsRelease4 As UInt16 = 4
    Friend Const ServiceSettingsRelease5 As UInt16 = 5
    Friend Const ServiceSettingsRelease6 As UInt16 = 6
    Friend Const ServiceSettingsRelease7 As UInt16 = 7
    Friend Const ServiceSettingsRelease8 As UInt16 = 8
    Friend Const ServiceSettingsRelease9 As UInt16 = 9
    Friend Const ServiceSettingsRelease10 As UInt16 = 10
    Friend Const ServiceSettingsRelease11 As UInt16 = 11
    Friend Const ServiceSettingsRelease12 As UInt16 = 12
    Friend Const ServiceSettingsRelease13 As UInt16 = 13
    Friend Const ServiceSettingsRelease14 As UInt16 = 14
    Friend Const ServiceSettingsRelease15 As UInt16 = 15
    ''' <summary>
    ''' Site-file and logged-data format numbers. The site-file constants are 3, 7, 8 and 9; the
    ''' three logged-data record formats have their own separate numbering.
    ''' </summary>
    Friend Const SiteFileSettingsVersionNumberForOldInstalls As UInt16 = 3
    Friend Const SiteFileVersion7 As UInt16 = 7
    Friend Const SiteFileVersion8forMultiphase As UInt16 = 8
    Friend Const SiteFileVersion9ForMondoUbiLite As UInt16 = 9
    Friend Const DetailedLoggedDataFormatVersionForKaco As UInt16 = 3
    Friend Const DailySummaryLoggedDataFormatVersionForKaco As UInt16 = 5
    Friend Const EventLoggedDataRecordFormatVersion3 As UInt16 = 3

    ''' <summary>
    ''' Inverter firmware thresholds. The first and third are Decimal values (2 and 15), while the
    ''' rest are UInt16 numbers in the hundreds or thousands, so they sit on different scales. The
    ''' list is not in numeric order: 1115 appears between 708 and 800.
    ''' </summary>
    Friend Const SPPROFirmwareThatAllowsSGB As Decimal = 2D
    Friend Const SPPRORevisionThatAllowsSGB As UInt16 = 7
    Friend Const SPPROFirmwareThatAllowsStandalone As Decimal = 15D
    Friend Const SPPROFirmwareVersionNumberThatAllowsProgramming As UInt16 = 153
    Friend Const SPPROFirmwareVersionNumberThatAllowsSystemScheduler As UInt16 = 620
    Friend Const SPPROFirmwareVersionNumberThatAllowsFactoryExportLimitOrBatteryless As UInt16 = 707
    Friend Const SPPROFirmwareVersionNumberThatRemovesRS232 As UInt16 = 708
    Friend Const SPPROFirmwareVersionNumberThatRemovesEconoMode As UInt16 = 1115
    Friend Const SPPROFirmwareVersionNumberThatAllowsABB As UInt16 = 800
    Friend Const SPPROFirmwareVersionNumberThatRequiresCommissioning As UInt16 = 813
    Friend Const SPPROFirmwareVersionNumberThatRequiresStringInverterSupport As UInt16 = 815
    Friend Const SPPROFirmwareVersionNumberThatAllowsKacoRS232 As UInt16 = 301
    Friend Const SPPROFirmwareVersionNumberThatAllowsKacoRS485 As UInt16 = 403
    Friend Const SPPROFirmwareVersionNumberThatAllowsSPMC480 As UInt16 = 902
    Friend Const SPPROFirmwareVersionNumberThatAllowsACC As UInt16 = 911
    Friend Const SPPROFirmwareVersionNumberThatAllowsAMP As UInt16 = 1100
    Friend Const SPPROFirmwareVersionNumberThatAllowsPowerchain As UInt16 = 1400
    Friend Const SPPROFirmwareVersionNumberThatAllowsAemoRideThrough As UInt16 = 1414
    Friend Const SPPROFirmwareVersionNumberThatUnifiesStringInverterSupport As UInt16 = 1421
    Friend Const SPPROFirmwareVersionNumberThatRestores60HzInPowerchain As UInt16 = 1430
    Friend Const SPPROFirmwareVersionNumberThatExtendsFanTypeTo1 As UInt16 = 1448
    Friend Const SPPROFirmwareVersionNumberThatAllowsStandlone As UInt16 = 1500
    Friend Const SPPROFirmwareVersionNumberThatMayTriggerResets As UInt16 = 1523
    Friend Const SPPROFirmwareVersionNumberThatAllowsCSIP As UInt16 = 1600

    ''' <summary>
    ''' Hardware revision numbers. SelectFrontPanelType compares InverterHardwareRevision with
    ''' SPPROHardwareRevisionForFacelift (20) to decide whether the site-conversion button is
    ''' enabled.
    ''' </summary>
    Friend Const SPPROHardwareRevision11WithRevisedPowerRatings As UInt16 = 11
    Friend Const SPPROHardwareRevisionForFacelift As UInt16 = 20
    Friend Const SPPROHardwareRevisionForABBSolar As UInt16 = 21

    ''' <summary>
    ''' Comms card firmware thresholds. Two constants share the value 500, so either name gives the
    ''' same boundary.
    ''' </summary>
    Friend Const ACCFirmwareVersionThatAllowsFlashUpdate As UInt16 = 5
    Friend Const ACCFirmwareVersionThatAllowsBYD_Sonnen_ZCell As UInt16 = 102
    Friend Const ACCFirmwareVersionThatAllowsAdvancedMultiPhase As UInt16 = 200
    Friend Const ACCFirmwareVersionThatAllowsDRM As UInt16 = 300
    Friend Const ACCFirmwareVersionThatAllowsAdvancedMultiPhaseWithSelectLive As UInt16 = 302
    Friend Const ACCFirmwareVersionThatAllowsSprayAndPray As UInt16 = 350
    Friend Const ACCFirmwareVersionThatAllowsPowerchain As UInt16 = 400
    Friend Const ACCFirmwareVersionThatAllowsMurata As UInt16 = 406
    Friend Const ACCFirmwareVersionThatUnifiesStringInverterSupport As UInt16 = 421
    Friend Const ACCFirmwareVersionThatAllowsModbus As UInt16 = 425
    Friend Const ACCFirmwareVersionThatAllowsAerlMppt As UInt16 = 500
    Friend Const ACCFirmwareVersionThatAllowsGEN24Primo As UInt16 = 500
    Friend Const ACCFirmwareVersionThatAllowsFroniusTauro As UInt16 = 510
    Friend Const ACCFirmwareVersionThatAllowsCSIP As UInt16 = 522

    ''' <summary>
    ''' Registry locations built at run time. Both are Nothing until they are assigned.
    ''' </summary>
    Friend RegistryPathUser As String
    Friend RegistryPathDalsalio As String
    Friend AlwaysAllowSystemScheduler As Boolean
    Friend Const MinimumScreenWidth As Integer = 950 'was 602
    Friend Const MinimumScreenHeight As Integer = 572 'was 511
    Friend ConnectedInverterPhase As Integer
    Friend ConnectedToIncompatibleConfigVersion As Boolean

    Friend BELRAREX_Previous_Versions() As String

    ''' <summary>
    ''' Connection status captions. They are plain strings and are separate from the
    ''' enConnectionStatus enumeration.
    ''' </summary>
    Friend Const statusConnecting As String = "Connecting"
    Friend Const statusNegotiating As String = "Negotiating"
    Friend Const statusConnected As String = "Connected"
    Friend Const statusConnectedBusy As String = "Busy"
    Friend Const statusDisconnecting As String = "Disconnecting"
    Friend Const statusDisconnected As String = "Disconnected"
    ''' <summary>
    ''' Multi-line messages joined with vbCrLf. The doubled quotes inside the literals produce
    ''' literal quote marks around the tab names.
    ''' </summary>
    Friend Const statusServiceGeneral As String = "Navigate to the ""Now"" sub tab within the ""Data View"" tab " & vbCrLf & "for information on service required."
    Friend Const statusSeoISActive As String = "Shutdown Emergency Override is in effect." & vbCrLf & "Navigate to the ""Now"" sub tab within the ""Data View"" tab " & vbCrLf & "for information on any further service required."
    Friend Const statusUncommisioned As String = "The SP PRO has no configuration set."
    Friend Const statusSisSicMismatch As String = "The SP PRO has a firmware that does not support the current configuration."
    Friend Const statusSisSicMismatchMulti As String = "One or more SP PROs has a firmware that does not support its current configuration."
    Friend Const FeatureNotInUseMessage_ForDisplay As String = "Disabled"
    Friend Const FeatureNotInUseMessage_ForLog As String = ""
    ''' <summary>
    ''' Reasons shown in place of a value when a feature is unavailable.
    ''' </summary>
    Friend Const FeatureNotInUseMessage_ForOldFirmware As String = "This feature requires the SP PRO have a later firmware"
    Friend Const FeatureNotInUseMessage_ForOldFirmwareOrNoACC As String = "This feature requires supporting firmware in both SP PRO and Comms Card"
    Friend Const FeatureNotInUseMessage_L1Only As String = "This feature is only available when L1 phase is selected"
    Friend Const ExpCardNotInUseMsg As String = "Expansion Card Disabled"
    Friend Const BatteryCapacityTooltip As String = "The capacity of the battery, based on the average discharge rate of the system." & vbCrLf & "If this is unknown, enter capacity at the C10 rate."
    Friend Const DisconectMsg As String = " " 'disconected message does not have to be without spaces
    Friend Const NotApplicMsg As String = "Not Applicable"
    Friend Const NotPresentMsg As String = "Not Present"
    Friend Const KacoInverterOfflineMsg As String = "Inverter Offline"
    Friend Const KacoUnknownModel As String = "unknown model"
    Friend Const BusyMsg As String = " " 'busy message does not have to be without spaces
    Friend Const NotForSlavesMsg As String = "-"
    Friend Const NotAvailMsg As String = "-"
    Friend Const LostCommsLinkMsg As String = "The Connection has been lost"
    ''' <summary>
    ''' Each unit suffix begins with a space so it can be appended straight to a number, e.g. 5
    ''' &amp; strKW gives "5 kW".
    ''' </summary>
    Friend Const strA As String = " A"
    Friend Const strKW As String = " kW"
    Friend Const strKVA As String = " kVA"
    Friend Const strkWh As String = " kWh"
    Friend Const strV As String = " V"
    Friend Const strHz As String = " Hz"
    Friend Const strPctSec As String = " %/s"
    Friend Const ADVANCED_COMMS_CARD As String = "Comms Card 2017"
    Friend Const ComboSelectText As String = "Select from list..."
    Friend Const NoDevicesText As String = "<No devices detected>"
    Friend Const optDisabled As String = "Disabled"
    Friend Const optEnabled As String = "Enabled"
    Friend Const OptMixed As String = "Mixed"
    Friend Const optNone As String = "None"
    Friend Const optError As String = "Error"
    Friend Const optUnitA As String = "A"
    Friend Const optUnitkW As String = "kW"
    Friend Const optUnitkVA As String = "kVA"
    ''' <summary>
    ''' Labels for the digital control outputs, relay outputs and inputs offered in the
    ''' configuration lists.
    ''' </summary>
    Friend Const optOutput1 As String = "Digital Control Output 1"
    Friend Const optOutput2 As String = "Digital Control Output 2"
    Friend Const optOutput3 As String = "Digital Control Output 3"
    Friend Const optOutput4 As String = "Relay Output 1"
    Friend Const optOutput5 As String = "Relay Output 2"
    Friend Const optOutput6 As String = "Relay Output 3"
    Friend Const optOutput7 As String = "Relay Output 4"
    Friend Const optInput1 As String = "Digital Control Input 1"
    Friend Const optInput2 As String = "Digital Control Input 2"
    Friend Const optInput3 As String = "Digital Control Input 3"
    Friend Const optInput4 As String = "Digital Control Input 4"
    Friend Const optInput5 As String = "Follow Backup Select"
    Friend Const optExport As String = "Export"
    Friend Const optImport As String = "Import"
    Friend Const optAccExternal As String = "External (DB9)"
    Friend Const optAccInternal As String = "Internal (RJ45)"
    Friend Const optActive As String = "Active"
    Friend Const optInactive As String = "Inactive"
    ''' <summary>
    ''' Labels for how an external inverter is linked to the unit's ports.
    ''' </summary>
    Friend Const optLinkPort1 As String = "Port 1"
    Friend Const optLinkPort2 As String = "Port 2"
    Friend Const optLinkRS232Port1 As String = "RS232 Port 1 Powador"
    Friend Const optLinkRS232Port2 As String = "RS232 Port 2 Powador"
    Friend Const optLinkRS485Port1 As String = "RS485 Port 1 Powador"
    Friend Const optLinkRS485Port2 As String = "RS485 Port 2 Powador"
    Friend Const optLinkFroniusPt2 As String = "RS485 Port 2 Fronius"
    Friend Const optLinkRS485 As String = "RS485"
    Friend Const optLinkPowador As String = "Powador"
    Friend Const optLinkExtComms As String = "External Comms"
    Friend Const optLinkABBPort1 As String = "ABB Solar on Port 1"
    Friend Const optLinkABB As String = "ABB / FIMER"
    Friend Const optLinkFronius As String = "Fronius SnapIN Primo"
    Friend Const optLinkSelectSun As String = "SelectSun"
    Friend Const optLinkFroniusSymo As String = "Fronius SnapIN Symo"
    Friend Const optlinkGen24Primo As String = "Fronius GEN24 Primo"
    Friend Const optlinkGen24Symo As String = "Fronius GEN24 Symo"
    Friend Const optlinkFroniusTauro As String = "Fronius Tauro"
    ''' <summary>
    ''' Equals the bit value 4 in enStringInverterSupport, so it is one of that enumeration's flags.
    ''' </summary>
    Friend Const DefaultStringInverterSupport As UInt16 = &H4

    Friend Const optMpptMorningstar As String = "Morningstar"
    Friend Const optMpptAerl As String = "AERL"
    ''' <summary>
    ''' Connection-type labels. GetCurrentConnectionType compares the main form's connection combo
    ''' text with these exact strings, so any change here must match the combo-box items.
    ''' </summary>
    Friend Const optDirectLegacy As String = "Direct"
    Friend Const optSerial As String = "Serial"
    Friend Const optUSB As String = "USB"
    Friend Const optModem As String = "Modem"
    Friend Const optNetwork As String = "Network"
    Friend Const optWireless As String = "Wireless"
    Friend Const optSelectLive As String = SelectLiveName
    Friend Const optWelrivik As String = "Welrivik E-Maxx"
    Friend Const OptSelectLive2 As String = MondoUbiLiteName
    Friend Const OptSelectLive2UAT As String = MondoUbiLiteUATName
    ''' <summary>
    ''' Application type labels shown to the user.
    ''' </summary>
    Friend Const appOffGrid As String = "Off Grid"
    Friend Const appMobile As String = "Mobile"
    Friend Const appSolarHybrid As String = "Solar Hybrid (On Grid)"
    Friend Const appStandalone As String = "Solar Hybrid (AS4777.2:2020)"
    ''' <summary>
    ''' Battery type labels. The BMS entries all begin with "BMS - ", which distinguishes them from
    ''' the plain chemistry entries.
    ''' </summary>
    Friend Const BATTERY_TYPE As String = "Battery Type"
    Friend Const batSealed As String = "Lead Acid Sealed"
    Friend Const batFlooded As String = "Lead Acid Flooded"
    Friend Const batBatteryless As String = "Batteryless"
    Friend Const batLiFePO4 As String = "Lithium LiFePO4"
    Friend Const batCustom As String = "Custom"
    Friend Const batLgChem As String = "BMS - LG Energy Solutions"
    Friend Const batBYD As String = "BMS - BYD"
    Friend Const batSonnenschein As String = "BMS - Sonnenschein"
    Friend Const batZCell As String = "BMS - RedFlow ZBM2"
    Friend Const batPylontech As String = "BMS - Pylontech"
    Friend Const batGenZ As String = "Lithium genZ"
    Friend Const batPowerPlus As String = "Lithium PowerPlus"
    Friend Const batCegasa48 As String = "BMS - Cegasa 48V"
    Friend Const batCegasa144 As String = "BMS - Cegasa/SelectCell 144V"
    Friend Const batEcoult As String = "BMS - Ecoult"
    Friend Const batMurata As String = "BMS - Murata"
    Friend Const batZYC As String = "BMS - ZYC"
    Friend Const batDyness As String = "BMS - Dyness"
    Friend Const batDiscover As String = "BMS - Discover"

    Friend DisplayUnreleasedBatteries As Boolean

    ''' <summary>
    ''' Shunt usage labels for the shunt configuration lists.
    ''' </summary>
    Friend Const shunt_NONE As String = "None"
    Friend Const shunt_SOLAR As String = "Solar"
    Friend Const shunt_WIND As String = "Wind"
    Friend Const shunt_HYDRO As String = "Hydro"
    Friend Const shunt_CHARGER As String = "Charger"
    Friend Const shunt_LOAD As String = "Load"
    Friend Const shunt_DUAL As String = "Dual"
    Friend Const shunt_MULTIPLE_SPPROS As String = "Multiple SP PROs"
    Friend Const shunt_LOG_ONLY As String = "Log Only"
    Friend Const shunt_SYSTEM_SOC As String = "System SoC"
    Friend Const shunt_DIRECT_SOC As String = "Direct SoC Input"
    Friend Const AC_LOAD_POWER As String = "AC Load Power"
    Friend Const strACLoadPowerNett As String = "AC Load Power (Nett)"
    Friend Const optChargingOn As String = "Charging On"
    Friend Const optChargingOff As String = "Charging Off"
    Friend Const optChargingRenewable As String = "Renewable Only"
    Friend Const optPfFixedACInverter As String = "Fixed AC Inverter p.f." 'Now changed to fixed AC Source p.f.
    Friend Const optPfFixedACSource As String = "Fixed AC Source p.f."
    ''' <summary>
    ''' Options for the grid and power-factor settings lists.
    ''' </summary>
    Friend Const optGridInputLimit As String = "Grid Input Limit"
    Friend Const optACSourcePower As String = "AC Source Power"
    ''' <summary>
    ''' Labels for the softness levels, 1 to 6.
    ''' </summary>
    Friend Const optSoftBattery As String = "Softness 1"
    Friend Const optVerySoftBattery As String = "Softness 2"
    Friend Const optSoftBattery3 As String = "Softness 3"
    Friend Const optSoftBattery4 As String = "Softness 4"
    Friend Const optSoftBattery5 As String = "Softness 5"
    Friend Const optSoftBattery6 As String = "Softness 6"
    Friend Const optNormal As String = "Normal"
    Friend Const optABitCrap As String = "Fair"
    Friend Const optQuiteShitty As String = "Poor"
    Friend Const optQualUnmonitored As String = "Unmonitored"
    Friend Const optLevelHigh As String = "Active High"
    Friend Const optLevelLow As String = "Active Low"
    Friend Const optGeneric2 As String = "Microgrid"
    Friend Const optBalance10 As String = "Balanced within 10%"
    Friend Const optBalance5 As String = "Balanced within 5%"
    ''' <summary>
    ''' Phase labels for a unit in a multiphase array. Only L1 is primary.
    ''' </summary>
    Friend Const optPhaseL1 As String = "L1-Primary"
    Friend Const optPhaseL2 As String = "L2-Secondary"
    Friend Const optPhaseL3 As String = "L3-Secondary"
    Friend Const optPhaseSplitSec As String = "Split Phase-Secondary"
    ''' <summary>
    ''' Multiphase structure labels. The number in each constant's name lists the phases it uses,
    ''' with 4 standing for split.
    ''' </summary>
    Friend Const optMultiPhaseStructure1 As String = "Multi Single Phase"
    Friend Const optMultiPhaseStructure12 As String = "Two Phase (120°)"
    Friend Const optMultiPhaseStructure123 As String = "Three Phase"
    Friend Const optMultiPhaseStructure1234 As String = "Three Phase + Split"
    Friend Const optMultiPhaseStructure14 As String = "Split Phase (180°)"
    ''' <summary>
    ''' Short phase names; strL4 is "Split", so phase 4 means the split phase throughout.
    ''' </summary>
    Friend Const strL1 As String = "L1"
    Friend Const strL2 As String = "L2"
    Friend Const strL3 As String = "L3"
    Friend Const strL4 As String = "Split"
    Friend Const strManager As String = "Manager"
    Friend Const strWorker As String = "Worker"
    ''' <summary>
    ''' Three workers per phase, which matches the Worker 1 to Worker 3 labels for each phase below.
    ''' </summary>
    Friend Const MaximumSlavesPerPhase As Integer = 3
    ''' <summary>
    ''' Manager labels with their phase angles: 0°, 120° and 240° for L1 to L3 and 180° for split.
    ''' </summary>
    Friend Const optMultiPhaseMasterL1 As String = "L1 (0°)"
    Friend Const optMultiPhaseMasterL2 As String = "L2 (120°)"
    Friend Const optMultiPhaseMasterL3 As String = "L3 (240°)"
    Friend Const optMultiPhaseMasterL4 As String = "Split (180°)"
    Friend Const optMultiPhaseSlaveL1 As String = "L1 Worker 1"
    Friend Const optMultiPhaseSlaveL2 As String = "L2 Worker 1"
    Friend Const optMultiPhaseSlaveL3 As String = "L3 Worker 1"
    Friend Const optMultiPhaseSlaveL4 As String = "Split Worker 1"
    Friend Const optMultiPhaseSlave2L1 As String = "L1 Worker 2"
    Friend Const optMultiPhaseSlave2L2 As String = "L2 Worker 2"
    Friend Const optMultiPhaseSlave2L3 As String = "L3 Worker 2"
    Friend Const optMultiPhaseSlave2L4 As String = "Split Worker 2"
    Friend Const optMultiPhaseSlave3L1 As String = "L1 Worker 3"
    Friend Const optMultiPhaseSlave3L2 As String = "L2 Worker 3"
    Friend Const optMultiPhaseSlave3L3 As String = "L3 Worker 3"
    Friend Const optMultiPhaseSlave3L4 As String = "Split Worker 3"
    Friend Const LEADING As String = "Leading"
    Friend Const LAGGING As String = "Lagging"
    Friend Const TOO_LOW As String = "Power level too low"
    Friend Const optDrmHardware As String = "DRM Hardware"
    Friend Const optDrmMemory As String = "DRM Memory"
    Friend Const optPfFixedVars As String = "Fixed Vars"
    ''' <summary>
    ''' Modbus serial settings labels. The constant names shorten the baud rate (1920 means 19200,
    ''' 5760 means 57600), so the string text is what gives the real rate.
    ''' </summary>
    Friend Const optModbus9600_1_8_E_1 As String = "9600 8bit Even 1stop"
    Friend Const optModbus9600_1_8_N_1 As String = "9600 8bit None 1stop"
    Friend Const optModbus9600_1_8_N_2 As String = "9600 8bit None 2stop"
    Friend Const optModbus1920_1_8_E_1 As String = "19200 8bit Even 1stop"
    Friend Const optModbus1920_1_8_N_1 As String = "19200 8bit None 1stop"
    Friend Const optModbus1920_1_8_N_2 As String = "19200 8bit None 2stop"
    Friend Const optModbus5760_1_8_E_1 As String = "57600 8bit Even 1stop"
    Friend Const optModbus5760_1_8_N_1 As String = "57600 8bit None 1stop"
    Friend Const optModbus5760_1_8_N_2 As String = "57600 8bit None 2stop"
    Friend Const optModbus115K_1_8_E_1 As String = "115200 8bit Even 1stop"
    Friend Const optModbus115K_1_8_N_1 As String = "115200 8bit None 1stop"
    Friend Const optModbus115K_1_8_N_2 As String = "115200 8bit None 2stop"
    ''' <summary>
    ''' Region options for the grid settings.
    ''' </summary>
    Friend Const optRegionAustA As String = "Australia A"
    Friend Const optRegionAustB As String = "Australia B"
    Friend Const optRegionAustC As String = "Australia C"
    Friend Const optRegionNZ As String = "New Zealand"
    Friend Const optPeriodicEqualise As String = "Charge to Equalise"
    Friend Const optPeriodicEqualiseFloat As String = "Charge to Float"
    Friend Const optEnabledByBackupSelect As String = "Enabled by Backup Select"
    ''' <summary>
    ''' An approximate baud figure used for network links, where no real serial rate exists.
    ''' </summary>
    Friend Const Ethernet_Approx_BaudRate As Int32 = 57600
    ''' <summary>
    ''' Valid baud rate lists for each link type. They are Nothing until they are assigned, which
    ''' this module never does.
    ''' </summary>
    Friend ValidBaudRatesForDirectOrUSB() As Integer
    Friend ValidBaudRatesForModem() As Integer
    Friend ValidBaudRatesForModmax3G() As Integer

    ''' <summary>
    ''' Model numbers that the per-model lookups index from 0 to 8. An unmatched model makes a
    ''' lookup evaluate every index, so the array needs at least nine entries before such a call.
    ''' </summary>
    Friend SP_PRO_ModelNumbers() As String
    Friend SP_PRO_ModelNumbersFacelifted() As String
    Friend SP_PRO_Production_Only_ModelNumbers() As String

    ''' <summary>
    ''' Two-column table: column 0 holds the expansion card name that is compared with
    ''' ExpansionCardType, and column 1 holds the embedded resource file name of its picture.
    ''' </summary>
    Friend SP_PRO_ExpansionCardTypes(,) As String

    ''' <summary>
    ''' Model descriptions, split by hardware revision: one array for revisions 1 to 10 and another
    ''' for 11 and higher.
    ''' </summary>
    Friend SP_PRO_ModelDescriptionsRev1to10() As String
    Friend SP_PRO_ModelDescriptions_Rev11AndHigher() As String

    ''' <summary>
    ''' Original on-screen positions of two main-form controls, saved so they can be put back.
    ''' </summary>
    Public OriginalbtnFindDirectConnectedSPPROLocation As Point
    Public OriginalcbComRateLocation As Point
    ''' <summary>
    ''' R&amp;D and dealer mode switches. fnReturnToken only shows its "did not have the token"
    ''' warning when RAndDModeEnabled is True.
    ''' </summary>
    Friend OneTimeRAndDMode As Boolean
    Friend OneTimeRAndDModePasswordOk As Boolean
    Friend DoNotDeleteOneTimeRAndDMode As Boolean
    Friend RAndDModeEnabled As Boolean
    Friend DebugForEmbeddedPC As Boolean
    Friend RAndDModeEnabledButHidden As Boolean
    Friend RAndDNumberOfLocationsRead As Integer
    Friend RAndDDebugReadIsActive As Boolean
    Friend RAndDDebugReadIsEnabled As Boolean
    Friend DealerModeEnabled As Boolean
    Friend ShowDateOutOFRangeMessage As Boolean

    'set variables for opening help
    Friend HelpFile_Name As String
    ''' <summary>
    ''' Help file name parts and folders. They are filled at run time and are Nothing before that.
    ''' </summary>
    Friend HelpFile_NameWithoutExtention As String
    Friend HelpFile_NameAndPath As String
    Friend StartupPath As String
    Friend HelpFilePath As String

    ''' <summary>
    ''' Paths to the bundled manuals and other resources, set at run time.
    ''' </summary>
    Friend ResourceFolderPath As String
    Friend SPPROManualFile_NameAndPath As String
    Friend SPPROGOManualFile_NameAndPath As String
    Friend MigratingLegacySettingsManualFile_NameAndPath As String
    Friend UpdatingFirmwareFile_NameAndPath As String
    ''' <summary>
    ''' File names of the interop and file-transfer libraries that ship with the program.
    ''' </summary>
    Friend Const AxInterop_AcroPDFLib_dll As String = "AxInterop.AcroPDFLib.dll"
    Friend Const Interop_AcroPDFLib_dll As String = "Interop.AcroPDFLib.dll"
    Friend Const Zmodem_dll As String = "ZModem.dll"

    'Shared variables that contain config data
    Friend InverterConfigurationSettingsVersionNumber As UInt16
    ''' <summary>
    ''' Interface version numbers read from the connected inverter. Code compares them with the
    ''' release constants above, e.g. InverterConfigurationSettingsVersionNumber against
    ''' ConfigurationRelease25.
    ''' </summary>
    Friend InverterServiceSettingsVersionNumber As UInt16
    Friend InverterMemoryMapVersionNumber As UInt16
    Friend InverterEventLoggedDataFormatVersionNumber As UInt16
    Friend InverterDetailedLoggedDataFormatVersionNumber As UInt16
    Friend InverterDailySummaryLoggedDataFormatVersionNumber As UInt16
    ''' <summary>
    ''' Hardware revision of the connected inverter. SelectFrontPanelType reads this global, not its
    ''' own parameter, to decide whether the site-conversion button is enabled.
    ''' </summary>
    Friend InverterHardwareRevision As UInt16
    Friend ExpansionCardType As String
    Friend InverterStringInverterSupportNumber As UInt16
    Friend InverterCommsCardAttached As UInt16
    Friend InverterCommsCardRevision As UInt16
    Friend InverterCommsCardSoftwareVersion As UInt16
    ''' <summary>
    ''' Uses TriBool so that "not known yet" can be told apart from true and false.
    ''' </summary>
    Friend InverterBmsIsAttached As TriBool
    Friend InverterHardwareRevisionFromSiteFile As UInt16
    Friend InverterRunHours As Single
    Friend InverterFanType As UInt16
    ''' <summary>
    ''' Version numbers reported by a remote unit, kept separate from the locally connected
    ''' inverter's values.
    ''' </summary>
    Friend InverterRemoteConfigurationSettingsVersionNumber As UInt16
    Friend InverterRemoteServiceSettingsVersionNumber As UInt16
    Friend InverterRemoteMemoryMapVersionNumber As UInt16

    ''' <summary>
    ''' Port identifier this program uses on the inverter. fnTakeToken writes it into the token
    ''' register, and both token functions compare its lower 9 bits (mask &amp;H1FF, range 0 to 511)
    ''' with the token value.
    ''' </summary>
    Friend SP_PROComportWeAreTalkingTo As UInt16
    Friend SP_PROComportWeAreEmulating As UInt16 'this one used if the link is being emulated
    ''' <summary>
    ''' Port login and scanning state for the serial and multiphase links.
    ''' </summary>
    Friend AllPortsLoggedIn As UInt16
    Friend AllowManualScanForSerials As Boolean
    Friend SP_PROComportForKaco As UInt16
    Friend SP_PROComportForMultiPhase As Byte

    ''' <summary>
    ''' Last value read from the token register at &amp;HA251. The token functions set it to
    ''' UnknownUShort before each read and then wait for it to change, so whatever handles the reply
    ''' must overwrite it.
    ''' </summary>
    Friend BELRAREXWritingTokenValue As UInt16
    Friend ConfigSentinelValue As UInt16
    ''' <summary>
    ''' Identity and factory settings of the connected inverter. ActualSP_PROFactoryExportLimitValue
    ''' and the hardware revision also decide the front-panel colours.
    ''' </summary>
    Friend ActualSP_PROModelInteger As UInt16
    Friend ActualSP_PROModelShortString As String
    Friend ActualSP_PROModelLongString As String
    Friend ActualSP_PROSerialNumberString As String
    Friend ActualSP_PROHardwareRevision As Integer
    Friend ActualSP_PROFactoryExportLimitValue As String
    Friend ActualSP_PROFactoryBatterylessEnabled As TriBool
    ''' <summary>
    ''' Commissioning state, which adds StateDegraded to the true, false and undefined states of
    ''' TriBool.
    ''' </summary>
    Friend ActualSP_PROIsCommissioned As enCommissionedState
    Friend ActualSP_PROSisSicMismatch As Boolean
    ''' <summary>
    ''' When this is above 0, the token functions treat the link as multiphase and may route
    ''' requests to unit 0 first.
    ''' </summary>
    Friend ActualSP_PROMultiPhaseStructure As UInt16
    Friend MultiPhase_L2InUse As Boolean
    Friend MultiPhase_L3InUse As Boolean
    Friend MultiPhase_L4InUse As Boolean
    Friend MultiPhase_SlavesInUse As Boolean

    ''' <summary>
    ''' Mode, per-unit models and total capacity of the external inverters reported by the unit.
    ''' </summary>
    Friend ActualSP_PROKacoMode As UInt16
    Friend ActualKacoModel1 As UInt16
    Friend ActualKacoModel2 As UInt16
    Friend ActualKacoModel3 As UInt16
    Friend ActualKacoModel4 As UInt16
    Friend ActualKacoModel5 As UInt16
    Friend ActualKacoTotalCapacity As Single
    ''' <summary>
    ''' Passcode state. The last passcode sent is stored with the time it was sent and a timeout
    ''' span.
    ''' </summary>
    Friend PasscodeWasCorrect As Boolean
    Friend LastPasscodeSentToInverter As String
    Friend LastPasscodeSentTime As DateTime
    Friend LastPasscodeTimeout As TimeSpan

#Region "Config form variables"


    'these are temporary config storage variables.

    Friend TempBufferCommonConfigSettings(,) As UInt16
    ''' <summary>
    ''' Two-dimensional staging buffers of 16-bit words for configuration data, one per settings
    ''' group.
    ''' </summary>
    Friend TempBufferCommonConfigSettingsPart2(,) As UInt16
    Friend TempBufferApplicationConfigSettings(,) As UInt16
    Friend TempBufferBatteryConfigSettings(,) As UInt16
    Friend TempBufferSystemSchedulerSettings(,) As UInt16
    Friend TempBufferSystemSchedulerNames(,) As UInt16
    'these store system scheduler names that have been converted into ascii strings
    Friend TempBufferSystemSchedulerName() As String

    'these are tempory config storage variables.
    Friend FirmwareTempConfigSettings_AllCommon(,) As UInt16
    ''' <summary>
    ''' Copies of the configuration groups made around a firmware update.
    ''' FirmwareTempConfigSettings_IsStored records whether these copies are filled.
    ''' </summary>
    Friend FirmwareTempConfigSettings_Application(,) As UInt16
    Friend FirmwareTempConfigSettings_Battery(,) As UInt16
    Friend FirmwareTempConfigSettings_SystemScheduler(,) As UInt16
    Friend FirmwareTempConfigSettings_SystemSchedulerNames(,) As UInt16
    Friend FirmwareTempConfigSettings_IsStored As Boolean


#End Region

#Region "Service Tab Variables"
    ''' <summary>
    ''' Service settings backed up around a firmware update.
    ''' </summary>
    Friend FirmwareBackupServiceSettings(,) As UInt16
    Friend ValueUsedForZeroingShunt As UInt16
#End Region

    ''' <summary>
    ''' Shunt names, application type and external inverter count used when working offline, kept
    ''' apart from the live values below.
    ''' </summary>
    Friend OfflineShunt1Name As String
    Friend OfflineShunt2Name As String
    Friend OfflineUnitApplicationType As enUnitApp
    Friend OfflineNumberOfKacosConnected As Integer
    Friend Shunt1Name As String
    Friend Shunt2Name As String
    Friend ExpansionCardEnabled As Boolean
    Friend PowerQualityModesEnabledInConfig_DRM As Boolean
    Friend PowerQualityModesEnabledInConfig_GenManagement As Boolean

    ''' <summary>
    ''' Same enUnitApp type as OfflineUnitApplicationType, written with its module name.
    ''' </summary>
    Friend UnitApplicationType As mGLOBALS.enUnitApp
    Friend UnitRegionType As UInt16

    ''' <summary>
    ''' Visibility flags for some quick-view boxes only; boxes 1, 4 and 9 have no flag.
    ''' </summary>
    Friend tb2_inQuickViewShouldBeVisible As Boolean
    Friend tb3_inQuickViewShouldBeVisible As Boolean
    Friend tb5_inQuickViewShouldBeVisible As Boolean
    Friend tb6_inQuickViewShouldBeVisible As Boolean
    Friend tb7_inQuickViewShouldBeVisible As Boolean
    Friend tb8_inQuickViewShouldBeVisible As Boolean
    Friend tb10_inQuickViewShouldBeVisible As Boolean

#End Region

#Region "Firmware Update Variables"
    ''' <summary>
    ''' Status words returned while checking firmware CRCs and blanking flash.
    ''' </summary>
    Friend FirmwareCRC32Status() As UInt16
    Friend FirmwareFlashBlankStatus As UInt16
    ''' <summary>
    ''' Compatibility flags for an older firmware on the connected inverter.
    ''' </summary>
    Friend ConnectedToOldConfigurationFirmware As Boolean
    Friend ConnectedToOldMemoryMapFirmware As Boolean
    Friend ConnectedToNonSGBFirmware As Boolean
    Friend ConnectedToStandaloneFirmware As Boolean


#End Region

#Region "Departments, Unit and Pcb Serial Numbers and Revision Numbers"
    ''' <summary>
    ''' Version, build and serial details of the unit, its boards and its comms card, held as text.
    ''' </summary>
    Friend InverterEmbededSoftwareVersion As String
    Friend InverterEmbededSoftwareBuildDateAndTime As String
    Friend UnitModelNumber As String
    Friend UnitSerialNumber As String
    Friend UnitRevNumber As String
    Friend UnitModStatus As String
    Friend ControlPCASerialNumber As String
    Friend ControlPCARevNumber As String
    Friend ControlPCAModStatus As String
    Friend PM1SerialNumber As String
    Friend PM1RevNumber As String
    Friend PM1ModStatus As String
    Friend PM2SerialNumber As String
    Friend PM2RevNumber As String
    Friend PM2ModStatus As String
    Friend UnitCommsCardSerialNumber As String
    Friend UnitCommsCardRevNumber As String
    Friend UnitCommsCardModStatus As String
    Friend UnitCommsCardEmbededSoftwareVersion As String
    Friend UnitCommsCardEmbededSoftwareBuildDateAndTime As String
#End Region

#Region "Data Received From Inverter & Being Sent To Display Functions"

    ''' <summary>
    ''' Scale factors used to turn raw readings into display values. They are Double and are 0 until
    ''' they are read.
    ''' </summary>
    Friend DispDataCommonScaleForAcVolts As Double
    Friend DispDataCommonScaleForAcCurrent As Double
    Friend DispDataCommonScaleForDcVolts As Double
    Friend DispDataCommonScaleForDcCurrent As Double
    Friend DispDataCommonScaleForTemperature As Double
    Friend DispDataCommonScaleForInternalVoltages As Double
    ''' <summary>
    ''' Clock values of the inverter and the PC. The flag records whether the user has already been
    ''' asked to correct the time.
    ''' </summary>
    Friend InverterTime As DateTime
    Friend ComputerTime As DateTime
    Friend fHaveAlreadyAskedUserToCorrectTheTime As Boolean
    Friend InverterAlarmBeeperState As Integer
    Friend ServiceIsRequired As Boolean
    Friend OneOrMoreConfigSettingWasOutOfRange As Boolean
    Friend OneOrMoreServiceSettingWasOutOfRange As Boolean

#End Region

#Region "Vars for USB connection"
    ''' <summary>
    ''' Results of the USB scan for the wireless adaptor and for the unit.
    ''' </summary>
    Friend FoundZigBeeOnUsb As Boolean
    Friend FoundSpProOnUsb As Boolean
    'decimal strings to search for in USB serial number 
    Friend Const ZIGBEE_ID As String = "ZigBee"
    Friend Const ZigBeeDisplayString As String = "ZigBee Wireless Connection"
    Friend Const USB_FTDI_ProductID_SPPRO As String = UsbOemProductIdenfifier
    ''' <summary>
    ''' Placeholder descriptions for USB devices that could not be identified by name.
    ''' </summary>
    Friend Const USB_NOT_PROGRAMMED As String = "<USB Device Not Programmed>"
    Friend Const USB_ACC_UNIDENTIFIED_DEVICE As String = "Unidentified Device on COM"
    Friend Const USB_ATEN_DEVICE As String = "ATEN USB to Serial on COM"
    Friend Const USB_BELKIN_DEVICE As String = "Belkin USB to Serial on COM"
    Friend Const USB_PROLIFIC_DEVICE As String = "Prolific USB to Serial on COM"
    ''' <summary>
    ''' Per-port USB details. NumberOfUsbPortDetailsElements is 7, one for each item named in its
    ''' trailing comment.
    ''' </summary>
    Friend UsbPortDetails(,) As String
    Friend Const NumberOfUsbPortDetailsElements As Integer = 7 'zigbee,ftdi sp,ftdi acc, unidentified acc,usb serial, lower casing, lenght of description
#End Region

#Region "vars for Passcode"
    ''' <summary>
    ''' Declared without As, so Visual Basic takes the type from the literal 16.
    ''' </summary>
    Friend Const LoginHashSize = 16 '16Bytes=128bit hash
    Friend Const LoginPasswordSize As Integer = 32
    ''' <summary>
    ''' UInt32 register addresses for the login hash and the login status, 16 apart.
    ''' </summary>
    Friend Const AddLoginHash As UInt32 = &H1F0000UI
    Friend Const AddLoginStaus As UInt32 = &H1F0010UI
    Friend Const DefaultLoginPassword As String = UsbOemProductIdenfifier
#End Region

    ''' <summary>
    ''' Set once the first clock reading used to check the time has been received.
    ''' </summary>
    Friend GotFirstReadOfClockToCheckTheTimeWith As Boolean
    ''' <summary>
    ''' Every wait loop in this module checks this. Only Connected and Connected_BusyDownloading let
    ''' it keep waiting; any other state makes it return False.
    ''' </summary>
    Friend ConnectionStatus As enConnectionStatus
    ''' <summary>
    ''' Timing of the multiphase serial-number list request. The reply wait is 800.
    ''' </summary>
    Friend DateTimeThatWeCheckedForMultiPhaseSerials As DateTime
    Friend DateTimeThatWeAskedForMultiPhaseSerials As DateTime
    Friend MustRebuildMultiPhaseSerialList As Boolean
    Friend WaitingForRebuildMultiPhaseSerialListMessagetoBeReturnedFromACC As Boolean
    Friend Const TimeToWaitForMultiPhaseSerialsReply As Integer = 800

    ''' <summary>
    ''' Besides marking unknown serial and revision values, this is the "no reply yet" marker that
    ''' the token functions place in BELRAREXWritingTokenValue before each read.
    ''' </summary>
    Friend Const UnknownUShort As UInt16 = &HFFFE     'for serial numbers rev and mod statuses
    ''' <summary>
    ''' All-ones 16-bit value.
    ''' </summary>
    Friend Const FFFF As UInt16 = &HFFFF
    'Global constants for the serial and modbus connection

    Friend Const BlueToothLinkingTime As Integer = 1100
    ''' <summary>
    ''' Fixed link values: the transmit offset and the default link baud rate.
    ''' </summary>
    Friend Const TxOffSet As Integer = 0
    Friend Const DefaultLinkBaudRate As Integer = 2400

    ''' <summary>
    ''' Bits per byte on the current link. It is a Byte field and starts at 0.
    ''' </summary>
    Friend NumberOfBitsPerByte As Byte

    'values to be used for queue processing
    Friend Const ReadAccessTime_RAM As Decimal = 0.01D
    ''' <summary>
    ''' Per-access time estimates for queue processing. E-squared writes (0.35) cost about three
    ''' times its reads (0.12), RAM reads and writes are both 0.01, and the flash read time is an
    ''' Integer 1 while the flash write time is Decimal 0.2.
    ''' </summary>
    Friend Const WriteAccessTime_RAM As Decimal = 0.01D
    Friend Const ReadAccessTime_ESquared As Decimal = 0.12D
    Friend Const WriteAccessTime_ESquared As Decimal = 0.35D

    Friend Const ReadAccessTime_Flash As Integer = 1
    Friend Const WriteAccessTime_Flash As Decimal = 0.2D


    ''' <summary>
    ''' Timing constants. MessageTimeConnect is 5 * 40 = 200 and MessageTimeFailure is 4000.
    ''' </summary>
    Friend Const PCProcessingTimeFactor As Integer = 1000
    ''' <summary>
    ''' MessageTimeProgress (20) is also the revision boundary that SelectFrontPanelType tests
    ''' against, so changing it also moves where the facelifted panel starts.
    ''' </summary>
    Friend Const MessageTimeProgress As Integer = 20
    Friend Const MessageTimeProgressVisible As Integer = 400
    Friend Const MessageTimeConnect As Integer = 5 * 40
    Friend Const MessageTimeSuccess As Integer = 1000
    Friend Const MessageTimeRetry As Integer = 1000
    Friend Const MessageTimeFailure As Integer = 1000 * 4


    ''' <summary>
    ''' Refresh periods for each class of live reading. They are TimeSpan fields and are zero until
    ''' set.
    ''' </summary>
    Friend RefreshRateForLiveReadings As TimeSpan
    Friend RefreshRateForClockAndAlarms As TimeSpan
    Friend RefreshRateForServiceRequired As TimeSpan
    Friend RefreshRateForLeds As TimeSpan
    Friend RefreshRateForReadingAlways As TimeSpan


    ''' <summary>
    ''' Link timing measurements: the pacing baud rate, extra network delay and the shortest and
    ''' longest ping.
    ''' </summary>
    Friend PacingBaudRate As Integer
    Friend SatelliteNetworkDelay As Integer
    Friend ShortestPing As Integer
    Friend LongestPing As Integer
    Friend TimeOfConnection As DateTime 'the time that the communication function connects to the SP-PRO
    Friend DisplayConectionTimer As Boolean
    Friend TimePastSinceConnection As TimeSpan 'the time that has passed since the communication function connected to the SP-PRO
    Friend TimeOfLastCommsActivity As DateTime 'the time that the communication function last rxecieved a header to a transmitted request
    ''' <summary>
    ''' Private counter for the autobaud sequence.
    ''' </summary>
    Private NumberOfAsToSendForAutoBauding As Integer
    Friend Const SizeOfInvertersRXBuffer As Integer = 5 'this is how big spPRO likes the receive buffer to be in case it has an overflow

    ''' <summary>
    ''' Size of the receive buffer. It is separate from SizeOfInvertersRXBuffer above.
    ''' </summary>
    Friend RxBufferSize As Integer

    ''' <summary>
    ''' Limit on queued request length, paired with LengthOfRequestsInSystem, which holds the
    ''' current total.
    ''' </summary>
    Friend Const MaxLengthOfRequestsAllowedInSystem As Integer = 1024
    Friend LengthOfRequestsInSystem As Integer 'this in the message length that is in the send buffer

    ''' <summary>
    ''' Limits on how many messages may be in the system, and the limit in force now.
    ''' </summary>
    Friend MaxNumberOfMessagesAllowedInSystem As Integer
    Friend CurrentNumberOfMessagesAllowsInSystem As Integer
    ''' <summary>
    ''' Timing state for data misalignment handling and for breaks in communication. There is a
    ''' separate break span for each link type.
    ''' </summary>
    Friend TimeOfLastReceivedDataMisAlignment As DateTime
    Friend LastDisplayedDataMisAllignmentMessageNow As DateTime
    Friend TimeSpanOfZero As TimeSpan
    Friend TimeSpanToBreakCommsForCrappyUSBSerial As TimeSpan
    Friend TimeSpanToBreakCommsForWireless As TimeSpan
    Friend TimeSpanToBreakCommsForNativeUSB As TimeSpan
    Friend WhenBreakInCommsStarted As DateTime
    Friend TimespanToBreakComms As TimeSpan
    Friend DataMisAlignmentBreakTimeInmS As Integer
    ''' <summary>
    ''' Keep-alive spans and the time of the last keep-alive.
    ''' </summary>
    Friend TimeSpanL1KeepAlive As TimeSpan
    Friend TimeSpanForNewKeepALive As TimeSpan
    Friend TimeSpanL1KeepAliveSelectLive As TimeSpan
    Friend TimeOfLastL1KeepAlive As DateTime
    Friend AllreadyAutoDisconected As Boolean

#Region "vars for ethernet connection"
    ''' <summary>
    ''' Byte buffer for data read from the network socket.
    ''' </summary>
    Friend SocketReadData() As Byte
#End Region

#Region "variables and structures used for serial and ethernet RX buffer recieve function"

    ''' <summary>
    ''' Which kind of serial transport is in use, plus a flag to stop network reads.
    ''' </summary>
    Friend UseSerial As Boolean
    Friend UseFTDI_USB As Boolean
    ''' <summary>
    ''' Port-description suffixes. Each begins with a space so it can be appended directly to a
    ''' name.
    ''' </summary>
    Friend Const FTDI_USB_Suffix As String = " FTDI"
    Friend Const ACC_USB_Suffix As String = " CC2017"   ' was 2015
    Friend StopReadingNetwork As Boolean

    ''' <summary>
    ''' Flags for suppressing config-conflict warnings and for whether the version details have been
    ''' read.
    ''' </summary>
    Friend SuppressConfigConflictWarningMessages As Boolean
    Friend HaveReadTheSoftwareVersion As Boolean
    Friend HaveReadTheHardwareVersion As Boolean

    ''' <summary>
    ''' Raw receive bytes, parsed with the three-state enCommsRxState machine below.
    ''' </summary>
    Friend RXBuffer() As Byte
    ''' <summary>
    ''' Receive parser states: look for a start, then read the header, then read the body.
    ''' </summary>
    Friend Enum enCommsRxState As Byte
        LookingForStart = &H0
        GetHeader = &H1
        GetBody = &H2

    End Enum
    Friend CurrentCommsRxState As enCommsRxState
    ''' <summary>
    ''' Length of the message currently being received.
    ''' </summary>
    Friend MessageLength As Integer


    ''' <summary>
    ''' Counters for header and body CRC results and for timeouts, used for link statistics.
    ''' </summary>
    Friend HeaderCRCFailures As Integer
    Friend HeaderCRCSuccesses As Integer
    Friend BodyCRCFailures As Integer
    Friend BodyCRCSuccesses As Integer
    Friend HeaderTimeouts As Integer
    Friend BodyTimeouts As Integer

    ''' <summary>
    ''' Times when a request was sent and when the inverter becomes available again.
    ''' </summary>
    Friend SendRequestNow As DateTime
    Friend InverterBecomesAvailableNow As DateTime

    ''' <summary>
    ''' Retry limit for the current link. Retries on disconnect have a fixed limit of 4.
    ''' </summary>
    Friend MaxCommAttempts As Byte
    Friend Const MaxCommAttemptsOnDisconnect As Byte = 4
    Friend Const MisalignmentRepeatMilliseconds As Integer = 500 'was 750 for spMC380.was 500 for spMC482
    ''' <summary>
    ''' Count of requests sent, plus running flags for the receive, flush and paced-send routines.
    ''' </summary>
    Friend TotalNumberOfRequestsSent As Integer
    Friend DataReceivedRoutine_IsRunning As Boolean
    Friend BufferFlushingRoutine_IsRunning As Boolean
    Friend subSendRoutineWithOptimisedPacingSystem_IsRunning As Boolean
    ''' <summary>
    ''' The existing comment describes the pacing flag; FoundUsbConnection records whether the scan
    ''' found a USB link.
    ''' </summary>
    Friend SlowDownPacingWithModemAndFirmwareUpdate As Boolean   'bool that is true if the link pacing shoud be slower, during the long flash writes
    Friend FoundUsbConnection As Boolean

    ''' <summary>
    ''' 256-entry lookup table used by CalculateCRC. It is indexed 0 to 255 and must be filled
    ''' before any CRC is calculated.
    ''' </summary>
    Friend FCSLookUpTable() As Integer

    ''' <summary>
    ''' When True, fnTakeToken and fnReturnToken return True at once without touching the token
    ''' register.
    ''' </summary>
    Friend DoNotUseToken As Boolean
    ''' <summary>
    ''' Reply targets for the blocking reads. ReadValuefromInverterAndWaitForReturn seeds the value
    ''' with its argument, ReadArrayfromInverterAndWaitForReturn clears the array to Nothing, and
    ''' each read waits for its target to change.
    ''' </summary>
    Friend Read_WaitForReturn_Value As UInt16
    Friend Read_WaitForReturn_Array() As UInt16

    ''' <summary>
    ''' Display colours. They are all default (empty) Color values until they are assigned.
    ''' </summary>
    Friend ModStatusHighlightColour As Color
    Friend Colour_DisplayTextBackHighlight As Color
    Friend Colour_DisplayTextBackWarning As Color
    Friend Colour_DisplayTextBackNormal As Color
    Friend Colour_DisplayGroupboxBackNormal As Color
    Friend Colour_DisplayTextNormal As Color
    Friend Colour_DisplayTextWarning As Color
    Friend Colour_SPPRO_Unassigned As Color
    Friend Colour_SPPRO_Assigned As Color
    Friend Colour_SPPRO_Commissioned As Color
    Friend Colour_SPPRO_ModelMismatch As Color

    ''' <summary>
    ''' Brushes matching the four unit-state colours above.
    ''' </summary>
    Friend Brush_SPPRO_Unassigned As Brush
    Friend Brush_SPPRO_Assigned As Brush
    Friend Brush_SPPRO_Commissioned As Brush
    Friend Brush_SPPRO_ModelMismatch As Brush

    ''' <summary>
    ''' Highlight and warning colours for the configuration tab.
    ''' </summary>
    Friend Colour_ConfigHighlight As Color
    Friend Colour_ConfigHighlightFeatureDropped As Color
    Friend Colour_ConfigWarning As Color

    ''' <summary>
    ''' Theme colours. SelectFrontPanelType uses Colour_SPPROGO_Blue or Colour_Orange for the
    ''' connected panel background, and the light and dark blue for its boxes and labels.
    ''' </summary>
    Friend Colour_PhaseSelector As Color
    Friend Colour_DarkBlue As Color
    Friend Colour_LightBlue As Color
    Friend Colour_Orange As Color
    Friend Colour_SPPROGO_Blue As Color
    Friend Colour_KacoLightBlue As Color

#End Region

#Region "Image files embeded in the resources of the program"

    ''' <summary>
    ''' Embedded image file names. Each one is loaded as a manifest resource named with the assembly
    ''' name, a dot, and then this file name.
    ''' </summary>
    Friend Const wiringDiagramFile As String = "WiringDiagram.jpg"
    Private Const SplashWavesFile As String = "SplashWaves.png"
    Friend Const FrontPanelFile As String = "FrontPanelFile.png"
    Friend Const FrontPanelFileFaceLifted As String = "FrontPanelFile_Facelifted.png"
    Friend Const FrontPanelLowerFile As String = "DisplayDataInQuickViewTabWhite.png"
    Friend Const FrontPanelLowerFileFaceLifted As String = "DisplayDataInQuickViewTab.png"
    Friend Const LedBlueFile As String = "led_blue.png"
    Friend Const LedgreenFile As String = "led_green.png"
    Friend Const LedYellowFile As String = "led_yellow.png"
    Friend Const LedRedFile As String = "led_red.png"
    Friend Const LedOffFile As String = "led_off.png"
    Friend Const AngleLedGreenFile As String = "led_green_angl.png"
    Friend Const AngleLedRedFile As String = "led_red_angl.png"
    Friend Const AngleLedYellowFile As String = "led_yellow_angl.png"
    Friend Const AngleLedOffFile As String = "led_off_angl.png"
    Friend Const GenUp_BtnFile As String = "gen_up.jpg"
    Friend Const GenDown_BtnFile As String = "gen_down.jpg"
    Friend Const GenGreyedOut_BtnFile As String = "gen_greyed_out.jpg"
    Friend Const OutModeUp_BtnFile As String = "outp_up.jpg"
    Friend Const OutModeDown_BtnFile As String = "outp_down.jpg"
    Friend Const OutModeGreyedOut_BtnFile As String = "outp_greyed_out.jpg"
    Friend Const AlarmUp_BtnFile As String = "alrm_up.jpg"
    Friend Const AlarmDown_BtnFile As String = "alrm_down.jpg"
    Friend Const AlarmGreyedOut_BtnFile As String = "alrm_greyed_out.jpg"
    Friend Const BusyScreenDisableFilterFile As String = "grey_busy_bold.png"
    Friend Const DisconnectedScreenDisableFilterFile As String = "grey_dis_bold.png"
    Friend Const DisabledScreenDisableFilterFile As String = "grey_disab_bold.png"
    Friend Const RevertFile As String = "Edit_UndoHS.png"
    Friend Const Warning16File As String = "Warning16.png"
    Friend Const StatusBlockedFile As String = "StatusBlocked.png"
    Friend Const StatusBlockedGreyFile As String = "StatusBlockedGrey.png"
    Friend Const StatusLightningFile As String = "StatusLightning.png"
    Friend Const StatusLightningGreyFile As String = "StatusLightningGrey.png"
    Friend Const StatusTickFile As String = "StatusTick.png"
    Friend Const StatusTickGreyFile As String = "StatusTickGrey.png"
    Friend Const StatusSyncFile As String = "StatusSync.png"
    Friend Const StatusSyncGreyFile As String = "StatusSyncGrey.png"
    Friend Const StatusAlarmFile As String = "StatusExclamation.png"
    Friend Const StatusAlarmGreyFile As String = "StatusExclamationGrey.png"

    ''' <summary>
    ''' Bitmaps loaded by subExtractEmbeddedImagesFromResources. bmpwiringDiagram is also replaced
    ''' by SetPictureFileForExpansionCardType.
    ''' </summary>
    Friend bmpwiringDiagram As Bitmap
    Friend bmpSplashWaves As Bitmap
    Friend bmpFrontPanel As Bitmap
    Friend bmpFrontPanelFacelifted As Bitmap
    Friend bmpFrontPanelLower As Bitmap
    Friend bmpFrontPanelLowerFaceLifted As Bitmap
    Friend bmpLedBlue As Bitmap
    Friend bmpLedgreen As Bitmap
    Friend bmpLedYellow As Bitmap
    Friend bmpLedRed As Bitmap
    Friend bmpLedOff As Bitmap
    Friend bmpAngleLedGreen As Bitmap
    Friend bmpAngleLedRed As Bitmap
    Friend bmpAngleLedYellow As Bitmap
    Friend bmpAngleLedOff As Bitmap
    Friend bmpGenUp_Btn As Bitmap
    Friend bmpGenDown_Btn As Bitmap
    Friend bmpGenGreyedOut_Btn As Bitmap
    Friend bmpOutModeUp_Btn As Bitmap
    Friend bmpOutModeDown_Btn As Bitmap
    Friend bmpOutModeGreyedOut_Btn As Bitmap
    Friend bmpAlarmUp_Btn As Bitmap
    Friend bmpAlarmDown_Btn As Bitmap
    Friend bmpAlarmGreyedOut_Btn As Bitmap
    Friend bmpBusyScreenDisableFilter As Bitmap
    Friend bmpDisconnectedScreenDisableFilter As Bitmap
    Friend bmpDisabledScreenDisableFilter As Bitmap
    Friend bmpWarning16 As Bitmap

    ''' <summary>
    ''' The names do not match their files: bmpStatusIdle comes from StatusBlocked, bmpStatusEcono
    ''' from StatusLightning and bmpStatusOn from StatusTick.
    ''' </summary>
    Friend bmpStatusIdle As Bitmap
    Friend bmpStatusIdleGrey As Bitmap
    Friend bmpStatusEcono As Bitmap
    Friend bmpStatusEconoGrey As Bitmap
    Friend bmpStatusOn As Bitmap
    Friend bmpStatusOnGrey As Bitmap
    Friend bmpStatusSync As Bitmap
    Friend bmpStatusSyncGrey As Bitmap
    Friend bmpStatusAlarm As Bitmap
    Friend bmpStatusAlarmGrey As Bitmap

    ''' <summary>
    ''' Guard that makes image extraction happen only once per run.
    ''' </summary>
    Private HaveAlreadyExtractedImages As Boolean

    ''' <summary>
    ''' Last revision and export-limit values that SelectFrontPanelType acted on while connected.
    ''' They start as 0 and Nothing.
    ''' </summary>
    Friend OldModelRevision As Integer
    Friend OldFactoryExportLimit As String

#End Region

    ''' <summary>
    ''' Set when a login password was rejected.
    ''' </summary>
    Friend PasswordFailedOnLogin As Boolean

    ''' <summary>
    ''' Range limits for the primary maximum power box.
    ''' </summary>
    Friend tbCurrentValPrimaryMaxPower_MAXVAL As Decimal
    Friend tbCurrentValPrimaryMaxPower_MINVAL As Decimal

#Region "variables for command line arguments"
    ''' <summary>
    ''' One flag per command-line switch found at startup. The two dates hold the start and end of a
    ''' download range.
    ''' </summary>
    Friend FoundCLI_QuickView As Boolean
    Friend FoundCLI_Maximise As Boolean
    Friend FoundCLI_Minimise As Boolean
    Friend FoundCLI_SiteFile As Boolean
    Friend FoundCLI_Download As Boolean
    Friend FoundCLI_TimeSync As Boolean
    Friend FoundCLI_Connect As Boolean
    Friend FoundCLI_ConfigFile As Boolean
    Friend FoundCLI_Download_SiteFile As Boolean
    Friend FoundCLI_Download_Data As Boolean
    Friend FoundCLI_Download_Data_Events As Boolean
    Friend FoundCLI_Download_Data_Detail As Boolean
    Friend FoundCLI_Download_Data_Daily As Boolean
    Friend FoundCLI_Download_Dates As Boolean
    Friend FoundCLI_Download_Dates_All As Boolean
    Friend FoundCLI_Download_Dates_Today As Boolean
    Friend FoundCLI_Download_Dates_StartAndEnd As Boolean
    Friend FoundCLI_Download_Phase As Boolean
    Friend FoundCLI_Download_Slaves As Boolean
    Friend FoundCLI_Download_Dates_StartDate As DateTime
    Friend FoundCLI_Download_Dates_EndDate As DateTime

#End Region

    ''' <summary>
    ''' Which phases a performance download covers, and whether its time and date are known.
    ''' </summary>
    Friend PerformancePhases As mRawDataDownload.enDownloadPhase
    Friend GotTimeAndDateForPerformanceData As Boolean

    ''' <summary>
    ''' Startup behaviour flags and the soak-test download switch.
    ''' </summary>
    Friend NormalBelraRexStart As Boolean
    Friend LoadLastSiteOnStartup As Boolean
    Friend ShowEasyStartGuideOnStartup As Boolean
    Friend SoakTestDownload As Boolean

    ''' <summary>
    ''' Forces the site details tab to be selected.
    ''' </summary>
    Friend ForceTabSelectionToSiteDetails As Boolean
    ''' <summary>
    ''' Number of external inverters connected. It is Decimal, unlike the Integer offline count.
    ''' </summary>
    Friend NumberOfKacosConnected As Decimal

    ''' <summary>
    ''' Number of MPPT units to display.
    ''' </summary>
    Friend NumberOfMpptsToDisplay As Integer

    'this needs to be global
    Friend DoNotUpdateComHighlighting As Boolean
    'function to get the current connection type as an enum
    Public Function GetCurrentConnectionType() As enConnectionType
        ' Maps the main form's connection combo text to enConnectionType. Text that matches none
        ' of the labels makes the function return the enum default, Serial (0), without any
        ' warning.
        Select Case fclsMain.cbConnectionType.Text
            Case optSerial
                Return enConnectionType.Serial
            Case optWireless
                Return enConnectionType.Wireless
            Case optModem
                Return enConnectionType.Modem
            Case optNetwork
                Return enConnectionType.Network
            Case optUSB
                Return enConnectionType.USB
            Case optSelectLive
                Return enConnectionType.SelectLive
            Case optWelrivik
                Return enConnectionType.Welrivik
            Case OptSelectLive2
                Return enConnectionType.SelectLive2
            Case OptSelectLive2UAT
                Return enConnectionType.SelectLive2UAT

        End Select
    End Function


    ''' <summary>
    ''' Battery cell count by model index. For each index this equals half the value from
    ''' GetInvertersNominalBatteryVoltage (24 cells for 48, 12 for 24, 60 for 120), so the two
    ''' tables must change together.
    ''' </summary>
    Public Function GetInvertersBatteryCellCount(SP_PRO_Model As String) As Integer
        Select Case SP_PRO_Model
            ' Select Case tries the cases in order and stops at the first equal string, so if two
            ' array entries matched, the lower index would win.
            Case SP_PRO_ModelNumbers(0)
                Return 24                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 24
            Case SP_PRO_ModelNumbers(2)
                Return 12
            Case SP_PRO_ModelNumbers(3)
                Return 60
            Case SP_PRO_ModelNumbers(4)
                Return 60 'was 96 For Stacked
            Case SP_PRO_ModelNumbers(5)
                Return 12
            Case SP_PRO_ModelNumbers(6)
                Return 60
            Case SP_PRO_ModelNumbers(7)
                Return 60
            Case SP_PRO_ModelNumbers(8)
                Return 24
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 24
            Case Else
                ' After the message box the function ends without a Return, so an unknown model
                ' gives 0 cells.
                MsgBox("Error obtaining battery cell count of model. The specified model does not exist")

        End Select
    End Function

    Public Function GetInvertersNominalBatteryVoltage(SP_PRO_Model As String) As Integer
        'this returns the nominal voltage of the entire system, not the capacity of a single mppt
        '48 volts for 24 sealed cells
        '120 volts for 60 sealed cells
        '24 volts for 12 sealed cells
        'this value should be used to scale the 100% and 0% voltages and power by rather than the uut value
        Select Case SP_PRO_Model
            ' The values repeat per model: index 2 and 5 give 24, indices 3, 4, 6 and 7 give 120,
            ' and the rest give 48. An unknown model gets a message box and a return value of 0.
            Case SP_PRO_ModelNumbers(0)
                Return 48                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 48
            Case SP_PRO_ModelNumbers(2)
                Return 24
            Case SP_PRO_ModelNumbers(3)
                Return 120
            Case SP_PRO_ModelNumbers(4)
                Return 120 'was 96 For Stacked
            Case SP_PRO_ModelNumbers(5)
                Return 24
            Case SP_PRO_ModelNumbers(6)
                Return 120
            Case SP_PRO_ModelNumbers(7)
                Return 120
            Case SP_PRO_ModelNumbers(8)
                Return 48
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 48
            Case Else
                MsgBox("Error obtaining nominal battery voltage of model. The specified model does not exist")

        End Select
    End Function

    ''' <summary>
    ''' Power rating at 40 degrees in kW. For every model it is no higher than the 25-degree figure
    ''' from GetInverters25DegPowerRatingInkW; for example index 0 gives 6 against 7.5. An unknown
    ''' model returns 0.
    ''' </summary>
    Public Function GetInverters40DegPowerRatingInKW(SP_PRO_Model As String) As Double
        Select Case SP_PRO_Model
            Case SP_PRO_ModelNumbers(0)
                Return 6                                'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 4
            Case SP_PRO_ModelNumbers(2)
                Return 3.5
            Case SP_PRO_ModelNumbers(3)
                Return 20
            Case SP_PRO_ModelNumbers(4)
                Return 6 'was 20 for stacked
            Case SP_PRO_ModelNumbers(5)
                Return 2.5
            Case SP_PRO_ModelNumbers(6)
                Return 15
            Case SP_PRO_ModelNumbers(7)
                Return 15
            Case SP_PRO_ModelNumbers(8)
                Return 2.9
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 6
            Case Else
                MsgBox("Error obtaining 40 degree power rating of model. The specified model does not exist")

        End Select
    End Function

    Public Function GetInverters25DegPowerRatingInkW(SP_PRO_Model As String) As Double
        Select Case SP_PRO_Model
            ' Power rating at 25 degrees in kW. Index 3 and index 7 give the same figure as at 40
            ' degrees (20 and 15). An unknown model returns 0.
            Case SP_PRO_ModelNumbers(0)
                Return 7.5                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 5                 'values here dont reflect the actual hardware power rating - single sp inverters can only supply about 2.5kW
            Case SP_PRO_ModelNumbers(2)
                Return 4.5
            Case SP_PRO_ModelNumbers(3)
                Return 20
            Case SP_PRO_ModelNumbers(4)
                Return 7.5 'was 20 for stacked
            Case SP_PRO_ModelNumbers(5)
                Return 3
            Case SP_PRO_ModelNumbers(6)
                Return 18
            Case SP_PRO_ModelNumbers(7)
                Return 15
            Case SP_PRO_ModelNumbers(8)
                Return 3.5
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 7.5
            Case Else
                MsgBox("Error obtaining 25 degree power rating of model. The specified model does not exist")

        End Select
    End Function

    Public Function GetInvertersNominalACVoltageInV(SP_PRO_Model As String) As Double
        Select Case SP_PRO_Model
            ' Every known model and the blank model return 240. The table still has one case per
            ' index, so a new model needs its own case here as well.
            Case SP_PRO_ModelNumbers(0)
                Return 240                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 240
            Case SP_PRO_ModelNumbers(2)
                Return 240
            Case SP_PRO_ModelNumbers(3)
                Return 240
            Case SP_PRO_ModelNumbers(4)
                Return 240
            Case SP_PRO_ModelNumbers(5)
                Return 240
            Case SP_PRO_ModelNumbers(6)
                Return 240
            Case SP_PRO_ModelNumbers(7)
                Return 240
            Case SP_PRO_ModelNumbers(8)
                Return 240
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 240
            Case Else
                MsgBox("Error obtaining nominal AC voltage of model. the specified model does not exist")

        End Select


    End Function

    Public Function GetInvertersMinimumBatterySizeLeadAcid(SP_PRO_Model As String) As Double
        Select Case SP_PRO_Model
            ' Minimum lead-acid battery size. Indices 3, 6 and 7 need 250, index 4 needs 100 and
            ' the rest need 180. An unknown model returns 0.
            Case SP_PRO_ModelNumbers(0)
                Return 180                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 180
            Case SP_PRO_ModelNumbers(2)
                Return 180
            Case SP_PRO_ModelNumbers(3)
                Return 250
            Case SP_PRO_ModelNumbers(4)
                Return 100
            Case SP_PRO_ModelNumbers(5)
                Return 180
            Case SP_PRO_ModelNumbers(6)
                Return 250
            Case SP_PRO_ModelNumbers(7)
                Return 250
            Case SP_PRO_ModelNumbers(8)
                Return 180
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 180
            Case Else
                MsgBox("Error obtaining minimum Lead Acid battery size of model. The specified model does not exist")

        End Select
    End Function

    Public Function GetInvertersMinimumBatterySizeLithiumCustom(SP_PRO_Model As String) As Double
        Select Case SP_PRO_Model
            ' Minimum lithium or custom battery size. Note that the blank model gives 180 here
            ' while index 0 gives 50.
            Case SP_PRO_ModelNumbers(0)
                Return 50                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 50
            Case SP_PRO_ModelNumbers(2)
                Return 60
            Case SP_PRO_ModelNumbers(3)
                Return 80       'was180
            Case SP_PRO_ModelNumbers(4)
                Return 30
            Case SP_PRO_ModelNumbers(5)
                Return 60
            Case SP_PRO_ModelNumbers(6)
                Return 80       'was180
            Case SP_PRO_ModelNumbers(7)
                Return 80
            Case SP_PRO_ModelNumbers(8)
                Return 50
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 180
            Case Else
                MsgBox("Error obtaining minimum Lithium battery size of model. The specified model does not exist")

        End Select
    End Function

    Public Function GetInvertersMaximumBatterySize(SP_PRO_Model As String) As Double
        Select Case SP_PRO_Model
            ' Maximum battery size. For the blank model this returns 180, which is the same as
            ' that model's minimums. An unknown model returns 0.
            Case SP_PRO_ModelNumbers(0)
                Return 10000                               'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 9000
            Case SP_PRO_ModelNumbers(2)
                Return 10000
            Case SP_PRO_ModelNumbers(3)
                Return 10000
            Case SP_PRO_ModelNumbers(4)
                Return 5000
            Case SP_PRO_ModelNumbers(5)
                Return 10000
            Case SP_PRO_ModelNumbers(6)
                Return 10000
            Case SP_PRO_ModelNumbers(7)
                Return 10000
            Case SP_PRO_ModelNumbers(8)
                Return 7000
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 180
            Case Else
                MsgBox("Error obtaining maximum battery size of model. The specified model does not exist")

        End Select
    End Function


    Public Function GetInvertersMaxACSolar(SP_PRO_Model As String) As Decimal
        'This value is the greater of the following:
        '15 for Model without asterisk and 6 for slaves
        '10 for Model with onee asterisk and 4 for slaves
        '9 for Model with two asterisks and 4 for slaves
        Select Case SP_PRO_Model
            ' Returned as Decimal. The values follow the rule in the comment above: 15, 10 or 9
            ' for the three index 0 to 2 models, and larger or smaller values for the other
            ' indices.
            Case SP_PRO_ModelNumbers(0)
                Return 15
            Case SP_PRO_ModelNumbers(1)
                Return 10
            Case SP_PRO_ModelNumbers(2)
                Return 9
            Case SP_PRO_ModelNumbers(3)
                Return 40
            Case SP_PRO_ModelNumbers(4)
                Return 15
            Case SP_PRO_ModelNumbers(5)
                Return 6
            Case SP_PRO_ModelNumbers(6)
                Return 30
            Case SP_PRO_ModelNumbers(7)
                Return 30
            Case SP_PRO_ModelNumbers(8)
                Return 7
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 15
            Case Else
                MsgBox("Error obtaining maximum AC Solar of model. The specified model does not exist")

        End Select
    End Function

    Public Function GetInvertersMaxTransfer(SP_PRO_Model As String) As Decimal
        ' given that it is not being put on site up here these should be allowed to be left as is
        Select Case SP_PRO_Model
            ' Indices 3, 6 and 7 allow 30 and every other model, including index 4, allows 15. An
            ' unknown model returns 0.
            Case SP_PRO_ModelNumbers(0)
                Return 15
            Case SP_PRO_ModelNumbers(1)
                Return 15
            Case SP_PRO_ModelNumbers(2)
                Return 15
            Case SP_PRO_ModelNumbers(3)
                Return 30
            Case SP_PRO_ModelNumbers(4)
                Return 15
            Case SP_PRO_ModelNumbers(5)
                Return 15
            Case SP_PRO_ModelNumbers(6)
                Return 30
            Case SP_PRO_ModelNumbers(7)
                Return 30
            Case SP_PRO_ModelNumbers(8)
                Return 15
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 15
            Case Else
                MsgBox("Error obtaining maximum transfer power of model. The specified model does not exist")
        End Select
    End Function

    ''' <summary>
    ''' Puts the wiring diagram picture for an expansion card name on both wiring-diagram panels of
    ''' the main form, reading the picture from the assembly's embedded resources.
    ''' </summary>
    Public Sub SetPictureFileForExpansionCardType(ExpansionCardType As String)

        Dim i As Integer


        ' Get the current assembly.
        Dim ThisAssembly As [Assembly] = [Assembly].GetEntryAssembly()
        ' Prefix for the manifest resource name. The full name is this prefix, a dot, then the
        ' file name from column 1.
        Dim AssemblyName As String = "BELRAREX"
        ' Row 0's picture is the default if no row's name matches.
        Dim PngResourceName As String = SP_PRO_ExpansionCardTypes(0, 1)


        'select the resource name for the specified expansion card type
        For i = 0 To SP_PRO_ExpansionCardTypes.Length / 2 - 1
            ' The loop bound on the line above, Length / 2 - 1, is the last row index only because
            ' the table has two columns. For example, 6 rows give Length 12 and a loop from 0 to
            ' 5. With no Exit For, the last matching row wins.
            If ExpansionCardType = SP_PRO_ExpansionCardTypes(i, 0) Then
                PngResourceName = SP_PRO_ExpansionCardTypes(i, 1)
            End If
        Next

        ' Get a Stream for the specified embedded resource.
        Dim ObjectReadFromStream As Stream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + PngResourceName)

        ' If the resource is missing the stream is Nothing, bmpwiringDiagram keeps its previous
        ' image, and that image is still assigned to both panels below.
        If Not (ObjectReadFromStream Is Nothing) Then
            bmpwiringDiagram = Nothing
            bmpwiringDiagram = New Bitmap(ObjectReadFromStream)
            ObjectReadFromStream.Close()
        End If

        ' Both panels share the same Bitmap object.
        fclsMain.pnlWiringDiagramPicture.BackgroundImage = bmpwiringDiagram
        fclsMain.pnlWiringDiagramPictureConfig.BackgroundImage = bmpwiringDiagram

    End Sub

    ''' <summary>
    ''' Sets the expansion card combo on the main form from the model. Indices 3, 4, 6 and 7, the
    ''' 60-cell models, get row 5 of SP_PRO_ExpansionCardTypes; all others and the blank model get
    ''' row 4. That table therefore needs at least six rows.
    ''' </summary>
    Public Sub subSelectCorrectExpansionCardTypeForModelType(SP_PRO_Model As String)

        Select Case SP_PRO_Model
            Case SP_PRO_ModelNumbers(0)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(4, 0)
            Case SP_PRO_ModelNumbers(1)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(4, 0)
            Case SP_PRO_ModelNumbers(2)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(4, 0)
            Case SP_PRO_ModelNumbers(3)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(5, 0)
            Case SP_PRO_ModelNumbers(4)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(5, 0)
            Case SP_PRO_ModelNumbers(5)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(4, 0)
            Case SP_PRO_ModelNumbers(6)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(5, 0)
            Case SP_PRO_ModelNumbers(7)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(5, 0)
            Case SP_PRO_ModelNumbers(8)
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(4, 0)
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                fclsMain.cbExpansionCardType.Text = SP_PRO_ExpansionCardTypes(4, 0)
            Case Else
                ' For an unknown model the combo text stays unchanged after the message.
                MsgBox("Error obtaining Expansion Card type for the model. The specified model does not exist")
        End Select


    End Sub

    Public Function GetInvertersMinimumFirmwareVersion(SP_PRO_Model As String) As UInt16
        Select Case SP_PRO_Model
            Case SP_PRO_ModelNumbers(0)
                Return 100                              'for non Stacked
            Case SP_PRO_ModelNumbers(1)
                Return 100
            Case SP_PRO_ModelNumbers(2)
                Return 100
            Case SP_PRO_ModelNumbers(3)
                Return 100
            Case SP_PRO_ModelNumbers(4)
                Return 100
            Case SP_PRO_ModelNumbers(5)
                Return 100
            Case SP_PRO_ModelNumbers(6)
                Return 100
            Case SP_PRO_ModelNumbers(7)
                ' 707 and 902 are the same numbers as
                ' SPPROFirmwareVersionNumberThatAllowsFactoryExportLimitOrBatteryless and
                ' SPPROFirmwareVersionNumberThatAllowsSPMC480, so these two models need newer
                ' firmware than the baseline 100.
                Return 707
            Case SP_PRO_ModelNumbers(8)
                Return 902
            Case ""     ' the case for the default value when paired with the arbitary comport 5 window in initialise
                Return 100
            Case Else
                ' An unknown model gets a message box and then returns 0 as its minimum firmware
                ' version.
                MsgBox("Error obtaining Minimum Firmware Version of model. The specified model does not exist")
        End Select
    End Function

    ' returns the two byte CRC of the message as an array, low byte first
    Public Function CalculateCRC(MessageArray() As Byte) As Byte()

        ' Two-element array (indices 0 and 1) that receives the 16-bit result.
        Dim iCRC1(1) As Byte
        Dim ThisData As Integer
        Dim Datalength As Integer
        Dim lngCRCHold As Integer


        ' find the data length
        Datalength = MessageArray.Length

        'STEP 1. Initialise the FCS value
        lngCRCHold = 0


        ' An empty array skips the loop and returns {0, 0}.
        For ThisData = 0 To Datalength - 1


            ' Table-driven CRC step: shift the running value right by 8, then XOR it with the
            ' table entry selected by the low byte of the running value XOR the new byte. Because
            ' the running value starts at 0, a one-byte message b gives FCSLookUpTable(b).
            lngCRCHold = (lngCRCHold >> 8) Xor FCSLookUpTable(((lngCRCHold) Xor (MessageArray(ThisData))) And &HFF)   'this line determins the routine.

        Next



        ' Splits the low 16 bits into a byte pair, low byte first. Any bits above 16 in the
        ' running value are dropped here.
        iCRC1(0) = &HFF And lngCRCHold
        iCRC1(1) = (&HFF00 And lngCRCHold) >> 8


        ' Assigning to the function name sets the return value; there is no final XOR.
        CalculateCRC = iCRC1


    End Function

    ' this function is an imlimentation of a CRC32 as done in flash_loader.c in the sp-pro source code
    Public Function GetCRC32(bFileArray() As Byte) As Integer

        Dim lLoop As Integer
        Dim lTableLoop As Integer
        Dim lFileLength As Integer
        Dim lWork As Integer
        Dim lCrc32 As Integer
        Dim lPoly As Integer
        Dim lTableWork As Integer
        ' Since 2 ^ 8 is 256, the array has 257 elements. Only indices 0 to 255 are written and
        ' read, because every lookup index is masked to one byte.
        Dim iTable(2 ^ 8) As Integer
        Dim iLookup As Integer

        'Create the lookup table
        lCrc32 = &HFFFFFFFF                                         'Initial CRC value

        ' Together with the start value of all ones on the line above, this reflected polynomial
        ' and the final inversion below match the common CRC-32 parameters. As Integer literals,
        ' both hex values are negative, but only their bit patterns matter.
        lPoly = &HEDB88320                                          'Polynomial
        lFileLength = bFileArray.Length()

        ' Builds each table entry by running the 8 bit steps on the byte value. Entry 0 stays 0
        ' because every step only shifts zeros.
        For lTableLoop = 0 To (2 ^ 8) - 1                           'Loop through each value possible for one byte
            lTableWork = lTableLoop
            For lLoop = 8 To 1 Step -1                              'Loop through 8 bits of byte
                If (lTableWork And 1) <> 0 Then
                    ' Integer has no logical right shift. Clearing bit 0 with And -2 makes the
                    ' division by 2 exact, and the And &H7FFFFFFF mask clears the sign bit, so
                    ' together they act as an unsigned shift by one.
                    lTableWork = ((lTableWork And (-2)) \ 2) And &H7FFFFFFF        'If lowest bit set, then shift right and filp bits using polynomial value
                    lTableWork = lTableWork Xor lPoly
                Else
                    lTableWork = ((lTableWork And (-2)) \ 2) And &H7FFFFFFF        'Otherwise, just shift right
                End If
            Next
            iTable(lTableLoop) = lTableWork                         'Store calculated lookup table value
        Next

        'Do the CRC calculation one byte at a time, starting after the first four bytes
        For lLoop = 4 To UBound(bFileArray)
            ' Both operands are at most 255, so the table index stays within 0 to 255.
            iLookup = ((lCrc32 And &HFF) Xor bFileArray(lLoop))
            ' Same unsigned-shift approach as above. The And &HFFFFFF00 makes the division by 256
            ' exact, and the 24-bit mask then removes the sign bits.
            lWork = (lCrc32 And &HFFFFFF00) \ &H100                 'Shift right 1 byte
            lWork = lWork And &HFFFFFF
            lCrc32 = lWork Xor iTable(iLookup)                      'Flip bits using lookup table value
        Next

        ' Final inversion. An array of 4 bytes or fewer skips the loop, since it starts at index
        ' 4, so the result is Not -1, which is 0.
        Return Not lCrc32  'return the CRC32 calculated.

    End Function

    ''' <summary>
    ''' Claims the inverter's write token (register &amp;HA251) for this port and returns True if
    ''' this port holds it. If another port holds it, it shows a busy message headed by the caller's
    ''' text and returns False.
    ''' </summary>
    Public Function fnTakeToken(FirstLineOfCancelledMessage As String) As Boolean
        Dim fContinue As Boolean

        ' Bypass: with DoNotUseToken set, the token register is never read or written.
        If DoNotUseToken Then 'dont use token
            Return True
        Else
            fContinue = True
            Dim CurrentDisplayPCActive As Boolean = False
            Dim objMessageWrite As clsMessage
            Dim objMessageReadBelraRexToken As clsMessage
            Dim currentMultiPhaseDestinationInverter As UInt16 = 0
            Dim Busy As Boolean = False

            ' if the structure is multiphase and we are connected to a worker, move to the master (unique id 0)
            If ActualSP_PROMultiPhaseStructure > 0 Then
                ' Only a multiphase link whose current gateway is a worker (ID above 0) is
                ' redirected to unit 0, where the token is read and written. The worker ID is
                ' saved so it can be restored afterwards.
                If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID > 0 Then
                    currentMultiPhaseDestinationInverter = mMultiPhase.CurrentMultiPhaseBelrarexGatewayID
                    ' temporarily switch destination inverter back to master
                    If Not mMultiPhase.ChangeDestinationSPProByID(0, False) Then
                        ' If the switch to unit 0 fails, the function gives up before queuing
                        ' anything.
                        Return False
                    End If
                    ' Reopens the send queue after the destination change, so the token requests
                    ' below can be sent.
                    TXBuffer.Open = True
                    CurrentDisplayPCActive = True
                End If
            End If
            objMessageReadBelraRexToken = New clsMessage
            objMessageWrite = New clsMessage

            ' Count 0 asks for a single location. ReadArrayfromInverterAndWaitForReturn passes its
            ' "minus one" count into the same parameter.
            objMessageReadBelraRexToken.SetWithCreatedReadRequest(&HA251, 0, enFrom.Read_BELRAREXWritingToken)
            ' Sets the field to UnknownUShort so the loop below can tell when a reply has
            ' overwritten it.
            BELRAREXWritingTokenValue = UnknownUShort
            TXBuffer.AddRequestToEnd(objMessageReadBelraRexToken)

            Do
                ' Waits for the reply. It exits with False as soon as the link leaves both
                ' connected states, and otherwise spins every 10 ms while pumping UI messages.
                If (ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading) Then
                    Return False
                End If
                If BELRAREXWritingTokenValue <> UnknownUShort Then
                    Exit Do
                End If
                Threading.Thread.Sleep(10)
                Application.DoEvents()
            Loop

            ' the token is stored in the lower bits of the token word.
            ' if the comport that we are currently working with doesn't have the token, we want it.
            If ((BELRAREXWritingTokenValue And &H1FF) <> (SP_PROComportWeAreTalkingTo And &H1FF)) Then 'if the comport does not have the token
                ' Zero means no port holds the token, so this port may take it. Any other value
                ' whose lower 9 bits differ belongs to another port.
                If BELRAREXWritingTokenValue = 0 Then
                    ' if nobody has got the token take it
                    objMessageWrite.SetWithCreatedWriteRequest(&HA251, {SP_PROComportWeAreTalkingTo}, enFrom.Write_BELRAREXWritingToken)
                    ' Queues a write of this port's identifier into the token register.
                    TXBuffer.AddRequestToEnd(objMessageWrite)
                    ' Waits only until the write has left the send queue. It does not wait for a
                    ' reply, which is why the token is read back afterwards.
                    Do
                        If (ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading) Then
                            Return False
                        End If
                        If Not TXBuffer.IsInBuffer(objMessageWrite.GetRequest) Then
                            Exit Do
                        End If
                        Application.DoEvents()
                        Threading.Thread.Sleep(10)
                    Loop

                    ' Reads the register again to check that this port really took the token.
                    TXBuffer.AddReadRequestToEnd(&HA251, 0, enFrom.Read_BELRAREXWritingToken)
                    BELRAREXWritingTokenValue = UnknownUShort

                    Do
                        If (ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading) Then
                            Return False
                        End If
                        If BELRAREXWritingTokenValue <> UnknownUShort Then
                            Exit Do
                        End If
                        Application.DoEvents()
                        Threading.Thread.Sleep(10)
                    Loop

                    ' This check compares all 16 bits, while the earlier test used only the lower
                    ' 9. For example, with port 3 a read-back of 515 (&H203) has lower 9 bits
                    ' equal to 3 but still counts as busy here.
                    If BELRAREXWritingTokenValue <> SP_PROComportWeAreTalkingTo Then
                        Busy = True
                        fContinue = False
                    End If
                Else
                    ' Another port holds the token, so the claim is refused without writing
                    ' anything.
                    Busy = True
                    fContinue = False
                End If
            End If

            ' The caller's first line is shown above the standard busy text.
            If (Busy = True) Then
                MessageBox.Show(FirstLineOfCancelledMessage + vbCrLf + "SP PRO is busy processing communications requests on the other port." + vbCrLf + "Please try again.", SoftwareName, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If

            ' if connected in multiphase mode then switch back.
            If CurrentDisplayPCActive Then
                ' Restores the saved worker as the destination. The result of this call is not
                ' checked.
                mMultiPhase.ChangeDestinationSPProByID(currentMultiPhaseDestinationInverter, False)
                TXBuffer.Open = True
            End If

            If fContinue = True Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Releases the token by writing 0, but only if the register's lower 9 bits match this port. It
    ''' returns False if the token was free or held by another port.
    ''' </summary>
    Public Function fnReturnToken() As Boolean
        If DoNotUseToken Then 'dont use token

            Return True
        Else
            Dim fContinue As Boolean
            Dim CurrentDisplayPCActive As Boolean
            Dim objMessageReadBelraRexToken As clsMessage
            Dim currentMultiPhaseDestinationInverter As UInt16 = 0
            fContinue = True
            CurrentDisplayPCActive = False

            ' if the structure is multiphase and we are connected to a worker, move to the master
            If ActualSP_PROMultiPhaseStructure > 0 Then
                ' Same redirection to unit 0 as in fnTakeToken, with the worker ID saved so it can
                ' be restored.
                If mMultiPhase.CurrentMultiPhaseBelrarexGatewayID > 0 Then
                    currentMultiPhaseDestinationInverter = mMultiPhase.CurrentMultiPhaseBelrarexGatewayID
                    ' temporarily switch destination inverter back to master
                    If Not mMultiPhase.ChangeDestinationSPProByID(0, False) Then
                        Return False
                    End If
                    TXBuffer.Open = True
                    CurrentDisplayPCActive = True
                End If
            End If
            objMessageReadBelraRexToken = New clsMessage

            ' Reads one location of the token register, then sets the reply field to UnknownUShort
            ' and waits for it to change.
            objMessageReadBelraRexToken.SetWithCreatedReadRequest(&HA251, 0, enFrom.Read_BELRAREXWritingToken)
            TXBuffer.AddRequestToEnd(objMessageReadBelraRexToken)
            BELRAREXWritingTokenValue = UnknownUShort

            Do
                If (ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading) Then
                    Return False
                End If
                If BELRAREXWritingTokenValue <> UnknownUShort Then
                    Exit Do
                End If
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop

            ' the token is stored in the lower bits of the token word.
            ' if the comport that we are currently working with has the token, give it back.
            If BELRAREXWritingTokenValue = 0 Then
                ' A token of 0 means nothing is held, so there is nothing to release and the
                ' result is False.
                fContinue = False
            ElseIf ((BELRAREXWritingTokenValue And &H1FF) = (SP_PROComportWeAreTalkingTo And &H1FF)) Then 'if the comport has the token
                ' Queues the release write without waiting for it to leave the queue, so the
                ' function can return True before the write has been sent.
                TXBuffer.AddWriteRequestToEnd(&HA251, New UInt16() {0}, enFrom.Write_BELRAREXWritingToken)
            Else
                ' The token belongs to another port, so it is left alone. The warning appears only
                ' in R&D mode.
                fContinue = False
                If RAndDModeEnabled Then
                    MessageBox.Show("Error: BELRAREX did not have the token.", SoftwareName, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                End If
            End If

            ' if connected in multiphase mode then switch back.
            If CurrentDisplayPCActive Then
                ' Switches back to the saved worker and reopens the send queue, as in fnTakeToken.
                mMultiPhase.ChangeDestinationSPProByID(currentMultiPhaseDestinationInverter, False)
                TXBuffer.Open = True
            End If

            If fContinue = True Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Queues a write of the given words and blocks until the request has left the send queue. True
    ''' means it left the queue, not that the inverter confirmed the write. False means the
    ''' connection dropped first.
    ''' </summary>
    Friend Function WriteArrayToInverterAndWaitForReturn(AddressToWrite As UInt32, ArrayToWriteToInverter() As UInt16) As Boolean
        Dim objMessageWriteSetting As clsMessage
        objMessageWriteSetting = New clsMessage
        'sends a write request to the inverter and waits until it has left the send buffer
        objMessageWriteSetting.SetWithCreatedWriteRequest(AddressToWrite, ArrayToWriteToInverter, enFrom.Write_WaitForReturn)

        TXBuffer.AddRequestToEnd(objMessageWriteSetting)

        ' Lets the UI repaint once before the waiting starts.
        Application.DoEvents() 'allow the screen to update while code does stuff


        ' Sleeps before the first check, so even a request that is sent at once costs at least 10
        ' ms.
        Do
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
            If ((ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading)) Then
                Return (False)
            End If
        Loop Until Not TXBuffer.IsInBuffer(objMessageWriteSetting.GetRequest)
        ' Reached once IsInBuffer no longer finds the request.
        Return True
    End Function


    ''' <summary>
    ''' Reads one value and passes it back through ValueToRead. The caller's ValueToRead is also the
    ''' "no answer yet" marker: if the inverter returns exactly that value, the loop keeps waiting
    ''' until the link drops. So callers should pass a value the register is not expected to hold.
    ''' </summary>
    Friend Function ReadValuefromInverterAndWaitForReturn(AddressToRead As UInt32, ByRef ValueToRead As UInt16) As Boolean
        'sends a read request to the inverter and waits for the returned value
        Dim objMessageReadSetting As clsMessage

        ' Seeds the shared reply field with the caller's value, so any different value counts as
        ' the reply.
        Read_WaitForReturn_Value = ValueToRead

        objMessageReadSetting = New clsMessage
        ' Count 0 asks for one location.
        objMessageReadSetting.SetWithCreatedReadRequest(AddressToRead, 0, enFrom.Read_WaitForReturnValue)

        TXBuffer.AddRequestToEnd(objMessageReadSetting)

        Application.DoEvents() 'allow the screen to update while code does stuff


        Do
            ' Sleeps through the library's Sleep call instead of Thread.Sleep; the polling works
            ' the same way.
            D2XX_Unit_NET.Sleep(10)
            Application.DoEvents()
            If ((ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading)) Then
                Application.DoEvents()
                Return (False)
            End If

            ' Both conditions must hold: the request has left the queue and the reply field has
            ' changed. The new value is then copied back to the caller.
            If (Not TXBuffer.IsInBuffer(objMessageReadSetting.GetRequest)) AndAlso (Read_WaitForReturn_Value <> ValueToRead) Then
                ValueToRead = Read_WaitForReturn_Value
                Exit Do
            End If

        Loop
        ' True here means ValueToRead now holds the value read.
        Return True
    End Function

    ''' <summary>
    ''' Reads a block and leaves the result in Read_WaitForReturn_Array instead of returning it. The
    ''' count is one less than the number of locations, e.g. pass 9 to read 10.
    ''' </summary>
    Friend Function ReadArrayfromInverterAndWaitForReturn(AddressToRead As UInt32, NumOfAddressLocationsToReadMinusOne As UInt16) As Boolean
        'sends a read request to the inverter and waits for the returned array
        Dim objMessageReadSetting As clsMessage

        ' Clears the array so that any non-Nothing value after this point means a reply has
        ' arrived.
        Read_WaitForReturn_Array = Nothing

        objMessageReadSetting = New clsMessage
        ' CByte raises an overflow for counts above 255, so one call can read at most 256
        ' locations.
        objMessageReadSetting.SetWithCreatedReadRequest(AddressToRead, CByte(NumOfAddressLocationsToReadMinusOne), enFrom.Read_WaitForReturnArray)

        TXBuffer.AddRequestToEnd(objMessageReadSetting)

        Application.DoEvents() 'allow the screen to update while code does stuff


        Do
            D2XX_Unit_NET.Sleep(10)
            Application.DoEvents()
            If ((ConnectionStatus <> enConnectionStatus.Connected) And (ConnectionStatus <> enConnectionStatus.Connected_BusyDownloading)) Then
                Application.DoEvents()
                Return (False)
            End If

            ' Waits until the request has left the queue and the reply array has been filled.
            If (Not TXBuffer.IsInBuffer(objMessageReadSetting.GetRequest())) AndAlso (Not Read_WaitForReturn_Array Is Nothing) Then
                Exit Do
            End If
        Loop
        ' On True, the caller reads the data from Read_WaitForReturn_Array.
        Return True
    End Function

    ''' <summary>
    ''' Loads every embedded image into its shared bitmap field once per run. A resource that cannot
    ''' be found leaves its field as Nothing.
    ''' </summary>
    Public Sub subExtractEmbeddedImagesFromResources()

        ' Guard set below. Later calls return immediately without reloading anything.
        If HaveAlreadyExtractedImages = True Then
            'we have already extracted the images so we dont need to do it again
            Exit Sub
        Else
            ' The flag is set before any image is loaded, so a second call returns at once even if
            ' the first one stopped partway.
            HaveAlreadyExtractedImages = True
            ' Get the current assembly.
            Dim ThisAssembly As [Assembly] = [Assembly].GetEntryAssembly()
            ' Manifest resource names are this prefix, a dot, and then the file name constant.
            Dim AssemblyName As String = "BELRAREX"
            ' Get a Stream for the specified embedded resource.
            Dim ObjectReadFromStream As Stream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + wiringDiagramFile)
            ' Each stream is closed after its Bitmap is built. A missing resource returns Nothing
            ' and is skipped.
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpwiringDiagram = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + SplashWavesFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpSplashWaves = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + FrontPanelFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpFrontPanel = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + FrontPanelLowerFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpFrontPanelLower = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + FrontPanelFileFaceLifted)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpFrontPanelFacelifted = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + FrontPanelLowerFileFaceLifted)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpFrontPanelLowerFaceLifted = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

            ' Called only after all four front-panel bitmaps above are loaded, because it assigns
            ' them to the panels. The LED and button bitmaps below are not loaded yet at this
            ' point.
            SelectFrontPanelType(mGLOBALS.InverterHardwareRevision)

            ' Runs during extraction, between the front-panel images and the LED images.
            mConfig.subAdjustKacoModeComboBox()
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + LedBlueFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpLedBlue = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + LedgreenFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpLedgreen = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + LedYellowFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpLedYellow = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + LedRedFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpLedRed = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + LedOffFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpLedOff = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AngleLedGreenFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAngleLedGreen = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AngleLedRedFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAngleLedRed = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AngleLedYellowFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAngleLedYellow = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AngleLedOffFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAngleLedOff = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + GenUp_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpGenUp_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + GenDown_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpGenDown_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + GenGreyedOut_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpGenGreyedOut_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + OutModeUp_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpOutModeUp_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + OutModeDown_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpOutModeDown_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + OutModeGreyedOut_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpOutModeGreyedOut_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AlarmUp_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAlarmUp_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AlarmDown_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAlarmDown_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + AlarmGreyedOut_BtnFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpAlarmGreyedOut_Btn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + BusyScreenDisableFilterFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpBusyScreenDisableFilter = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + DisconnectedScreenDisableFilterFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpDisconnectedScreenDisableFilter = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + DisabledScreenDisableFilterFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpDisabledScreenDisableFilter = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + Warning16File)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpWarning16 = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusBlockedFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                ' The blocked, lightning and tick images load into the Idle, Econo and On status
                ' fields, in both colour and grey versions.
                bmpStatusIdle = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusBlockedGreyFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusIdleGrey = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusLightningFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusEcono = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusLightningGreyFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusEconoGrey = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusTickFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusOn = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusTickGreyFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusOnGrey = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusSyncFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusSync = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusSyncGreyFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusSyncGrey = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusAlarmFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusAlarm = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If
            ObjectReadFromStream = ThisAssembly.GetManifestResourceStream(AssemblyName + "." + StatusAlarmGreyFile)
            If Not (ObjectReadFromStream Is Nothing) Then
                bmpStatusAlarmGrey = New Bitmap(ObjectReadFromStream)
                ObjectReadFromStream.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Styles the quick-view front panel for a hardware revision. Revision 20 or higher (the value
    ''' of MessageTimeProgress) gets the facelifted images and blue text; lower revisions get the
    ''' older images on a white background. It then applies the same box and label colours to all
    ''' ten quick-view items.
    ''' </summary>
    Public Sub SelectFrontPanelType(ModelRevision As Integer)
        'This will select the correct version of the front panel based on the version of the hardware in the unit

        If ConnectionStatus = enConnectionStatus.Connected Then
            ' While connected, it skips the work if the revision and export limit are unchanged
            ' since the last connected call. Because Visual Basic's = treats Nothing and "" alike,
            ' a first connected call with revision 0 and an empty limit also returns here.
            If (OldModelRevision = ModelRevision) And (OldFactoryExportLimit = ActualSP_PROFactoryExportLimitValue) Then
                Exit Sub
            Else
                ' These are only updated while connected, so calls made while disconnected always
                ' restyle the panel and never change the remembered values.
                OldModelRevision = ModelRevision
                OldFactoryExportLimit = ActualSP_PROFactoryExportLimitValue
            End If
        End If
        'if revision is less than the rev where the facelift started then disable the convert to sp-pro button,
        'that does not work on these old labels.
        If InverterHardwareRevision < SPPROHardwareRevisionForFacelift Then
            ' Tests the global InverterHardwareRevision, not the ModelRevision parameter, so the
            ' button state can disagree with the images chosen below.
            fclsMain.btnConvertSiteToOldSpPro.Enabled = False
        Else
            fclsMain.btnConvertSiteToOldSpPro.Enabled = True
        End If


        If (ModelRevision >= MessageTimeProgress) Then
            'new face lifted style buttons have no red/ green colors to indicate connected or disconnected.

            If ConnectionStatus = enConnectionStatus.Connected Then
                ' Uses blue only when the configuration format is 25 or later and a factory export
                ' limit is present; otherwise it uses orange.
                If (InverterConfigurationSettingsVersionNumber >= ConfigurationRelease25) And (ActualSP_PROFactoryExportLimitValue <> "") Then
                    fclsMain.pnlDisplayDataInQuickViewTab.BackColor = Colour_SPPROGO_Blue
                    fclsMain.pnlFrontPanelEmulator.BackColor = Colour_SPPROGO_Blue
                    fclsMain.tabQuickView.BackColor = Colour_SPPROGO_Blue
                Else
                    fclsMain.pnlDisplayDataInQuickViewTab.BackColor = Colour_Orange
                    fclsMain.pnlFrontPanelEmulator.BackColor = Colour_Orange
                    fclsMain.tabQuickView.BackColor = Colour_Orange
                End If

            End If


            ' Facelifted images are used for any connection state. Only the background colour
            ' depends on the state.
            fclsMain.pnlFrontPanelEmulator.BackgroundImage = bmpFrontPanelFacelifted
            fclsMain.pnlDisplayDataInQuickViewTab.BackgroundImage = bmpFrontPanelLowerFaceLifted

            'Need to give the 10 buttons on the facelifted front panel their old colors depending on connection status
            If (ConnectionStatus = enConnectionStatus.Disconnected) Or (ConnectionStatus = enConnectionStatus.Disconnecting) Then
                ' Disconnected or disconnecting turns the background white. The connecting states
                ' keep whatever colour was there before.
                fclsMain.pnlDisplayDataInQuickViewTab.BackColor = Color.White
                fclsMain.pnlFrontPanelEmulator.BackColor = Color.White
                fclsMain.tabQuickView.BackColor = Color.White
            End If
            ' Light-blue label text on the facelifted panel; the older panel uses white text
            ' instead.
            fclsMain.lbl1_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl2_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl3_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl4_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl5_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl6_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl7_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl8_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl9_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
            fclsMain.lbl10_inQuickView.ForeColor = mGLOBALS.Colour_LightBlue
        Else
            ' The older panel always gets a white background, whatever the connection state.
            fclsMain.pnlDisplayDataInQuickViewTab.BackColor = Color.White
            fclsMain.pnlFrontPanelEmulator.BackColor = Color.White
            fclsMain.tabQuickView.BackColor = Color.White
            fclsMain.pnlFrontPanelEmulator.BackgroundImage = bmpFrontPanel
            fclsMain.pnlDisplayDataInQuickViewTab.BackgroundImage = bmpFrontPanelLower
            fclsMain.lbl1_inQuickView.ForeColor = Color.White
            fclsMain.lbl2_inQuickView.ForeColor = Color.White
            fclsMain.lbl3_inQuickView.ForeColor = Color.White
            fclsMain.lbl4_inQuickView.ForeColor = Color.White
            fclsMain.lbl5_inQuickView.ForeColor = Color.White
            fclsMain.lbl6_inQuickView.ForeColor = Color.White
            fclsMain.lbl7_inQuickView.ForeColor = Color.White
            fclsMain.lbl8_inQuickView.ForeColor = Color.White
            fclsMain.lbl9_inQuickView.ForeColor = Color.White
            fclsMain.lbl10_inQuickView.ForeColor = Color.White


        End If

        ' Applied to all ten boxes and labels whichever panel was chosen: single borders, dark
        ' blue text on light blue boxes, and dark blue label backgrounds.
        fclsMain.tb1_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb2_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb3_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb4_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb5_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb6_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb7_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb8_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb9_inQuickView.BorderStyle = BorderStyle.FixedSingle
        fclsMain.tb10_inQuickView.BorderStyle = BorderStyle.FixedSingle

        fclsMain.tb1_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb2_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb3_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb4_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb5_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb6_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb7_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb8_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb9_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue
        fclsMain.tb10_inQuickView.ForeColor = mGLOBALS.Colour_DarkBlue

        fclsMain.tb1_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb2_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb3_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb4_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb5_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb6_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb7_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb8_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb9_inQuickView.BackColor = mGLOBALS.Colour_LightBlue
        fclsMain.tb10_inQuickView.BackColor = mGLOBALS.Colour_LightBlue

        fclsMain.lbl1_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl2_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl3_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl4_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl5_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl6_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl7_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl8_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl9_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue
        fclsMain.lbl10_inQuickView.BackColor = mGLOBALS.Colour_DarkBlue


    End Sub

    ''' <summary>
    ''' Returns True if the rectangle overlaps the working area of any screen, even by a single
    ''' pixel, and False if it lies entirely off every screen.
    ''' </summary>
    Public Function IsVisibleOnAnyScreen(ByVal rect As Rectangle) As Boolean
        For Each screen In Windows.Forms.Screen.AllScreens
            If screen.WorkingArea.IntersectsWith(rect) Then
                Return True
            End If
        Next

        Return False
    End Function

    'this function goes around waiting in a repeititve loop so that the comport object can jump out if the inverter gets dissconected
    Friend Function WaitAWhile(TimeInMS As Integer, Optional QuitOnDisconnect As Boolean = False) As Boolean 'the function fails if connect status is disconected or disconnecting and QuitOnDisconnect is set

        ' Waits in 50 ms slices, pumping UI messages after each one. For example, 120 waits 50,
        ' then 50, then the remaining 20. Exactly 100 waits 50 twice, the count reaches 0 and the
        ' loop ends. Zero or a negative value returns True at once.
        While TimeInMS > 0
            ' The disconnect check happens before every slice, so with QuitOnDisconnect set the
            ' function returns False within about 50 ms of the link starting to disconnect.
            If QuitOnDisconnect And (ConnectionStatus = enConnectionStatus.Disconnecting Or ConnectionStatus = enConnectionStatus.Disconnected) Then
                Return False
            ElseIf TimeInMS < 50 Then
                ' The last partial slice returns straight away, before the 50 is subtracted.
                Threading.Thread.Sleep(TimeInMS)
                Application.DoEvents()
                Return True
            Else
                Threading.Thread.Sleep(50)
                Application.DoEvents()

            End If

            TimeInMS -= 50

        End While

        ' True means the full time passed without a disconnect stopping it.
        Return True

    End Function

    ''' <summary>
    ''' Clamps the value into the control's existing range without changing that range. For example,
    ''' with a range of 0 to 10, 12 becomes 10.
    ''' </summary>
    Friend Sub FitNumericUpDown(ByRef Nud As NumericUpDown, NewValue As Decimal)
        If (NewValue > Nud.Maximum) Then
            Nud.Value = Nud.Maximum
        ElseIf (NewValue < Nud.Minimum) Then
            Nud.Value = Nud.Minimum
        Else
            Nud.Value = NewValue
        End If
    End Sub

    ''' <summary>
    ''' Sets the value and widens the range when needed, instead of clamping like FitNumericUpDown.
    ''' </summary>
    Friend Sub SafelySetNudValue(ByRef Nud As NumericUpDown, NewValue As Decimal)
        ' Rounds to the control's decimal places using CInt, which rounds halves to the even
        ' neighbour. For example, 2.25 with one decimal place gives 22.5, then 22, then 2.2. The
        ' scaled value must fit in an Integer.
        NewValue = CInt(CDbl(NewValue) * (10 ^ Nud.DecimalPlaces)) / (10 ^ Nud.DecimalPlaces)
        If (NewValue < Nud.Minimum) Then
            Nud.Minimum = NewValue
        End If
        If (NewValue > Nud.Maximum) Then
            Nud.Maximum = NewValue
        End If
        ' The range now contains the value, so NumericUpDown will not reject it.
        Nud.Value = NewValue
    End Sub
    ''' <summary>
    ''' Sets a new minimum after rounding it like SafelySetNudValue. The steps are ordered so that
    ''' Value always stays inside the range, since NumericUpDown rejects a Value outside Minimum to
    ''' Maximum.
    ''' </summary>
    Friend Sub SafelySetNudMinimum(ByRef Nud As NumericUpDown, NewMinimum As Decimal)
        NewMinimum = CInt(CDbl(NewMinimum) * (10 ^ Nud.DecimalPlaces)) / (10 ^ Nud.DecimalPlaces)
        If (NewMinimum > Nud.Maximum) Then
            ' A minimum above the maximum first raises the maximum to the same number. That call
            ' does not come back here, because the old minimum is below the new number. For
            ' example, a range of 0 to 10 with value 5 and a new minimum of 15 ends as 15 to 15
            ' with value 15.
            SafelySetNudMaximum(Nud, NewMinimum)
        End If
        ' The value is raised before the minimum is, so the value is never left below the minimum.
        If (NewMinimum > Nud.Value) Then
            Nud.Value = NewMinimum
        End If
        Nud.Minimum = NewMinimum
    End Sub
    ''' <summary>
    ''' Mirror of SafelySetNudMinimum for the upper bound, using the same rounding and ordering.
    ''' </summary>
    Friend Sub SafelySetNudMaximum(ByRef Nud As NumericUpDown, NewMaximum As Decimal)
        NewMaximum = CInt(CDbl(NewMaximum) * (10 ^ Nud.DecimalPlaces)) / (10 ^ Nud.DecimalPlaces)
        If (NewMaximum < Nud.Minimum) Then
            ' A maximum below the minimum first lowers the minimum to match, which also pulls the
            ' value down.
            SafelySetNudMinimum(Nud, NewMaximum)
        End If
        ' The value is lowered before the maximum is set, keeping it inside the range.
        If (NewMaximum < Nud.Value) Then
            Nud.Value = NewMaximum
        End If
        Nud.Maximum = NewMaximum
    End Sub

    ''' <summary>
    ''' Prepares display text for the log. It removes every * and &amp; (so "&amp;Save*" becomes
    ''' Save), turns line breaks into spaces, and wraps the result in double quotes; Chr(34) is the
    ''' quote mark.
    ''' </summary>
    Public Function TidyLabelName(TheText As String) As String
        Dim ThisName As String
        'remove the * and & characters from the string for placing in the log file
        ThisName = Replace(TheText, "*", "")
        ThisName = Replace(ThisName, "&", "")
        ThisName = Replace(ThisName, vbCrLf, " ")
        TidyLabelName = Chr(34) + ThisName + Chr(34)
    End Function

    ''' <summary>
    ''' Same clean-up as TidyLabelName, applied to a button's Text.
    ''' </summary>
    Public Function TidyButtonName(TheButton As Button) As String
        'remove the * and & characters from the string for placing in the log file
        Dim ThisName As String
        ThisName = TheButton.Text
        ThisName = Replace(ThisName, "*", "")
        ThisName = Replace(ThisName, "&", "")
        ThisName = Replace(ThisName, vbCrLf, " ")
        TidyButtonName = Chr(34) + ThisName + Chr(34)
    End Function

#Region "Enumerations"

    ''' <summary>
    ''' Bit values 1, 2 and 4, so several ports can be combined into one value with Or.
    ''' </summary>
    Friend Enum AccPortInUse As UShort
        None = 0
        DB9 = 1
        USB = 2
        RJ45 = 4
    End Enum

    ''' <summary>
    ''' Three-state flag; StateUndefined (2) means the value has not been read yet.
    ''' </summary>
    Friend Enum TriBool As UShort
        StateFalse
        StateTrue
        StateUndefined
    End Enum

    Friend Enum enCommissionedState As UShort
        StateFalse
        StateTrue
        StateUndefined
        StateDegraded
    End Enum

    ''' <summary>
    ''' Result codes for a connection attempt.
    ''' </summary>
    Friend Enum enConnectResult As Byte
        READY
        REJECTED
        OFFLINE
        NOANSWER
        BUSY
    End Enum

    ''' <summary>
    ''' Error codes for connection setup. Ok is 0.
    ''' </summary>
    Public Enum enConnectionError As Integer
        Ok
        Cancelled
        DeviceFailed
        HostNotFound
        PortNotFound
        Rejected
        Unknown
        ServerNotFound
        Authenticationfailed
        CredentialsFailed
        NoPassword
        NoUsername
        ServerNoResponse
    End Enum

    ''' <summary>
    ''' Why a connection is being made: normal use, testing, or firmware update only.
    ''' </summary>
    Friend Enum enConnectionPurpose As UShort
        Normal
        Testing
        FirmwareUpdateOnly
    End Enum

    ''' <summary>
    ''' Connection lifecycle. The wait loops in this module continue only in Connected or
    ''' Connected_BusyDownloading, and the disconnect checks look for Disconnecting and
    ''' Disconnected.
    ''' </summary>
    Friend Enum enConnectionStatus As Byte
        Connecting_InitialisingConnection
        Connecting_ObtainingLinkDelays
        Connecting_TestingConnection
        Connected
        Connected_BusyDownloading
        Disconnecting
        Disconnected
    End Enum

    ''' <summary>
    ''' Returned by GetCurrentConnectionType. Serial is 0, so it is also the result for unmatched
    ''' combo text.
    ''' </summary>
    Friend Enum enConnectionType As Byte
        Serial
        Modem
        Network
        Wireless
        USB
        SelectLive
        Welrivik
        SelectLive2
        SelectLive2UAT
    End Enum

    ''' <summary>
    ''' Tag passed with each request created in this module, naming the request's purpose, e.g.
    ''' Read_BELRAREXWritingToken or Write_WaitForReturn. Values are implicit and sequential from 0,
    ''' so inserting a member renumbers every member after it. The enumeration is a Byte, so it can
    ''' never hold more than 256 members.
    ''' </summary>
    Friend Enum enFrom As Byte
        cleared
        Read_InverterRxBufferSlotsAndAlarmBeeperStatus
        Read_InverterACSourceAndOutputStatus
        Read_BELRAREXWritingToken
        Write_BELRAREXWritingToken
        Read_ConfigSentinel
        Write_ConfigSentinel
        Read_PhaseLabel
        Read_PhaseButtons
        Read_AllPortsLoggedIn
        Read_WaitForReturnArray
        Read_WaitForReturnValue
        Write_WaitForReturn
        Read_Test
        Read_QuantisingEffectsOfLinkDelays
        Read_InverterSerialNoAndModel
        Write_BelraRexDisconecting
        Read_InterfaceVersionNumbers
        Read_RemoteInterfaceVersionNumbers
        Read_InverterEmbededSoftwareVersionInfo
        Read_InverterHardwareVersionInfo
        Read_CommsCardHardwareVersionInfo
        Read_InverterEmbededSoftwareVersionOnlyInfo
        Read_InverterFactorySetExportLimitAndBatteryless
        Read_InverterCommissionedState
        Write_InverterCommissionedState
        Read_InverterSringInverterConfigStatus
        Write_MultPhaseBuildSerialList
        Read_MultPhaseGetSerialList
        Read_InverterMultiPhaseStructure
        Write_InverterMultiPhaseStructureAndPhase
        Write_MultiPhaseBelrarexGatewayNumber
        Write_MultiPhaseFlashBattLeds
        Write_MultiPhaseResetInverter
        Read_MultiPhaseOneResultArray
        Read_MultiPhaseOneResult
        PasscodeVerification
        PasswordWriteConfirmation
        PasscodeDeactivation
        Write_ConfigTab_WritePasscode
        Write_ConfigTab_ClearPasscode
        Write_ConfigTab_CommonConfigSettings_PartA
        Write_ConfigTab_CommonConfigSettings_PartB
        Write_ConfigTab_CommonConfigSettings_PartC
        Write_ConfigTab_AppTypeConfigSettings
        Write_ConfigTab_BattTypeConfigSettings
        Write_ConfigTab_SystemSchedulerConfigSettings
        Write_ConfigTab_SystemSchedulerConfigNames
        Read_ConfigTab_CommonConfigSettingsPart1
        Read_ConfigTab_CommonConfigSettingsPart2
        Read_ConfigTab_AppTypeConfigSettings
        Read_ConfigTab_BattTypeConfigSettings
        Read_ConfigTab_SystemSchedulerConfigSettings
        Read_ConfigTab_SystemSchedulerConfigNames
        Write_ServiceTab_WriteServiceSetting
        Write_ServiceTab_SetLoginPassword
        Read_ServiceTab_DateTime_For_Checking_The_Clock
        Read_ServiceTab_DateTime_ForDisplay
        Read_ServiceTab_ValueUsedForZeroingShunt
        Write_ServiceTab_ZeroShunt
        Read_ServiceTab_Shunt1And2Current_ForDisplay
        Read_ServiceTab_FanType_SS12
        Read_ServiceTab_FanLife
        Read_ServiceTab_FanControlTestRpm
        Read_ServiceTab_ACInputSafetyMonitor_ForDisplay
        Read_ServiceTab_ACInputSafetyMonitorSwitch_ForDisplay
        Read_ServiceTab_EqualiseStateForDisplay
        Read_ServiceTab_SynchOverloadShutdownCountTrips
        Read_ServiceTab_CurrentlyUsedPassCode
        Read_DealerTab_RevAndModStatusInfo
        Read_ServiceTab_PresentSoC
        Read_ServiceTab_PresentExpansionCardEnabled
        Read_ServiceTab_KacoErrorCounts
        Read_ServiceTab_EfficiencyIndex
        Read_ServiceTab_ResetSchedule
        Read_ServiceTab_AllSettings
        Read_ServiceTab_DownloadAllSettings
        Read_ServiceTab_ProtectedSettings
        Read_ServiceTab_Readings1
        Read_ServiceTab_Readings2
        Read_ServiceTab_Readings3
        Read_QuickView_mainData
        Read_QuickView_GeneratorBtnAcknowledgment
        Read_QuickView_OutputModeBtnAcknowledgment
        Read_QuickView_AlarmSilenceBtnAcknowledgment
        Write_QuickView_ClearingButtonPushes
        Write_QuickView_GeneratorBtnPushed
        Write_QuickView_OutputModeBtnPushed
        Write_QuickView_AlarmSilenceBtnPushed
        Read_QuickView_UserBatterylessMode
        Write_DisplayDataTab_ResetingAQuantity
        Read_DisplayedDataTab_NowTab
        Read_DisplayedDataTab_NowTabNetworkPower
        Read_DisplayedDataTab_Now_Today_Tech_KACOModels
        Read_DisplayedDataTab_NowTab_ServiceRequired
        Read_DisplayedDataTab_NowMpptTarget
        Read_DisplayedDataTab_TodayTab
        Read_DisplayedDataTab_DCHistoryTab
        Read_DisplayedDataTab_ACHistoryTab
        Read_DisplayedDataTab_ACHistoryTab2
        Read_DisplayedDataTab_YearToDateRollOverDate
        Read_DisplayedDataTab_TechDataTab
        Read_DisplayedDataTab_TechDataTab2_Kaco
        Read_DisplayedDataTab_TechDataTab3_Charger
        Read_DisplayedDataTab_TechDataTab4_DRM
        Read_DisplayedDataTab_Now_Tech_MPPT
        Read_DisplayedDataTab_BMS
        Read_DisplayedDataTab_BMS_Module
        Read_DisplayedDataTab_WiringDiagramTab
        Read_DisplayedDataTab_WiringDiagramTab2
        Read_DisplayedDataTab_WiringDiagramTab3
        Read_DisplayedDataTab_MultiPhase1
        Read_DisplayedDataTab_MultiPhase2
        Read_DisplayedDataTab_MultiPhase3
        Read_DisplayedDataTab_MultiPhase4
        Read_PowerQualityModesEnabled
        Read_ShuntNamesAndStandaloneRegion
        Read_CommonScaleFactors
        Read_CommonScaleFactorsWithConfigData
        Read_DisplayedDataTab_RAndDOnlyTab
        Read_DisplayedDataTab_GeneratorControl
        Read_DisplayedDataTab_ApplicationType
        Read_OperationalEvents_InfoRegardingLogging
        Read_OperationalEvents_SectorAddresses
        Read_OperationalEvents_MainData
        Write_OperationalEvents_RequestedRange
        Read_OperationalEvents_SearchStatusAndFoundAddresses
        Read_AlertEvents_InfoRegardingLogging
        Read_AlertEvents_SectorAddresses
        Read_AlertEvents_MainData
        Write_AlertEvents_RequestedRange
        Read_AlertEvents_SearchStatusAndFoundAddresses
        Read_DetailedLoggedData_InfoRegardingLogging
        Read_DetailedLoggedData_SectorAddresses
        Read_DetailedLoggedData_MainData
        write_DetailedLoggedData_RequestedRange
        Read_DetailedLoggedData_SearchStatusAndFoundAddresses
        Read_DailySummaryLoggedData_InfoRegardingLogging
        Read_DailySummaryLoggedData_SectorAddresses
        Read_DailySummaryLoggedData_MainData
        write_DailySummaryLoggedData_RequestedRange
        Read_DailySummaryLoggedData_SearchStatusAndFoundAddresses
        Read_QuickStartConfigSettings_QSSettings
        Read_RandDReadDebug
        Write_EnableRandDReadDebug
        Write_RandDWriteDebug
        Write_FirmwareUpdate_RequestCrc32Update
        Read_FirmwareUpdate_Crc32UpdateStatus
        Write_FirmwareUpdate_BlankFlash
        Read_FirmwareUpdate_BlankFlashStatus
        Read_FirmwareUpdate_CompareFirmwareDataPacket
        Write_FirmwareUpdate_FirmwareDataPacket1
        Write_FirmwareUpdate_FirmwareDataPacket2
        Write_FirmwareUpdate_FirmwareDataPacket3
        Write_FirmwareUpdate_FirmwareDataPacket4
        Write_FirmwareUpdate_ResetNow
        Write_FirmwareUpdate_SetResetSchedule
        Read_FirmwareUpdate_TechDataPage
        Read_FirmwareUpdate_PresentSoC
        Write_FirmwareUpdate_InitialSoc
        Write_FirmwareUpdate_StoredSoftware
        Read_FirmwareUpdate_StoredSoftware
        Read_FirmwareUpdate_StoredAccSoftware
        Write_KACO_Fixes_1
        Write_KACO_Fixes_2
        Write_KACO_Fixes_3
        Write_KACO_Fixes_4
    End Enum

    Friend Enum enGetConfigResult As Byte
        OK
        LOST_CONNECTION
        INVERTER_MISSING
    End Enum

    Friend Enum enLoginResult As Byte
        OK
        REJECTED
    End Enum

    ''' <summary>
    ''' Markers for when the first reply byte arrives and when the inverter stops sending.
    ''' </summary>
    Friend Enum enMessageArrival As Byte
        StartedRecieving = &H0          'the first byte of a reply has arrived in the PC during this software request
        StoppedRecieving = &H1          'the inverter has stopped sending
    End Enum

    ''' <summary>
    ''' Several names share a value (Port1, DB9 and RJ45 are all 1; Port2 and USB are both 2), so
    ''' these names compare equal and cannot be told apart once stored.
    ''' </summary>
    Friend Enum enPort As UShort
        None = 0
        Port1 = 1
        Port2 = 2
        DB9 = 1
        USB = 2
        RJ45 = 1
    End Enum

    ''' <summary>
    ''' Request-type codes with explicit values 81 and 87.
    ''' </summary>
    Friend Enum enRequestType As Byte
        Read = 81
        Write = 87
    End Enum

    ''' <summary>
    ''' Which units a service setting applies to, from L1 only up to the whole array.
    ''' </summary>
    Friend Enum enServiceSettingTarget As Byte
        L1_Only
        ThisInverterOnly
        AllPhases
        EntireArray
    End Enum

    ''' <summary>
    ''' String inverter link configurations, numbered from 0 (Disabled) in declaration order.
    ''' </summary>
    Friend Enum enStringInverterConfig As UShort
        Disabled
        RS232Port1
        RS232Port2
        RS485Port1
        Powador
        ExternalComms
        ABBPort1
        ABB
        Fronius
        SelectSun
        FroniusSymo
        FroniusGen24Primo
        FroniusGen24Symo
        FroniusTauro
    End Enum

    ''' <summary>
    ''' Bit flags 1, 2, 4 and 8, so support for several types can be combined.
    ''' DefaultStringInverterSupport (&amp;H4) is one of these flags.
    ''' </summary>
    Friend Enum enStringInverterSupport As UShort
        Unsupported = 0
        Powador = 1
        ABB = 2
        Fronius = 4
        SelectSun = 8
    End Enum

    ''' <summary>
    ''' Results of identifying a USB device. FTDI_USB is 0 and every other result is negative.
    ''' </summary>
    Friend Enum enUSB_ID As Integer
        FTDI_USB = 0
        ID_Failed = -1
        SPPRO_FTDI = -2
        SPPRO_ACC = -3
        UnidentifiedACC = -4
        USB_Serial_Adaptor = -5
        USB_Zigbee = -6
    End Enum

    ''' <summary>
    ''' Application types of a unit, OffGrid to Standalone, numbered 0 to 3.
    ''' </summary>
    Friend Enum enUnitApp As Byte
        OffGrid
        Mobile
        SolarHybrid
        Standalone
    End Enum

#End Region

End Module
