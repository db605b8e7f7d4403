Partial Module DefaultSettingsTemplate
    ''' <summary>
    ''' These String(,) fields are declared without bounds. Each stays Nothing until something
    ''' assigns it, and indexing one before then throws NullReferenceException.
    ''' </summary>
    Friend ApplicationSettingDefaults As String(,)
    ''' <summary>
    ''' Each of these fields has rank 2, so anything assigned to it must be a String(,), and
    ''' elements are read as field(row, column). GetLength(0) and GetLength(1) give the two extents
    ''' once an array is in place. As Friend fields of a module, each has a single copy shared by
    ''' the whole assembly, so reassigning one replaces the array for every reader at once.
    ''' </summary>
    Friend BatterySettingDefaults As String(,)
    Friend DefaultConfigurationFile As String(,)
    Friend DefaultSiteFileTemplate As String(,)
    Friend DetailedDataTemplate As String(,)
    Friend DailySummaryDataTemplate As String(,)
    Friend EventDataTemplate As String(,)
    Friend ServiceSettingsDefaultFile As String(,)
    ' Use CSV code to provide location for STORED settings
    ' This is probably different to set stored in chip - this simplifies reading back
    Friend Const NumberOfApplicationConfigSettings As Integer = 125 ' This is number of actual settings + 1
    ''' <summary>
    ''' Equals AddLastBatteryTypeConfigAddress minus AddLowDcShutDown0PercentLoad; the two must move
    ''' together.
    ''' </summary>
    Friend Const NumberOfBatteryConfigSettings As Integer = 60
    ''' <summary>
    ''' Equals AddLastCommonConfigAddress minus AddApplicationType; the two must move together.
    ''' </summary>
    Friend Const NumberOfCommonConfigSettings As Integer = 247
    ''' <summary>
    ''' Equals AddAddLastSchedulerSettingsAddress minus AddSystemSchedule1Enable; the two must move
    ''' together.
    ''' </summary>
    Friend Const NumberOfSystemSchedulerSettings As Integer = 193
    ''' <summary>
    ''' This is a UInt16 value, not an address, so it must stay within 0–65535. The address constant
    ''' with the matching name is AddConfigurationSettingsVersionNumber at &amp;HA007. The two are
    ''' unrelated numbers: 48 and &amp;HA007 are never interchangeable.
    ''' </summary>
    Friend Const ConfigurationSettingsVersionNumber As UInt16 = 48 ' Must be SAME as version number stored on PIC chip and FOR EACH ADDITION INCREMENT
    ''' <summary>
    ''' This is a value constant. The nearest-named address is AddInverterMemoryMapVersionNumber
    ''' (&amp;HA009), whose name adds "Inverter", so a search on the exact name finds only this
    ''' constant.
    ''' </summary>
    Friend Const MemoryMapVersionNumber As UInt16 = 33    ' Must be SAME as version number stored on PIC chip and FOR EACH ADDITION INCREMENT
    ''' <summary>
    ''' This is separate from NumberOfServiceSettings (43) and from the address
    ''' AddServiceSettingsVersionNumber (&amp;HA008). Changing the count of service settings leaves
    ''' this value as it is, and the reverse also holds.
    ''' </summary>
    Friend Const ServiceSettingsVersionNumber As UInt16 = 15
    ''' <summary>
    ''' Counted inclusively: &amp;HC200 through &amp;HC22A is &amp;H2B = 43 addresses. Unlike the
    ''' other blocks, the service block has no end-marker constant, so this figure is not marker
    ''' minus base.
    ''' </summary>
    Friend Const NumberOfServiceSettings As Integer = 43 ' Actual number of settings
    ''' <summary>
    ''' The matching address name is AddEventLoggedDataFormatVersionNumber at &amp;HA00A, one word
    ''' above the service settings version address.
    ''' </summary>
    Friend Const EventLoggedDataFormatVersionNumber As UInt16 = 3
    ''' <summary>
    ''' No address constant in this module carries this exact name. The log-format version addresses
    ''' at &amp;HA00A–&amp;HA00C are named event, short-term and long-term instead.
    ''' </summary>
    Friend Const DetailedLoggedDataFormatVersionNumber As UInt16 = 3
    ''' <summary>
    ''' Each logged-data format has its own version constant. This one is 5 while the detailed and
    ''' event formats are 3, so the three move independently.
    ''' </summary>
    Friend Const DailySummaryLoggedDataFormatVersionNumber As UInt16 = 5
    ''' <summary>
    ''' No address constant in this module has a name matching SiteFileSettingsVersionNumber. It
    ''' stands alone among the version values.
    ''' </summary>
    Friend Const SiteFileSettingsVersionNumber As UInt16 = 9

    'THIS IS ONE OFF STUFF BEFORE BOM024 NEW MEMORY MAP ARRANGEMENT
    ' OLD TEST CODE TO BE VOUIDED IN APRIL 2011
    Friend Const AddCommPortActive As UInt32 = &HA000
    ''' <summary>
    ''' The &amp;HA000 range lies outside the five counted settings blocks, so nothing from here
    ''' enters the settings counts or spans.
    ''' </summary>
    Friend Const AddPasswordAckInstallerSettings As UInt32 = &HA001
    ''' <summary>
    ''' From &amp;HA000 to &amp;HA11C every address is named exactly once, each one above the last.
    ''' A new word therefore cannot go into this run without reusing an address that is already
    ''' named here.
    ''' </summary>
    Friend Const AddPassCodeStatus As UInt32 = &HA002
    ''' <summary>
    ''' The MemView passcode and its status are adjacent, the status word one above. This repeats
    ''' the pattern at &amp;HA001/&amp;HA002, where AddPassCodeStatus follows
    ''' AddPasswordAckInstallerSettings.
    ''' </summary>
    Friend Const AddMemViewPasscode As UInt32 = &HA003
    Friend Const AddMemViewPasscodeStatus As UInt32 = &HA004
    ''' <summary>
    ''' Port 2's baud word is port 1's plus one. The value range these words hold is not given in
    ''' this module.
    ''' </summary>
    Friend Const AddCommPort1BaudRate As UInt32 = &HA005
    Friend Const AddCommPort2BaudRate As UInt32 = &HA006
    ''' <summary>
    ''' Under Option Strict On, using a UInt32 address where a UInt16 is wanted needs an explicit
    ''' conversion. A UInt16 version value, however, widens to UInt32 silently. Passing the value 48
    ''' where an address is expected therefore compiles without complaint and names address
    ''' &amp;H30.
    ''' </summary>
    Friend Const AddConfigurationSettingsVersionNumber As UInt32 = &HA007
    Friend Const AddServiceSettingsVersionNumber As UInt32 = &HA008
    Friend Const AddInverterMemoryMapVersionNumber As UInt32 = &HA009
    Friend Const AddEventLoggedDataFormatVersionNumber As UInt32 = &HA00A
    ''' <summary>
    ''' The short-term and long-term format words sit at &amp;HA00B and &amp;HA00C. No constant here
    ''' links either name to the detailed or daily-summary version values above.
    ''' </summary>
    Friend Const AddShortTermLoggedDataFormatVersionNumber As UInt32 = &HA00B
    Friend Const AddLongTermLoggedDataFormatVersionNumber As UInt32 = &HA00C
    ''' <summary>
    ''' In this header, port 2 is always port 1 plus one: baud rate &amp;HA005/&amp;HA006,
    ''' disconnecting &amp;HA00D/&amp;HA00E, and remaining message slots &amp;HA00F/&amp;HA010.
    ''' </summary>
    Friend Const AddBelraRexDisconnectingComms1 As UInt32 = &HA00D
    Friend Const AddBelraRexDisconnectingComms2 As UInt32 = &HA00E
    Friend Const AddRemainingMessageSlotsComms1 As UInt32 = &HA00F
    Friend Const AddRemainingMessageSlotsComms2 As UInt32 = &HA010
    Friend Const AddAlarmBeeperStatus As UInt32 = &HA011
    ''' <summary>
    ''' Shunt 2 is shunt 1 plus one in every single-word shunt pair in this module: internal units
    ''' &amp;HA012/&amp;HA013, amps &amp;HA086/&amp;HA087, power &amp;HA088/&amp;HA089, kWh
    ''' &amp;HA0BA/&amp;HA0BB, peak today &amp;HA0C3/&amp;HA0C4, QuickView amps
    ''' &amp;HA0E2/&amp;HA0E3, and reset &amp;HA23B/&amp;HA23C.
    ''' </summary>
    Friend Const AddShunt1IntenalUnits As UInt32 = &HA012
    Friend Const AddShunt2IntenalUnits As UInt32 = &HA013
    Friend Const AddEsoIsActive As UInt32 = &HA014
    Friend Const AddStringInverterSupport As UInt32 = &HA015
    ''' <summary>
    ''' Comms card words run from &amp;HA016 to &amp;HA01F. AddCommsCardPassCode0–3 and
    ''' AddCommsCardType sit far away at &amp;HA1C5–&amp;HA1C9, so reading this consecutive run does
    ''' not return them.
    ''' </summary>
    Friend Const AddCommsCardPresent As UInt32 = &HA016
    ''' <summary>
    ''' A _LoWord/_HiWord pair splits one value across two consecutive addresses, low half first.
    ''' Read as one number it is Hi × 65536 + Lo. For example, Lo = &amp;HE240 (57920) with Hi = 1
    ''' gives 123456.
    ''' </summary>
    Friend Const AddCommsCardSerialNumber_LoWord As UInt32 = &HA017
    ''' <summary>
    ''' Throughout this module a high word sits one address above its low word. Reading only the low
    ''' word of a value above 65535 drops everything above bit 15. For example, 70000 = 65536 + 4464
    ''' reads back as 4464.
    ''' </summary>
    Friend Const AddCommsCardSerialNumber_HiWord As UInt32 = &HA018
    Friend Const AddCommsCardRevNumber As UInt32 = &HA019
    Friend Const AddCommsCardModStatusNumber As UInt32 = &HA01A
    ''' <summary>
    ''' The comms card software version (&amp;HA01B) and stored software version (&amp;HA01C) are
    ''' adjacent. AddStoredSoftwareVersionNumber at &amp;HA3F5 is a different word with a similar
    ''' name.
    ''' </summary>
    Friend Const AddCommsCardSoftwareVersion As UInt32 = &HA01B
    Friend Const AddCommsCardStoredSoftwareVersion As UInt32 = &HA01C
    Friend Const AddUnlockSPLINKcomms As UInt32 = &HA01D
    Friend Const AddCommsCardSpare3 As UInt32 = &HA01E
    Friend Const AddCommsCardSpare4 As UInt32 = &HA01F
    Friend Const AddEfficiencyIndex As UInt32 = &HA020
    ''' <summary>
    ''' This is a different address from AddFactoryLockedBatterylessModeShadow (&amp;HA390).
    ''' </summary>
    Friend Const AddFactoryLockedBatterylessMode As UInt32 = &HA021
    Friend Const AddExportPowerFactoryLimitForBelraRex As UInt32 = &HA022
    ''' <summary>
    ''' AddConfig_KacoComPort through AddConfig_ApplicationType are five consecutive words,
    ''' &amp;HA023–&amp;HA027. Each has a like-named constant inside a counted settings block
    ''' (&amp;HC142, &amp;HC148, &amp;HC101, &amp;HC206, &amp;HC000), and the gap from config word
    ''' to counterpart differs every time.
    ''' </summary>
    Friend Const AddConfig_KacoComPort As UInt32 = &HA023
    Friend Const AddConfig_NumberOfKacos As UInt32 = &HA024
    Friend Const AddConfig_GeneratorControl As UInt32 = &HA025
    Friend Const AddConfig_ExpansionCardInstalled As UInt32 = &HA026
    Friend Const AddConfig_ApplicationType As UInt32 = &HA027
    ''' <summary>
    ''' There are six scale words, &amp;HA028–&amp;HA02D, in the order AC volts, AC current, DC
    ''' volts, DC current, temperature, internal voltages. A seventh quantity would have to go
    ''' elsewhere, because &amp;HA02E is AddDCVolts.
    ''' </summary>
    Friend Const AddCommonScaleForAcVolts As UInt32 = &HA028
    Friend Const AddCommonScaleForAcCurrent As UInt32 = &HA029
    Friend Const AddCommonScaleForDcVolts As UInt32 = &HA02A
    Friend Const AddCommonScaleForDcCurrent As UInt32 = &HA02B
    Friend Const AddCommonScaleForTemperature As UInt32 = &HA02C
    Friend Const AddCommonScaleForInternalVoltages As UInt32 = &HA02D

    ''' <summary>
    ''' AddDCVolts starts a run of live DC readings. The DC current words are not in this run:
    ''' AddDCCurrent and the battery current pair are at &amp;HA083–&amp;HA085.
    ''' </summary>
    Friend Const AddDCVolts As UInt32 = &HA02E
    Friend Const AddDCBatteryPower_LoWord As UInt32 = &HA02F
    Friend Const AddDCBatteryPower_HiWord As UInt32 = &HA030
    ''' <summary>
    ''' Inverter power is a single word, while the battery power just before it is a low/high pair
    ''' at &amp;HA02F/&amp;HA030. Code that reads both must use two words for one and one word for
    ''' the other.
    ''' </summary>
    Friend Const AddDCInverterPower As UInt32 = &HA031
    Friend Const AddVersionNumber As UInt32 = &HA032
    ''' <summary>
    ''' AddBuildDate1 and AddBuildDate2 split the build date over two consecutive words, and
    ''' AddBuildTime follows as one word. Together they form the three-word run
    ''' &amp;HA033–&amp;HA035.
    ''' </summary>
    Friend Const AddBuildDate1 As UInt32 = &HA033
    Friend Const AddBuildDate2 As UInt32 = &HA034
    Friend Const AddBuildTime As UInt32 = &HA035
    Friend Const AddGridFirmwareVersion As UInt32 = &HA036
    ''' <summary>
    ''' Half bridge 2's heatsink word is half bridge 1's plus one. Both precede the averaged load
    ''' power word at &amp;HA039.
    ''' </summary>
    Friend Const AddHalfBridge1HeatsinkTemperature As UInt32 = &HA037
    Friend Const AddHalfBridge2HeatsinkTemperature As UInt32 = &HA038
    Friend Const AddExpAverageType1AverageInverterLoadPower As UInt32 = &HA039
    Friend Const AddDesiredFanSpeed As UInt32 = &HA03A
    ''' <summary>
    ''' Four temperature readings run consecutively from &amp;HA03B to &amp;HA03E: control board,
    ''' battery, transformer, inlet air. Heatsink temperatures are separate, at
    ''' &amp;HA037/&amp;HA038.
    ''' </summary>
    Friend Const AddControlBoardTemperature As UInt32 = &HA03B
    Friend Const AddBatteryTemperature As UInt32 = &HA03C
    Friend Const AddTransformerTemperature As UInt32 = &HA03D
    Friend Const AddInletAirTemperature As UInt32 = &HA03E
    ''' <summary>
    ''' This pair is separate from the single word AddInverterRunHrsAcc at &amp;HA0C1.
    ''' </summary>
    Friend Const AddInverterRunHrsTotalAcc_LoWord As UInt32 = &HA03F
    ''' <summary>
    ''' Together with its low word at &amp;HA03F, this pair holds the total run-hours value across
    ''' 32 bits, while the word at &amp;HA0C1 holds only 16.
    ''' </summary>
    Friend Const AddInverterRunHrsTotalAcc_HiWord As UInt32 = &HA040
    ''' <summary>
    ''' Fan life (&amp;HA041) and fan speed (&amp;HA042) are adjacent. Related words are spread out:
    ''' AddDesiredFanSpeed &amp;HA03A, AddResetFanLife &amp;HA23A, AddMaxSystemFanSpeed &amp;HA36A
    ''' and AddMultiPhaseMaxFanSpeedL1 &amp;HA2F8.
    ''' </summary>
    Friend Const AddFanLife As UInt32 = &HA041
    Friend Const AddFanSpeed As UInt32 = &HA042
    ''' <summary>
    ''' PM2 is PM1 plus one here. The PM identity groups use a stride of four instead:
    ''' AddPM1SerialNumber_LoWord &amp;HA066 and AddPM2SerialNumber_LoWord &amp;HA06A.
    ''' </summary>
    Friend Const AddCapacitorLifeConsumedPM1 As UInt32 = &HA043
    Friend Const AddCapacitorLifeConsumedPM2 As UInt32 = &HA044
    ''' <summary>
    ''' Four different words carry similar charge-state names: AddChargeStatus &amp;HA045,
    ''' AddChargerStatus &amp;HA075, AddChargeStatusForNow &amp;HA07C and AddRawBattChgState
    ''' &amp;HA262. Picking the wrong one reads a different register.
    ''' </summary>
    Friend Const AddChargeStatus As UInt32 = &HA045
    Friend Const AddBatteryMidPoint As UInt32 = &HA046
    ''' <summary>
    ''' The equalise pair is ordered since-then-to (&amp;HA047, &amp;HA048). The recharge/initial
    ''' pair at &amp;HA06E/&amp;HA06F is ordered to-then-since, so the two pairs do not share
    ''' offsets.
    ''' </summary>
    Friend Const AddDaysSinceEqualise As UInt32 = &HA047
    Friend Const AddDaystoEqualise As UInt32 = &HA048
    Friend Const AddChargeIndex As UInt32 = &HA049
    Friend Const AddBatteryCableLoss As UInt32 = &HA04A

    ''' <summary>
    ''' Digital output n is at &amp;HA04A + n for n = 1 to 7, so output 7 is &amp;HA051. The inputs
    ''' continue straight on at &amp;HA051 + n for n = 1 to 4.
    ''' </summary>
    Friend Const AddDigitalOutStatus1 As UInt32 = &HA04B
    Friend Const AddDigitalOutStatus2 As UInt32 = &HA04C
    Friend Const AddDigitalOutStatus3 As UInt32 = &HA04D
    Friend Const AddDigitalOutStatus4 As UInt32 = &HA04E
    Friend Const AddDigitalOutStatus5 As UInt32 = &HA04F
    Friend Const AddDigitalOutStatus6 As UInt32 = &HA050
    Friend Const AddDigitalOutStatus7 As UInt32 = &HA051
    ''' <summary>
    ''' Input 1 follows output 7 with no gap, so outputs and inputs together fill the eleven words
    ''' &amp;HA04B–&amp;HA055.
    ''' </summary>
    Friend Const AddDigitalInStatus1 As UInt32 = &HA052
    Friend Const AddDigitalInStatus2 As UInt32 = &HA053
    Friend Const AddDigitalInStatus3 As UInt32 = &HA054
    Friend Const AddDigitalInStatus4 As UInt32 = &HA055
    Friend Const AddGeneralPurpose1 As UInt32 = &HA056
    Friend Const AddGeneralPurpose2 As UInt32 = &HA057
    ''' <summary>
    ''' This low word begins a pair whose high half is at &amp;HA059. The reactive power word right
    ''' after it, at &amp;HA05A, is a single word.
    ''' </summary>
    Friend Const AddACInverterPower_LoWord As UInt32 = &HA058
    Friend Const AddACInverterPower_HiWord As UInt32 = &HA059
    Friend Const AddInverterReactivePower As UInt32 = &HA05A
    Friend Const AddBatterySenseVolts As UInt32 = &HA05B
    Friend Const AddBatteryVolts As UInt32 = &HA05C
    Friend Const AddUnitModelNumber As UInt32 = &HA05D
    ''' <summary>
    ''' Four identity groups share one four-word shape, serial pair then revision then mod status:
    ''' unit &amp;HA05E, control PCA &amp;HA062, PM1 &amp;HA066 and PM2 &amp;HA06A. Each group is
    ''' the previous one plus four. AddUnitModelNumber at &amp;HA05D sits just before the first
    ''' group.
    ''' </summary>
    Friend Const AddUnitSerialNumber_LoWord As UInt32 = &HA05E
    Friend Const AddUnitSerialNumber_HiWord As UInt32 = &HA05F
    ''' <summary>
    ''' Only the unit revision carries the _ReadOnly suffix among the revision words. The control
    ''' PCA, PM1 and PM2 revisions (&amp;HA064, &amp;HA068, &amp;HA06C) lack it, while every mod
    ''' status word in these groups has it.
    ''' </summary>
    Friend Const AddUnitRevNumber_ReadOnly As UInt32 = &HA060
    Friend Const AddUnitModStatNumber_ReadOnly As UInt32 = &HA061
    Friend Const AddControlPCASerialNumber_LoWord As UInt32 = &HA062
    Friend Const AddControlPCASerialNumber_HiWord As UInt32 = &HA063
    Friend Const AddControlPCARevNumber As UInt32 = &HA064
    Friend Const AddControlPCAModStatNumber_ReadOnly As UInt32 = &HA065
    ''' <summary>
    ''' PM1 serial low word is &amp;HA066 = &amp;HA05E + 2 × 4, the third group after the unit
    ''' group.
    ''' </summary>
    Friend Const AddPM1SerialNumber_LoWord As UInt32 = &HA066
    Friend Const AddPM1SerialNumber_HiWord As UInt32 = &HA067
    Friend Const AddPM1RevNumber As UInt32 = &HA068
    Friend Const AddPM1ModStatNumber_ReadOnly As UInt32 = &HA069
    ''' <summary>
    ''' PM2's group ends at &amp;HA06D, the last of the identity words before the day counters at
    ''' &amp;HA06E.
    ''' </summary>
    Friend Const AddPM2SerialNumber_LoWord As UInt32 = &HA06A
    Friend Const AddPM2SerialNumber_HiWord As UInt32 = &HA06B
    Friend Const AddPM2RevNumber As UInt32 = &HA06C
    Friend Const AddPM2ModStatNumber_ReadOnly As UInt32 = &HA06D
    ''' <summary>
    ''' Days to recharge comes before days since initial. This is the reverse of the equalise
    ''' counters at &amp;HA047/&amp;HA048.
    ''' </summary>
    Friend Const AddDaystoRecharge As UInt32 = &HA06E
    Friend Const AddDaysSinceInitial As UInt32 = &HA06F
    Friend Const AddActiveScheduler As UInt32 = &HA070
    ''' <summary>
    ''' The four live capacity words run &amp;HA071–&amp;HA074 as AC input, AC export, DC charge, DC
    ''' support.
    ''' </summary>
    Friend Const AddAcInputCapacity As UInt32 = &HA071
    Friend Const AddAcExportCapacity As UInt32 = &HA072
    ''' <summary>
    ''' Here the live charge capacity (&amp;HA073) comes before support (&amp;HA074). In every
    ''' system schedule the order is reversed: InvDcSupportCapacity is at +6 and InvDcChargeCapacity
    ''' at +7. Copying values across by offset would swap the two.
    ''' </summary>
    Friend Const AddInvDcChargeCapacity As UInt32 = &HA073
    Friend Const AddInvDcSupportCapacity As UInt32 = &HA074
    Friend Const AddChargerStatus As UInt32 = &HA075
    ''' <summary>
    ''' The inverter and AC input lockout-active words are adjacent. AddChargerLockoutRequested at
    ''' &amp;HA257 is far from them.
    ''' </summary>
    Friend Const AddInverterLockoutActive As UInt32 = &HA076
    Friend Const AddAcInputLockoutActive As UInt32 = &HA077
    Friend Const AddExportOnDemandTarget As UInt32 = &HA078
    Friend Const AddSoCRecoveryIsActive As UInt32 = &HA079
    ''' <summary>
    ''' This phase load power pair (&amp;HA07A/&amp;HA07B) differs from
    ''' AddLoadAcPower_LoWord/_HiWord at &amp;HA093/&amp;HA094 and from the QuickView copy at
    ''' &amp;HA0E7/&amp;HA0E8.
    ''' </summary>
    Friend Const AddLoadAcPowerPhase_LoWord As UInt32 = &HA07A
    Friend Const AddLoadAcPowerPhase_HiWord As UInt32 = &HA07B
    Friend Const AddChargeStatusForNow As UInt32 = &HA07C
    Friend Const AddAcOutStatus As UInt32 = &HA07D
    Friend Const AddGeneratorStartReason As UInt32 = &HA07E
    Friend Const AddGeneratorRunningReason As UInt32 = &HA07F
    ''' <summary>
    ''' This is a single word, separate from the per-phase AddACSourceStatusL1–L4 words, which sit
    ''' at &amp;HA2B5 + 4 × (N − 1).
    ''' </summary>
    Friend Const AddAcSourceStatus As UInt32 = &HA080   ' no value in SiteMonitor
    ''' <summary>
    ''' State of charge appears in several unrelated words: this one, AddQuickView_BattSocPercent
    ''' &amp;HA0E6, AddBmsStateOfCharge &amp;HA285, AddMultiPhaseSoC &amp;HA31D and
    ''' AddBMSModule01SoC &amp;HD00C.
    ''' </summary>
    Friend Const AddBattSocPercent As UInt32 = &HA081
    Friend Const AddAcInputReactivePower As UInt32 = &HA082
    ''' <summary>
    ''' AddDCCurrent is one word. The battery current that follows is a pair at
    ''' &amp;HA084/&amp;HA085, with its QuickView copy at &amp;HA0E0/&amp;HA0E1.
    ''' </summary>
    Friend Const AddDCCurrent As UInt32 = &HA083
    Friend Const AddDCBatteryCurrent_LoWord As UInt32 = &HA084
    Friend Const AddDCBatteryCurrent_HiWord As UInt32 = &HA085
    ''' <summary>
    ''' Amps come before power for the shunts: amps at &amp;HA086/&amp;HA087, then power at
    ''' &amp;HA088/&amp;HA089.
    ''' </summary>
    Friend Const AddShunt1Amps As UInt32 = &HA086

    Friend Const AddShunt2Amps As UInt32 = &HA087
    Friend Const AddShunt1Power As UInt32 = &HA088
    Friend Const AddShunt2Power As UInt32 = &HA089
    ''' <summary>
    ''' Generator words are split across the map: power &amp;HA08A, five-minute average &amp;HA08B,
    ''' RMS amps &amp;HA08C, RMS volts &amp;HA095 and per-phase power &amp;HA0AB. RMS volts and amps
    ''' are therefore not adjacent.
    ''' </summary>
    Friend Const AddACGeneratorPower As UInt32 = &HA08A
    Friend Const AddACGeneratorPower5minAvg As UInt32 = &HA08B
    Friend Const AddACGeneratorRmsAmps As UInt32 = &HA08C
    ''' <summary>
    ''' Input frequency sits here at &amp;HA08D. The inverter frequency, AddInvFreq, is five words
    ''' on at &amp;HA092.
    ''' </summary>
    Friend Const AddInputACHz As UInt32 = &HA08D
    ''' <summary>
    ''' This pair spans &amp;HA08E/&amp;HA08F and is placed between the input frequency and the
    ''' inverter RMS words.
    ''' </summary>
    Friend Const AddMaxAvailableInputkW_LoWord As UInt32 = &HA08E
    Friend Const AddMaxAvailableInputkW_HiWord As UInt32 = &HA08F
    ''' <summary>
    ''' Inverter RMS volts and amps are adjacent (&amp;HA090, &amp;HA091), unlike the generator's
    ''' RMS volts and amps.
    ''' </summary>
    Friend Const AddACInverterRmsVolts As UInt32 = &HA090
    Friend Const AddACInverterRmsAmps As UInt32 = &HA091

    ''' <summary>
    ''' AddInvFreq (&amp;HA092) and AddInputACHz (&amp;HA08D) have unrelated names and sit five
    ''' words apart.
    ''' </summary>
    Friend Const AddInvFreq As UInt32 = &HA092
    ''' <summary>
    ''' This is the load power pair at &amp;HA093/&amp;HA094. Its QuickView copy is
    ''' &amp;HA0E7/&amp;HA0E8, which is +&amp;H54 here, a step that does not hold for every
    ''' QuickView word.
    ''' </summary>
    Friend Const AddLoadAcPower_LoWord As UInt32 = &HA093
    Friend Const AddLoadAcPower_HiWord As UInt32 = &HA094
    Friend Const AddACGeneratorRmsVolts As UInt32 = &HA095
    Friend Const AddGeneratorStatus As UInt32 = &HA096
    ''' <summary>
    ''' The fifteen-minute pair is the five-minute pair plus two. The settings thresholds
    ''' Add5MinuteAverageBatteryToStartGenerator &amp;HC037 and
    ''' Add15MinuteAverageBatteryToStartGenerator &amp;HC039 are also two apart.
    ''' </summary>
    Friend Const Add5MinBattLoad_LoWord As UInt32 = &HA097
    Friend Const Add5MinBattLoad_HiWord As UInt32 = &HA098
    ''' <summary>
    ''' Its high word &amp;HA09A is the last word before AddTotalKacoAcPower at &amp;HA09B.
    ''' </summary>
    Friend Const Add15MinBattLoad_LoWord As UInt32 = &HA099
    Friend Const Add15MinBattLoad_HiWord As UInt32 = &HA09A
    ''' <summary>
    ''' Per-unit live AC power for units 1 to 5 is at &amp;HA09C + (n − 1).
    ''' </summary>
    Friend Const AddTotalKacoAcPower As UInt32 = &HA09B
    Friend Const AddNowKaco1AcPower As UInt32 = &HA09C
    Friend Const AddNowKaco2AcPower As UInt32 = &HA09D
    Friend Const AddNowKaco3AcPower As UInt32 = &HA09E

    Friend Const AddNowKaco4AcPower As UInt32 = &HA09F
    Friend Const AddNowKaco5AcPower As UInt32 = &HA0A0
    ''' <summary>
    ''' The plain percent word and the with-decimal percent word are adjacent, &amp;HA0A1 then
    ''' &amp;HA0A2.
    ''' </summary>
    Friend Const AddNowKacoPercent As UInt32 = &HA0A1
    Friend Const AddNowKacoPercentWithDecimal As UInt32 = &HA0A2
    ''' <summary>
    ''' Packet error counter n is at &amp;HA0A3 + (n − 1). The CRC error counters at &amp;HA0CC + (n
    ''' − 1) are separate registers.
    ''' </summary>
    Friend Const AddKACO1PacketErrorCounter As UInt32 = &HA0A3
    Friend Const AddKACO2PacketErrorCounter As UInt32 = &HA0A4
    Friend Const AddKACO3PacketErrorCounter As UInt32 = &HA0A5
    Friend Const AddKACO4PacketErrorCounter As UInt32 = &HA0A6
    Friend Const AddKACO5PacketErrorCounter As UInt32 = &HA0A7
    Friend Const AddPowerOverrideExternalControl As UInt32 = &HA0A8
    ''' <summary>
    ''' The two shadow words here are adjacent (&amp;HA0A9, &amp;HA0AA). Their settings counterparts
    ''' AddInstallerSetExportLimit &amp;HCA0C and AddBatteryPlusKacoSupportLimit &amp;HCA0E are two
    ''' apart, with &amp;HCA0D between them unnamed.
    ''' </summary>
    Friend Const AddInstallerSetExportPowerShadow As UInt32 = &HA0A9
    Friend Const AddBatteryPlusKacoSupportLimitShadow As UInt32 = &HA0AA
    ''' <summary>
    ''' These per-phase generator and total powers differ from the plain words AddACGeneratorPower
    ''' &amp;HA08A and AddTotalKacoAcPower &amp;HA09B.
    ''' </summary>
    Friend Const AddACGeneratorPowerPhase As UInt32 = &HA0AB
    Friend Const AddTotalKacoAcPowerPhase As UInt32 = &HA0AC
    Friend Const AddAcCapacitorPercentage As UInt32 = &HA0AD
    Friend Const AddLoadVoltsHighFrequencyRipple As UInt32 = &HA0AE
    ''' <summary>
    ''' The today in/out/NET pairs at &amp;HA0AF–&amp;HA0B4 reappear in the same order at
    ''' &amp;HA127–&amp;HA12C, exactly &amp;H78 higher. For example, &amp;HA0AF + &amp;H78 =
    ''' &amp;HA127 and &amp;HA0B3 + &amp;H78 = &amp;HA12B.
    ''' </summary>
    Friend Const AddDCkWhInToday_LoWord As UInt32 = &HA0AF
    Friend Const AddDCkWhInToday_HiWord As UInt32 = &HA0B0
    Friend Const AddDCkWhOutToday_LoWord As UInt32 = &HA0B1
    Friend Const AddDCkWhOutToday_hiWord As UInt32 = &HA0B2
    Friend Const AddDCkWhNETToday_LoWord As UInt32 = &HA0B3
    Friend Const AddDCkWhNETToday_HiWord As UInt32 = &HA0B4
    ''' <summary>
    ''' These battery in/out accumulator pairs are separate from the total pairs inside the 27-word
    ''' groups, at &amp;HA18A and &amp;HA1A5.
    ''' </summary>
    Friend Const AddBattInkWhAcc_LoWord As UInt32 = &HA0B5
    Friend Const AddBattInkWhAcc_HiWord As UInt32 = &HA0B6
    Friend Const AddBattOutkWhAcc_LoWord As UInt32 = &HA0B7
    Friend Const AddBattOutkWhAcc_HiWord As UInt32 = &HA0B8
    ''' <summary>
    ''' Inverter DC kWh and the two shunt kWh accumulators are single words at
    ''' &amp;HA0B9–&amp;HA0BB. Their groups' total values are pairs at &amp;HA143, &amp;HA159 and
    ''' &amp;HA16F.
    ''' </summary>
    Friend Const AddInverterDCkWhAcc As UInt32 = &HA0B9
    Friend Const AddShunt1kWhAcc As UInt32 = &HA0BA
    Friend Const AddShunt2kWhAcc As UInt32 = &HA0BB
    ''' <summary>
    ''' Float hours (&amp;HA0BC) and time float achieved (&amp;HA0BD) have their Previous words at
    ''' &amp;HA1A7 and &amp;HA1B2, at the start and end of the float-hours group.
    ''' </summary>
    Friend Const AddFloatHrsAcc As UInt32 = &HA0BC
    Friend Const AddTimeFloatAchieved As UInt32 = &HA0BD
    ''' <summary>
    ''' AC load kWh, AC input kWh and AC input hours are consecutive single words here. Their groups
    ''' start at &amp;HA1CB, &amp;HA1E0 and &amp;HA1F5.
    ''' </summary>
    Friend Const AddACLoadkWhAcc As UInt32 = &HA0BE
    Friend Const AddACInputkWhAcc As UInt32 = &HA0BF
    Friend Const AddACInputHrsAcc As UInt32 = &HA0C0
    Friend Const AddInverterRunHrsAcc As UInt32 = &HA0C1
    ''' <summary>
    ''' Its group's Previous word is AddACExportkWhPrevious at &amp;HA208, and its QuickView copy is
    ''' &amp;HA0ED.
    ''' </summary>
    Friend Const AddAcExportAccumulatedToday As UInt32 = &HA0C2
    ''' <summary>
    ''' The per-shunt peak power for today pairs with AddShunt1PeakPowerPrevious &amp;HA146 and
    ''' AddShunt2PeakPowerPrevious &amp;HA15B. Those two are &amp;H15 apart, not adjacent.
    ''' </summary>
    Friend Const AddShunt1PeakPowerToday As UInt32 = &HA0C3
    Friend Const AddShunt2PeakPowerToday As UInt32 = &HA0C4
    ''' <summary>
    ''' Total kWh and total peak are adjacent. AddTotalKacoKWhAcc_MM25 at &amp;HA0F2 and the total
    ''' pair at &amp;HA22F are separate words.
    ''' </summary>
    Friend Const AddTotalKacoKWhAcc As UInt32 = &HA0C5
    Friend Const AddTotalKacoKWPeak As UInt32 = &HA0C6
    ''' <summary>
    ''' Today's kWh for unit n is at &amp;HA0C7 + (n − 1).
    ''' </summary>
    Friend Const AddTodayKaco1KWhAcc As UInt32 = &HA0C7
    Friend Const AddTodayKaco2KWhAcc As UInt32 = &HA0C8
    Friend Const AddTodayKaco3KWhAcc As UInt32 = &HA0C9
    Friend Const AddTodayKaco4KWhAcc As UInt32 = &HA0CA
    Friend Const AddTodayKaco5KWhAcc As UInt32 = &HA0CB
    Friend Const AddKACO1PacketCRCErrorCounter As UInt32 = &HA0CC
    Friend Const AddKACO2PacketCRCErrorCounter As UInt32 = &HA0CD
    Friend Const AddKACO3PacketCRCErrorCounter As UInt32 = &HA0CE
    Friend Const AddKACO4PacketCRCErrorCounter As UInt32 = &HA0CF
    Friend Const AddKACO5PacketCRCErrorCounter As UInt32 = &HA0D0
    ''' <summary>
    ''' This live alarm flags word at &amp;HA0D2 is separate from AddMpptAlarmFlagsShadow at
    ''' &amp;HDE03 in the MPPT header.
    ''' </summary>
    Friend Const AddMPPTTargetVolts As UInt32 = &HA0D1
    Friend Const AddMPPTAlarmFlags As UInt32 = &HA0D2
    ''' <summary>
    ''' Charge amps and target amps are both pairs, so target is charge plus two (&amp;HA0D3 →
    ''' &amp;HA0D5).
    ''' </summary>
    Friend Const AddMPPTChargeAmps_LoWord As UInt32 = &HA0D3
    Friend Const AddMPPTChargeAmps_HiWord As UInt32 = &HA0D4
    Friend Const AddMPPTTargetAmps_LoWord As UInt32 = &HA0D5
    Friend Const AddMPPTTargetAmps_HiWord As UInt32 = &HA0D6
    ''' <summary>
    ''' Each QuickView_ constant has its own address, apart from the like-named register above; for
    ''' example, BatteryVolts is &amp;HA05C and QuickView_BatteryVolts is &amp;HA0EB. Using one name
    ''' in place of the other reads a different register.
    ''' </summary>
    Friend Const AddQuickView_ACGeneratorRmsVolts As UInt32 = &HA0D7
    Friend Const AddQuickView_BattInkWhAcc_LoWord As UInt32 = &HA0D8
    Friend Const AddQuickView_BattInkWhAcc_HiWord As UInt32 = &HA0D9
    Friend Const AddQuickView_BattOutkWhAcc_LoWord As UInt32 = &HA0DA
    Friend Const AddQuickView_BattOutkWhAcc_HiWord As UInt32 = &HA0DB
    ''' <summary>
    ''' No single offset leads from a live word to its QuickView copy. &amp;HA0B5 → &amp;HA0D8 is
    ''' +&amp;H23, but &amp;HA0B3 → &amp;HA0DC is +&amp;H29. Each QuickView address has to come from
    ''' its own constant.
    ''' </summary>
    Friend Const AddQuickView_DCkWhNETToday_LoWord As UInt32 = &HA0DC
    Friend Const AddQuickView_DCkWhNETToday_HiWord As UInt32 = &HA0DD
    Friend Const AddQuickView_DCBatteryPower_LoWord As UInt32 = &HA0DE
    Friend Const AddQuickView_DCBatteryPower_HiWord As UInt32 = &HA0DF
    Friend Const AddQuickView_DCBatteryCurrent_LoWord As UInt32 = &HA0E0
    Friend Const AddQuickView_DCBatteryCurrent_HiWord As UInt32 = &HA0E1
    ''' <summary>
    ''' The four QuickView shunt words keep the live order of &amp;HA086–&amp;HA089 and sit &amp;H5C
    ''' above them, so &amp;HA086 + &amp;H5C = &amp;HA0E2.
    ''' </summary>
    Friend Const AddQuickView_Shunt1Amps As UInt32 = &HA0E2
    Friend Const AddQuickView_Shunt2Amps As UInt32 = &HA0E3
    Friend Const AddQuickView_Shunt1Power As UInt32 = &HA0E4
    Friend Const AddQuickView_Shunt2Power As UInt32 = &HA0E5
    ''' <summary>
    ''' This is &amp;HA081 + &amp;H65, a step that differs from the shunt words' +&amp;H5C.
    ''' </summary>
    Friend Const AddQuickView_BattSocPercent As UInt32 = &HA0E6
    Friend Const AddQuickView_LoadAcPower_LoWord As UInt32 = &HA0E7
    Friend Const AddQuickView_LoadAcPower_HiWord As UInt32 = &HA0E8
    ''' <summary>
    ''' The generator power copy is &amp;HA08A + &amp;H5F, while the generator status copy on the
    ''' next line is &amp;HA096 + &amp;H54. Even neighbouring QuickView words use different steps.
    ''' </summary>
    Friend Const AddQuickView_ACGeneratorPower As UInt32 = &HA0E9
    Friend Const AddQuickView_GeneratorStatus As UInt32 = &HA0EA
    ''' <summary>
    ''' Several battery voltage words exist: AddBatteryVolts &amp;HA05C, AddBatterySenseVolts
    ''' &amp;HA05B, AddBmsVoltage &amp;HA27F, AddMultiPhaseBatteryVoltage &amp;HA318 and this copy.
    ''' </summary>
    Friend Const AddQuickView_BatteryVolts As UInt32 = &HA0EB
    Friend Const AddQuickView_ACLoadkWhAcc As UInt32 = &HA0EC
    ''' <summary>
    ''' This is &amp;HA0C2 + &amp;H2B. The generator start reason copy that follows is &amp;HA07E +
    ''' &amp;H70.
    ''' </summary>
    Friend Const AddQuickView_AcExportAccumulatedToday As UInt32 = &HA0ED
    Friend Const AddQuickView_GeneratorStartReason As UInt32 = &HA0EE
    ''' <summary>
    ''' This is the last QuickView word, &amp;HA09B + &amp;H54. The _MM25 words start right after it
    ''' at &amp;HA0F0.
    ''' </summary>
    Friend Const AddQuickView_TotalKacoAcPower As UInt32 = &HA0EF
    ''' <summary>
    ''' This is a different address from AddACInputkWhAcc (&amp;HA0BF) and from the total pairs at
    ''' &amp;HA1F3 and &amp;HA36E.
    ''' </summary>
    Friend Const AddACInputkWhAcc_MM25 As UInt32 = &HA0F0
    ''' <summary>
    ''' This reserved word sits between the two _MM25 words, so AddACInputkWhAcc_MM25 (&amp;HA0F0)
    ''' and AddTotalKacoKWhAcc_MM25 (&amp;HA0F2) are not adjacent.
    ''' </summary>
    Friend Const AddReservedForAcSolarDebugging1 As UInt32 = &HA0F1
    ''' <summary>
    ''' This differs from AddTotalKacoKWhAcc &amp;HA0C5 and from the pair
    ''' AddTotalKacokWhTotalAcc_MM25 at &amp;HA372/&amp;HA373.
    ''' </summary>
    Friend Const AddTotalKacoKWhAcc_MM25 As UInt32 = &HA0F2
    ''' <summary>
    ''' Battery segment n's green word is at &amp;HA0F3 + 2n and its red word at the next address,
    ''' so segment 6 red is &amp;HA100.
    ''' </summary>
    Friend Const AddBatt0Green As UInt32 = &HA0F3
    Friend Const AddBatt0Red As UInt32 = &HA0F4
    Friend Const AddBatt1Green As UInt32 = &HA0F5
    Friend Const AddBatt1Red As UInt32 = &HA0F6
    Friend Const AddBatt2Green As UInt32 = &HA0F7
    Friend Const AddBatt2Red As UInt32 = &HA0F8
    Friend Const AddBatt3Green As UInt32 = &HA0F9
    Friend Const AddBatt3Red As UInt32 = &HA0FA
    Friend Const AddBatt4Green As UInt32 = &HA0FB
    Friend Const AddBatt4Red As UInt32 = &HA0FC
    Friend Const AddBatt5Green As UInt32 = &HA0FD
    Friend Const AddBatt5Red As UInt32 = &HA0FE
    Friend Const AddBatt6Green As UInt32 = &HA0FF
    Friend Const AddBatt6Red As UInt32 = &HA100
    ''' <summary>
    ''' After the battery segments, the four charge modes, the two charge sources and export have
    ''' green words only (&amp;HA101–&amp;HA107). Generator, mode, over-temperature,
    ''' service-required and shutdown each have a green word followed by a red one
    ''' (&amp;HA108–&amp;HA111).
    ''' </summary>
    Friend Const AddChgModeAbsorbGreen As UInt32 = &HA101
    Friend Const AddChgModeBulkGreen As UInt32 = &HA102
    Friend Const AddChgModeEqualiseGreen As UInt32 = &HA103
    Friend Const AddChgModeFloatGreen As UInt32 = &HA104
    Friend Const AddChgSourceACGreen As UInt32 = &HA105
    Friend Const AddChgSourceRenewGreen As UInt32 = &HA106
    Friend Const AddExportGreen As UInt32 = &HA107
    Friend Const AddGeneratorGreen As UInt32 = &HA108
    Friend Const AddGeneratorRed As UInt32 = &HA109
    Friend Const AddModeGreen As UInt32 = &HA10A
    Friend Const AddModeRed As UInt32 = &HA10B
    Friend Const AddOverTempGreen As UInt32 = &HA10C
    Friend Const AddOverTempRed As UInt32 = &HA10D
    Friend Const AddServiceReqGreen As UInt32 = &HA10E
    Friend Const AddServiceReqRed As UInt32 = &HA10F
    Friend Const AddShutDownGreen As UInt32 = &HA110
    Friend Const AddShutDownRed As UInt32 = &HA111
    ''' <summary>
    ''' This single AC load voltage word is separate from the per-phase AddMultiPhaseLoadAcVolts
    ''' words at &amp;HA2B6 + 4 × (N − 1).
    ''' </summary>
    Friend Const AddACLoadVoltage As UInt32 = &HA112
    ''' <summary>
    ''' Contactor words are scattered: this live state at &amp;HA113, the setting
    ''' AddRemoteAcInputContactor &amp;HC089, and AddGenContactorIsOpen &amp;HA36D.
    ''' </summary>
    Friend Const AddACInputContactorState As UInt32 = &HA113
    ''' <summary>
    ''' Button words: port 1 status is at &amp;HA114–&amp;HA116, port 2 at &amp;HA117–&amp;HA119,
    ''' and the permissions at &amp;HA11A–&amp;HA11C. Each set is in the order generator, output
    ''' mode, alarm silence, and the press words at &amp;HA232–&amp;HA237 repeat that order.
    ''' </summary>
    Friend Const AddGeneratorBtnStatusPort1 As UInt32 = &HA114
    Friend Const AddOutputModeBtnStatusPort1 As UInt32 = &HA115
    Friend Const AddAlarmSilenceBtnStatusPort1 As UInt32 = &HA116
    Friend Const AddGeneratorBtnStatusPort2 As UInt32 = &HA117
    Friend Const AddOutputModeBtnStatusPort2 As UInt32 = &HA118
    Friend Const AddAlarmSilenceBtnStatusPort2 As UInt32 = &HA119
    ''' <summary>
    ''' Status and press words come per port, but there is one permission word per button with no
    ''' port 1/port 2 split, which makes three permission words for two ports.
    ''' </summary>
    Friend Const AddGeneratorBtnPressAllowed As UInt32 = &HA11A
    Friend Const AddOutputModeBtnPressAllowed As UInt32 = &HA11B
    Friend Const AddAlarmSilenceBtnPressAllowed As UInt32 = &HA11C

    ''' <summary>
    ''' No constant in this file uses &amp;HA11D–&amp;HA126; this run resumes at &amp;HA127.
    ''' </summary>
    Friend Const AddDCkWhIn_LoWord As UInt32 = &HA127
    ''' <summary>
    ''' The DC kWh reset group is nine words, &amp;HA127–&amp;HA12F: in, out and NET pairs, two date
    ''' words and a flag. It has no Previous, multi-day or average words.
    ''' </summary>
    Friend Const AddDCkWhIn_HiWord As UInt32 = &HA128
    Friend Const AddDCkWhOut_LoWord As UInt32 = &HA129
    Friend Const AddDCkWhOut_HiWord As UInt32 = &HA12A
    Friend Const AddDCkWhNET_LoWord As UInt32 = &HA12B
    Friend Const AddDCkWhNET_HiWord As UInt32 = &HA12C
    ''' <summary>
    ''' Every accumulator group with a reset flag keeps its reset date in two consecutive words just
    ''' before that flag, here &amp;HA12D/&amp;HA12E ahead of &amp;HA12F.
    ''' </summary>
    Friend Const AddDCkWhDateofReset1 As UInt32 = &HA12D
    Friend Const AddDCkWhDateofReset2 As UInt32 = &HA12E
    ''' <summary>
    ''' This flag covers the in/out/NET group only. AddClearAccumulatedData (&amp;HA385) and the
    ''' shunt reset words (&amp;HA23B/&amp;HA23C) are separate.
    ''' </summary>
    Friend Const AddDCkWh_In_Out_NETResetFlag As UInt32 = &HA12F
    ''' <summary>
    ''' From here the accumulator groups share one 21-word shape: Previous, 7-day pair and average,
    ''' 30-day pair and average, 365-day pair and average, year pair and average, resettable pair
    ''' and average, two reset-date words, reset flag, and total pair. So 30DayAcc_LoWord is always
    ''' Previous + 4: &amp;HA134 here, &amp;HA1CF for AC load, &amp;HA1E4 for AC input, and
    ''' &amp;HA20C for AC export.
    ''' </summary>
    Friend Const AddInverterDCkWhPreviousAcc As UInt32 = &HA130
    Friend Const AddInverterDCkWh7DayAcc_LoWord As UInt32 = &HA131
    Friend Const AddInverterDCkWh7DayAcc_HiWord As UInt32 = &HA132
    Friend Const AddInverterDCkWh7DayAccAvg As UInt32 = &HA133
    Friend Const AddInverterDCkWh30DayAcc_LoWord As UInt32 = &HA134
    Friend Const AddInverterDCkWh30DayAcc_HiWord As UInt32 = &HA135
    Friend Const AddInverterDCkWh30DayAccAvg As UInt32 = &HA136
    Friend Const AddInverterDCkWh365DayAcc_LoWord As UInt32 = &HA137
    Friend Const AddInverterDCkWh365DayAcc_HiWord As UInt32 = &HA138
    Friend Const AddInverterDCkWh365DayAccAvg As UInt32 = &HA139
    Friend Const AddInverterDCkWhYearAcc_LoWord As UInt32 = &HA13A
    Friend Const AddInverterDCkWhYearAcc_HiWord As UInt32 = &HA13B
    Friend Const AddInverterDCkWhYearAccAvg As UInt32 = &HA13C
    Friend Const AddInverterDCkWhResetableAcc_LoWord As UInt32 = &HA13D
    Friend Const AddInverterDCkWhResetableAcc_HiWord As UInt32 = &HA13E
    Friend Const AddInverterDCkWhResetableAccAvg As UInt32 = &HA13F
    ''' <summary>
    ''' In this group the date words are named ResetableDateofReset1/2. The other groups use
    ''' kWhDateofReset1/2 or DateofReset1/2, so a name-pattern search over groups misses these two.
    ''' </summary>
    Friend Const AddInverterDCkWhResetableDateofReset1 As UInt32 = &HA140
    Friend Const AddInverterDCkWhResetableDateofReset2 As UInt32 = &HA141
    Friend Const AddInverterDCkWhResetFlag As UInt32 = &HA142
    ''' <summary>
    ''' Total is at Previous + &amp;H13: &amp;HA130 + &amp;H13 = &amp;HA143. The reset flag just
    ''' before it is at Previous + &amp;H12.
    ''' </summary>
    Friend Const AddInverterDCkWhTotalAcc_LoWord As UInt32 = &HA143
    Friend Const AddInverterDCkWhTotalAcc_HiWord As UInt32 = &HA144
    ''' <summary>
    ''' Shunt 1 has PeakPowerPrevious after its Previous word, so its group is 22 words and each
    ''' later field sits one further on. Its 30DayAcc_LoWord is at &amp;HA145 + 5 = &amp;HA14A.
    ''' </summary>
    Friend Const AddShunt1kWhPreviousAcc As UInt32 = &HA145
    ''' <summary>
    ''' The extra word that makes shunt 1's group 22 long sits here, between Previous and the 7-day
    ''' pair.
    ''' </summary>
    Friend Const AddShunt1PeakPowerPrevious As UInt32 = &HA146
    Friend Const AddShunt1kWh7DayAcc_LoWord As UInt32 = &HA147
    Friend Const AddShunt1kWh7DayAcc_HiWord As UInt32 = &HA148
    Friend Const AddShunt1kWh7DayAccAvg As UInt32 = &HA149
    Friend Const AddShunt1kWh30DayAcc_LoWord As UInt32 = &HA14A
    Friend Const AddShunt1kWh30DayAcc_HiWord As UInt32 = &HA14B
    Friend Const AddShunt1kWh30DayAccAvg As UInt32 = &HA14C
    Friend Const AddShunt1kWh365DayAcc_LoWord As UInt32 = &HA14D
    Friend Const AddShunt1kWh365DayAcc_HiWord As UInt32 = &HA14E
    Friend Const AddShunt1kWh365DayAccAvg As UInt32 = &HA14F
    Friend Const AddShunt1kWhYearAcc_LoWord As UInt32 = &HA150
    Friend Const AddShunt1kWhYearAcc_HiWord As UInt32 = &HA151
    Friend Const AddShunt1kWhYearAccAvg As UInt32 = &HA152
    Friend Const AddShunt1kWhResetableAcc_LoWord As UInt32 = &HA153
    Friend Const AddShunt1kWhResetableAcc_HiWord As UInt32 = &HA154
    Friend Const AddShunt1kWhResetableAccAvg As UInt32 = &HA155
    Friend Const AddShunt1kWhDateofReset1 As UInt32 = &HA156
    Friend Const AddShunt1kWhDateofReset2 As UInt32 = &HA157
    Friend Const AddShunt1kWhResetFlag As UInt32 = &HA158
    ''' <summary>
    ''' In the 22-word shunt 1 group, Total is at Previous + &amp;H14 (&amp;HA145 + &amp;H14 =
    ''' &amp;HA159), one further than in the 21-word groups.
    ''' </summary>
    Friend Const AddShunt1kWhTotalAcc_LoWord As UInt32 = &HA159
    Friend Const AddShunt1kWhTotalAcc_HiWord As UInt32 = &HA15A

    ''' <summary>
    ''' Shunt 2 is Shunt 1 + &amp;H16 for every field except the first two, which are in the
    ''' opposite order. &amp;HA145 + &amp;H16 lands on Shunt2PeakPowerPrevious, not on
    ''' Shunt2kWhPreviousAcc.
    ''' </summary>
    Friend Const AddShunt2PeakPowerPrevious As UInt32 = &HA15B
    Friend Const AddShunt2kWhPreviousAcc As UInt32 = &HA15C
    Friend Const AddShunt2kWh7DayAcc_LoWord As UInt32 = &HA15D
    Friend Const AddShunt2kWh7DayAcc_HiWord As UInt32 = &HA15E
    Friend Const AddShunt2kWh7DayAccAvg As UInt32 = &HA15F
    ''' <summary>
    ''' &amp;HA14A + &amp;H16 = &amp;HA160. From the 7-day pair onward, every shunt 2 field is shunt
    ''' 1 + &amp;H16.
    ''' </summary>
    Friend Const AddShunt2kWh30DayAcc_LoWord As UInt32 = &HA160
    Friend Const AddShunt2kWh30DayAcc_HiWord As UInt32 = &HA161
    Friend Const AddShunt2kWh30DayAccAvg As UInt32 = &HA162
    Friend Const AddShunt2kWh365DayAcc_LoWord As UInt32 = &HA163
    Friend Const AddShunt2kWh365DayAcc_HiWord As UInt32 = &HA164
    Friend Const AddShunt2kWh365DayAccAvg As UInt32 = &HA165
    Friend Const AddShunt2kWhYearAcc_LoWord As UInt32 = &HA166
    Friend Const AddShunt2kWhYearAcc_HiWord As UInt32 = &HA167
    Friend Const AddShunt2kWhYearAccAvg As UInt32 = &HA168
    Friend Const AddShunt2kWhResetableAcc_LoWord As UInt32 = &HA169
    Friend Const AddShunt2kWhResetableAcc_HiWord As UInt32 = &HA16A
    Friend Const AddShunt2kWhResetableAccAvg As UInt32 = &HA16B
    Friend Const AddShunt2kWhDateofReset1 As UInt32 = &HA16C
    Friend Const AddShunt2kWhDateofReset2 As UInt32 = &HA16D
    Friend Const AddShunt2kWhResetFlag As UInt32 = &HA16E
    ''' <summary>
    ''' &amp;HA159 + &amp;H16 = &amp;HA16F, the last pair of shunt 2's group. The battery-in group
    ''' starts at &amp;HA171.
    ''' </summary>
    Friend Const AddShunt2kWhTotalAcc_LoWord As UInt32 = &HA16F
    Friend Const AddShunt2kWhTotalAcc_HiWord As UInt32 = &HA170
    ''' <summary>
    ''' The battery in and out groups use word pairs for Previous and for every average too. Each
    ''' group is therefore 27 words (&amp;HA171–&amp;HA18B and &amp;HA18C–&amp;HA1A6), and Out is In
    ''' + &amp;H1B.
    ''' </summary>
    Friend Const AddBattInkWhPreviousAcc_LoWord As UInt32 = &HA171
    Friend Const AddBattInkWhPreviousAcc_HiWord As UInt32 = &HA172
    Friend Const AddBattInkWh7DayAcc_LoWord As UInt32 = &HA173
    Friend Const AddBattInkWh7DayAcc_HiWord As UInt32 = &HA174
    ''' <summary>
    ''' Because averages are pairs here, the 30-day low word is at Previous + 6 (&amp;HA171 + 6 =
    ''' &amp;HA177), not Previous + 4 as in the 21-word groups.
    ''' </summary>
    Friend Const AddBattInkWh7DayAccAvg_LoWord As UInt32 = &HA175
    Friend Const AddBattInkWh7DayAccAvg_HiWord As UInt32 = &HA176
    Friend Const AddBattInkWh30DayAcc_LoWord As UInt32 = &HA177
    Friend Const AddBattInkWh30DayAcc_HiWord As UInt32 = &HA178
    Friend Const AddBattInkWh30DayAccAvg_LoWord As UInt32 = &HA179
    Friend Const AddBattInkWh30DayAccAvg_HiWord As UInt32 = &HA17A
    Friend Const AddBattInkWh365DayAcc_LoWord As UInt32 = &HA17B
    Friend Const AddBattInkWh365DayAcc_HiWord As UInt32 = &HA17C
    Friend Const AddBattInkWh365DayAccAvg_LoWord As UInt32 = &HA17D
    Friend Const AddBattInkWh365DayAccAvg_HiWord As UInt32 = &HA17E
    Friend Const AddBattInkWhYearAcc_LoWord As UInt32 = &HA17F
    Friend Const AddBattInkWhYearAcc_HiWord As UInt32 = &HA180
    Friend Const AddBattInkWhYearAccAvg_LoWord As UInt32 = &HA181
    Friend Const AddBattInkWhYearAccAvg_HiWord As UInt32 = &HA182
    Friend Const AddBattInkWhResetableAcc_LoWord As UInt32 = &HA183
    Friend Const AddBattInkWhResetableAcc_HiWord As UInt32 = &HA184
    Friend Const AddBattInkWhResetableAccAvg_LoWord As UInt32 = &HA185
    Friend Const AddBattInkWhResetableAccAvg_HiWord As UInt32 = &HA186
    Friend Const AddBattInkWhDateofReset1 As UInt32 = &HA187
    Friend Const AddBattInkWhDateofReset2 As UInt32 = &HA188
    ''' <summary>
    ''' The flag is at Previous + &amp;H18 (&amp;HA171 + &amp;H18 = &amp;HA189). In the 21-word
    ''' groups it is at + &amp;H12.
    ''' </summary>
    Friend Const AddBattInkWhResetFlag As UInt32 = &HA189
    Friend Const AddBattInkWhTotalAcc_LoWord As UInt32 = &HA18A
    Friend Const AddBattInkWhTotalAcc_HiWord As UInt32 = &HA18B
    Friend Const AddBattOutkWhPreviousAcc_LoWord As UInt32 = &HA18C
    Friend Const AddBattOutkWhPreviousAcc_HiWord As UInt32 = &HA18D
    Friend Const AddBattOutkWh7DayAcc_LoWord As UInt32 = &HA18E
    Friend Const AddBattOutkWh7DayAcc_HiWord As UInt32 = &HA18F
    Friend Const AddBattOutkWh7DayAccAvg_LoWord As UInt32 = &HA190
    Friend Const AddBattOutkWh7DayAccAvg_HiWord As UInt32 = &HA191
    Friend Const AddBattOutkWh30DayAcc_LoWord As UInt32 = &HA192
    Friend Const AddBattOutkWh30DayAcc_HiWord As UInt32 = &HA193
    Friend Const AddBattOutkWh30DayAccAvg_LoWord As UInt32 = &HA194
    Friend Const AddBattOutkWh30DayAccAvg_HiWord As UInt32 = &HA195
    Friend Const AddBattOutkWh365DayAcc_LoWord As UInt32 = &HA196
    Friend Const AddBattOutkWh365DayAcc_HiWord As UInt32 = &HA197
    Friend Const AddBattOutkWh365DayAccAvg_LoWord As UInt32 = &HA198
    Friend Const AddBattOutkWh365DayAccAvg_HiWord As UInt32 = &HA199
    Friend Const AddBattOutkWhYearAcc_LoWord As UInt32 = &HA19A
    Friend Const AddBattOutkWhYearAcc_HiWord As UInt32 = &HA19B
    Friend Const AddBattOutkWhYearAccAvg_LoWord As UInt32 = &HA19C
    Friend Const AddBattOutkWhYearAccAvg_HiWord As UInt32 = &HA19D
    Friend Const AddBattOutkWhResetableAcc_LoWord As UInt32 = &HA19E
    Friend Const AddBattOutkWhResetableAcc_HiWord As UInt32 = &HA19F
    Friend Const AddBattOutkWhResetableAccAvg_LoWord As UInt32 = &HA1A0
    Friend Const AddBattOutkWhResetableAccAvg_HiWord As UInt32 = &HA1A1
    Friend Const AddBattOutkWhDateofReset1 As UInt32 = &HA1A2
    Friend Const AddBattOutkWhDateofReset2 As UInt32 = &HA1A3
    Friend Const AddBattOutkWhResetFlag As UInt32 = &HA1A4
    ''' <summary>
    ''' &amp;HA18A + &amp;H1B = &amp;HA1A5, matching the in/out spacing of the whole group.
    ''' </summary>
    Friend Const AddBattOutkWhTotalAcc_LoWord As UInt32 = &HA1A5
    Friend Const AddBattOutkWhTotalAcc_HiWord As UInt32 = &HA1A6
    ''' <summary>
    ''' Float hours use single words for the 7-day and 30-day values and pairs only from 365-day
    ''' onward. This group has no resettable or total part.
    ''' </summary>
    Friend Const AddFloatHrsPreviousAcc As UInt32 = &HA1A7
    Friend Const AddFloatHrs7DayAcc As UInt32 = &HA1A8
    Friend Const AddFloatHrs7DayAccAvg As UInt32 = &HA1A9
    Friend Const AddFloatHrs30DayAcc As UInt32 = &HA1AA
    Friend Const AddFloatHrs30DayAccAvg As UInt32 = &HA1AB
    Friend Const AddFloatHrs365DayAcc_LoWord As UInt32 = &HA1AC
    Friend Const AddFloatHrs365DayAcc_HiWord As UInt32 = &HA1AD
    ''' <summary>
    ''' The 365-day and year averages stay single words even though their accumulators are pairs, so
    ''' each pair-then-average step here is three words.
    ''' </summary>
    Friend Const AddFloatHrs365DayAccAvg As UInt32 = &HA1AE
    Friend Const AddFloatHrsYearAcc_LoWord As UInt32 = &HA1AF
    Friend Const AddFloatHrsYearAcc_HiWord As UInt32 = &HA1B0
    Friend Const AddFloatHrsYearAccAvg As UInt32 = &HA1B1
    ''' <summary>
    ''' This closes the 12-word float group &amp;HA1A7–&amp;HA1B2. It pairs with
    ''' AddTimeFloatAchieved at &amp;HA0BD.
    ''' </summary>
    Friend Const AddTimeFloatAchievedPrevious As UInt32 = &HA1B2
    ''' <summary>
    ''' No constant in this file uses &amp;HA1B3–&amp;HA1C4. The four pass code words start here.
    ''' </summary>
    Friend Const AddCommsCardPassCode0 As UInt32 = &HA1C5
    ''' <summary>
    ''' There are four comms card pass code words, &amp;HA1C5–&amp;HA1C8, and AddCommsCardType
    ''' follows at &amp;HA1C9. The 32 user access codes are elsewhere, in the common settings block.
    ''' </summary>
    Friend Const AddCommsCardPassCode1 As UInt32 = &HA1C6
    Friend Const AddCommsCardPassCode2 As UInt32 = &HA1C7
    Friend Const AddCommsCardPassCode3 As UInt32 = &HA1C8
    Friend Const AddCommsCardType As UInt32 = &HA1C9
    ''' <summary>
    ''' This Previous word for the combined Kaco total stands apart from the rest of its group,
    ''' which starts at &amp;HA21D. It cannot be found as a fixed offset from that group.
    ''' </summary>
    Friend Const AddTotalKacokWhPreviousAcc As UInt32 = &HA1CA
    ''' <summary>
    ''' The AC load group spans &amp;HA1CB–&amp;HA1DF, 21 words. AC input follows immediately, so
    ''' AddACInputkWhPrevious is &amp;HA1CB + &amp;H15 = &amp;HA1E0.
    ''' </summary>
    Friend Const AddACLoadkWhPreviousAcc As UInt32 = &HA1CB
    Friend Const AddACLoadkWh7DayAcc_LoWord As UInt32 = &HA1CC
    Friend Const AddACLoadkWh7DayAcc_HiWord As UInt32 = &HA1CD
    Friend Const AddACLoadkWh7DayAccAvg As UInt32 = &HA1CE
    Friend Const AddACLoadkWh30DayAcc_LoWord As UInt32 = &HA1CF
    Friend Const AddACLoadkWh30DayAcc_HiWord As UInt32 = &HA1D0
    Friend Const AddACLoadkWh30DayAccAvg As UInt32 = &HA1D1
    Friend Const AddACLoadkWh365DayAcc_LoWord As UInt32 = &HA1D2
    Friend Const AddACLoadkWh365DayAcc_HiWord As UInt32 = &HA1D3
    Friend Const AddACLoadkWh365DayAccAvg As UInt32 = &HA1D4
    Friend Const AddACLoadkWhYearAcc_LoWord As UInt32 = &HA1D5
    Friend Const AddACLoadkWhYearAcc_HiWord As UInt32 = &HA1D6
    Friend Const AddACLoadkWhYearAccAvg As UInt32 = &HA1D7
    Friend Const AddACLoadkWhResetableAcc_LoWord As UInt32 = &HA1D8
    Friend Const AddACLoadkWhResetableAcc_HiWord As UInt32 = &HA1D9
    Friend Const AddACLoadkWhResetableAccAvg As UInt32 = &HA1DA
    Friend Const AddACLoadkWhDateofReset1 As UInt32 = &HA1DB
    Friend Const AddACLoadkWhDateofReset2 As UInt32 = &HA1DC
    Friend Const AddACLoadkWhResetFlag As UInt32 = &HA1DD
    Friend Const AddACLoadkWhTotalAcc_LoWord As UInt32 = &HA1DE
    Friend Const AddACLoadkWhTotalAcc_HiWord As UInt32 = &HA1DF
    ''' <summary>
    ''' The name lacks the "Acc" that the inverter, shunt, battery and AC load Previous words carry.
    ''' AddACExportkWhPrevious is named the same way.
    ''' </summary>
    Friend Const AddACInputkWhPrevious As UInt32 = &HA1E0
    Friend Const AddACInputkWh7DayAcc_LoWord As UInt32 = &HA1E1
    Friend Const AddACInputkWh7DayAcc_HiWord As UInt32 = &HA1E2
    Friend Const AddACInputkWh7DayAccAvg As UInt32 = &HA1E3
    Friend Const AddACInputkWh30DayAcc_LoWord As UInt32 = &HA1E4
    Friend Const AddACInputkWh30DayAcc_HiWord As UInt32 = &HA1E5
    Friend Const AddACInputkWh30DayAccAvg As UInt32 = &HA1E6
    Friend Const AddACInputkWh365DayAcc_LoWord As UInt32 = &HA1E7
    Friend Const AddACInputkWh365DayAcc_HiWord As UInt32 = &HA1E8
    Friend Const AddACInputkWh365DayAccAvg As UInt32 = &HA1E9
    Friend Const AddACInputkWhYearAcc_LoWord As UInt32 = &HA1EA
    Friend Const AddACInputkWhYearAcc_HiWord As UInt32 = &HA1EB
    Friend Const AddACInputkWhYearAccAvg As UInt32 = &HA1EC
    Friend Const AddACInputkWhResetableAcc_LoWord As UInt32 = &HA1ED
    Friend Const AddACInputkWhResetableAcc_HiWord As UInt32 = &HA1EE
    Friend Const AddACInputkWhResetableAccAvg As UInt32 = &HA1EF
    Friend Const AddACInputkWhDateofReset1 As UInt32 = &HA1F0
    Friend Const AddACInputkWhDateofReset2 As UInt32 = &HA1F1
    Friend Const AddACInputkWhResetFlag As UInt32 = &HA1F2
    Friend Const AddACInputkWhTotalAcc_LoWord As UInt32 = &HA1F3
    Friend Const AddACInputkWhTotalAcc_HiWord As UInt32 = &HA1F4
    ''' <summary>
    ''' AC input hours follow the float-hours layout for 7 and 30 days but also carry resettable,
    ''' date, flag and total words. That makes 19 words, &amp;HA1F5–&amp;HA207.
    ''' </summary>
    Friend Const AddACInputHrsPreviousAcc As UInt32 = &HA1F5
    ''' <summary>
    ''' The hours group uses single 7-day and 30-day words, so its 365-day pair is at Previous + 5
    ''' (&amp;HA1FA), not + 7 as in the kWh groups.
    ''' </summary>
    Friend Const AddACInputHrs7DayAcc As UInt32 = &HA1F6
    Friend Const AddACInputHrs7DayAccAvg As UInt32 = &HA1F7
    Friend Const AddACInputHrs30DayAcc As UInt32 = &HA1F8
    Friend Const AddACInputHrs30DayAccAvg As UInt32 = &HA1F9
    Friend Const AddACInputHrs365DayAcc_LoWord As UInt32 = &HA1FA
    Friend Const AddACInputHrs365DayAcc_HiWord As UInt32 = &HA1FB
    Friend Const AddACInputHrs365DayAccAvg As UInt32 = &HA1FC
    Friend Const AddACInputHrsYearAcc_LoWord As UInt32 = &HA1FD
    Friend Const AddACInputHrsYearAcc_HiWord As UInt32 = &HA1FE
    Friend Const AddACInputHrsYearAccAvg As UInt32 = &HA1FF
    ''' <summary>
    ''' The resettable pair is at Previous + &amp;HB here (&amp;HA1F5 + &amp;HB = &amp;HA200). In
    ''' the 21-word kWh groups it is at + &amp;HD.
    ''' </summary>
    Friend Const AddACInputHrsResetableAcc_LoWord As UInt32 = &HA200
    Friend Const AddACInputHrsResetableAcc_HiWord As UInt32 = &HA201
    Friend Const AddACInputHrsResetableAccAvg As UInt32 = &HA202
    Friend Const AddACInputHrsDateofReset1 As UInt32 = &HA203
    Friend Const AddACInputHrsDateofReset2 As UInt32 = &HA204
    Friend Const AddACInputHrsResetFlag As UInt32 = &HA205
    Friend Const AddACInputHrsTotalAcc_LoWord As UInt32 = &HA206
    Friend Const AddACInputHrsTotalAcc_HiWord As UInt32 = &HA207
    ''' <summary>
    ''' The export group is &amp;HA208–&amp;HA21C, 21 words. It follows the hours group with no gap
    ''' and follows the 21-word layout.
    ''' </summary>
    Friend Const AddACExportkWhPrevious As UInt32 = &HA208
    Friend Const AddACExportkWh7DayAcc_LoWord As UInt32 = &HA209
    Friend Const AddACExportkWh7DayAcc_HiWord As UInt32 = &HA20A
    Friend Const AddACExportkWh7DayAccAvg As UInt32 = &HA20B
    Friend Const AddACExportkWh30DayAcc_LoWord As UInt32 = &HA20C
    Friend Const AddACExportkWh30DayAcc_HiWord As UInt32 = &HA20D
    Friend Const AddACExportkWh30DayAccAvg As UInt32 = &HA20E
    Friend Const AddACExportkWh365DayAcc_LoWord As UInt32 = &HA20F
    Friend Const AddACExportkWh365DayAcc_HiWord As UInt32 = &HA210
    Friend Const AddACExportkWh365DayAccAvg As UInt32 = &HA211
    Friend Const AddACExportkWhYearAcc_LoWord As UInt32 = &HA212
    Friend Const AddACExportkWhYearAcc_HiWord As UInt32 = &HA213
    Friend Const AddACExportkWhYearAccAvg As UInt32 = &HA214
    Friend Const AddACExportkWhResetableAcc_LoWord As UInt32 = &HA215
    Friend Const AddACExportkWhResetableAcc_HiWord As UInt32 = &HA216
    Friend Const AddACExportkWhResetableAccAvg As UInt32 = &HA217
    Friend Const AddACExportkWhDateofReset1 As UInt32 = &HA218
    Friend Const AddACExportkWhDateofReset2 As UInt32 = &HA219
    Friend Const AddACExportkWhResetFlag As UInt32 = &HA21A
    ''' <summary>
    ''' This export total pair differs from the AddACExportkWhTotalAcc_MM25 pair at
    ''' &amp;HA370/&amp;HA371.
    ''' </summary>
    Friend Const AddACExportkWhTotalAcc_LoWord As UInt32 = &HA21B
    Friend Const AddACExportkWhTotalAcc_HiWord As UInt32 = &HA21C
    ''' <summary>
    ''' The combined Kaco group starts at its 7-day pair and is 20 words long; its Previous word is
    ''' AddTotalKacokWhPreviousAcc at &amp;HA1CA.
    ''' </summary>
    Friend Const AddTotalKacokWh7DayAcc_LoWord As UInt32 = &HA21D
    Friend Const AddTotalKacokWh7DayAcc_HiWord As UInt32 = &HA21E
    Friend Const AddTotalKacokWh7DayAccAvg As UInt32 = &HA21F
    ''' <summary>
    ''' With no Previous word in this group, the 30-day pair is at start + 3 (&amp;HA21D + 3 =
    ''' &amp;HA220).
    ''' </summary>
    Friend Const AddTotalKacokWh30DayAcc_LoWord As UInt32 = &HA220
    Friend Const AddTotalKacokWh30DayAcc_HiWord As UInt32 = &HA221
    Friend Const AddTotalKacokWh30DayAccAvg As UInt32 = &HA222
    Friend Const AddTotalKacokWh365DayAcc_LoWord As UInt32 = &HA223
    Friend Const AddTotalKacokWh365DayAcc_HiWord As UInt32 = &HA224
    Friend Const AddTotalKacokWh365DayAccAvg As UInt32 = &HA225
    Friend Const AddTotalKacokWhYearAcc_LoWord As UInt32 = &HA226
    Friend Const AddTotalKacokWhYearAcc_HiWord As UInt32 = &HA227
    Friend Const AddTotalKacokWhYearAccAvg As UInt32 = &HA228
    Friend Const AddTotalKacokWhResetableAcc_LoWord As UInt32 = &HA229
    Friend Const AddTotalKacokWhResetableAcc_HiWord As UInt32 = &HA22A
    Friend Const AddTotalKacokWhResetableAccAvg As UInt32 = &HA22B
    Friend Const AddTotalKacokWhDateofReset1 As UInt32 = &HA22C
    Friend Const AddTotalKacokWhDateofReset2 As UInt32 = &HA22D
    Friend Const AddTotalKacokWhResetFlag As UInt32 = &HA22E
    ''' <summary>
    ''' This is the group's last pair. AddTotalKacokWhTotalAcc_MM25 at &amp;HA372/&amp;HA373 is a
    ''' separate pair.
    ''' </summary>
    Friend Const AddTotalKacokWhTotalAcc_LoWord As UInt32 = &HA22F
    Friend Const AddTotalKacokWhTotalAcc_HiWord As UInt32 = &HA230
    Friend Const AddACInputSafetyMonitorStatus As UInt32 = &HA231
    Friend Const AddGeneratorBtnPressPort1 As UInt32 = &HA232
    Friend Const AddOutputModeBtnPressPort1 As UInt32 = &HA233
    Friend Const AddAlarmSilenceBtnPressPort1 As UInt32 = &HA234
    ''' <summary>
    ''' Port 2 press words are port 1 + 3, matching the status words (&amp;HA114 → &amp;HA117).
    ''' </summary>
    Friend Const AddGeneratorBtnPressPort2 As UInt32 = &HA235
    Friend Const AddOutputModeBtnPressPort2 As UInt32 = &HA236
    Friend Const AddAlarmSilenceBtnPressPort2 As UInt32 = &HA237
    ''' <summary>
    ''' The value to program and its flag are adjacent, the flag one word above.
    ''' </summary>
    Friend Const AddSOCToProgramIn As UInt32 = &HA238
    Friend Const AddSOCToProgramInFlag As UInt32 = &HA239
    ''' <summary>
    ''' The reset words for fan life, shunt 1 and shunt 2 run consecutively from &amp;HA23A to
    ''' &amp;HA23C.
    ''' </summary>
    Friend Const AddResetFanLife As UInt32 = &HA23A
    Friend Const AddResetShunt1 As UInt32 = &HA23B
    Friend Const AddResetShunt2 As UInt32 = &HA23C
    ''' <summary>
    ''' Reason n is at &amp;HA23D + n for n = 0 to 19, so reason 19 is &amp;HA250.
    ''' </summary>
    Friend Const AddServiceRequiredReason0 As UInt32 = &HA23D
    Friend Const AddServiceRequiredReason1 As UInt32 = &HA23E
    Friend Const AddServiceRequiredReason2 As UInt32 = &HA23F
    Friend Const AddServiceRequiredReason3 As UInt32 = &HA240
    Friend Const AddServiceRequiredReason4 As UInt32 = &HA241
    Friend Const AddServiceRequiredReason5 As UInt32 = &HA242
    Friend Const AddServiceRequiredReason6 As UInt32 = &HA243
    Friend Const AddServiceRequiredReason7 As UInt32 = &HA244
    Friend Const AddServiceRequiredReason8 As UInt32 = &HA245
    Friend Const AddServiceRequiredReason9 As UInt32 = &HA246
    Friend Const AddServiceRequiredReason10 As UInt32 = &HA247
    Friend Const AddServiceRequiredReason11 As UInt32 = &HA248
    Friend Const AddServiceRequiredReason12 As UInt32 = &HA249
    Friend Const AddServiceRequiredReason13 As UInt32 = &HA24A
    Friend Const AddServiceRequiredReason14 As UInt32 = &HA24B
    Friend Const AddServiceRequiredReason15 As UInt32 = &HA24C
    Friend Const AddServiceRequiredReason16 As UInt32 = &HA24D
    Friend Const AddServiceRequiredReason17 As UInt32 = &HA24E
    Friend Const AddServiceRequiredReason18 As UInt32 = &HA24F
    Friend Const AddServiceRequiredReason19 As UInt32 = &HA250
    Friend Const AddBELRAREXWritingToken As UInt32 = &HA251
    Friend Const AddPresentEqualiseStatus As UInt32 = &HA252
    Friend Const AddChangeEqualiseStateFlag As UInt32 = &HA253
    ''' <summary>
    ''' The target volts word is single and the target current is a pair, &amp;HA255/&amp;HA256.
    ''' These names use LoWord/HiWord without the underscore.
    ''' </summary>
    Friend Const AddTargetChargeVolts As UInt32 = &HA254
    Friend Const AddTargetChargeCurrentLoWord As UInt32 = &HA255
    Friend Const AddTargetChargeCurrentHiWord As UInt32 = &HA256
    Friend Const AddChargerLockoutRequested As UInt32 = &HA257
    ''' <summary>
    ''' Each override target is the live target + 4: &amp;HA254 → &amp;HA258, &amp;HA255 →
    ''' &amp;HA259 and &amp;HA256 → &amp;HA25A.
    ''' </summary>
    Friend Const AddOverrideTargetChargeVolts As UInt32 = &HA258
    Friend Const AddOverrideTargetChargeCurrentLoWord As UInt32 = &HA259
    Friend Const AddOverrideTargetChargeCurrentHiWord As UInt32 = &HA25A
    ''' <summary>
    ''' For charger targets the enable word comes after the values. For the source limit
    ''' (&amp;HA25C) and export limit (&amp;HA25F) it comes before its pair.
    ''' </summary>
    Friend Const AddOverrideChargerTargetsEnable As UInt32 = &HA25B
    Friend Const AddOverrideSourceLimitEnable As UInt32 = &HA25C
    Friend Const AddOverrideSourceLimitLoWord As UInt32 = &HA25D
    Friend Const AddOverrideSourceLimitHiWord As UInt32 = &HA25E
    Friend Const AddOverrideExportLimitEnable As UInt32 = &HA25F
    Friend Const AddOverrideExportLimitLoWord As UInt32 = &HA260
    Friend Const AddOverrideExportLimitHiWord As UInt32 = &HA261
    Friend Const AddRawBattChgState As UInt32 = &HA262
    ''' <summary>
    ''' Log area header. It holds the sector count, entry size, current address pair and entry
    ''' count, then a start/end address pair for each region, with region n starting at &amp;HA26B +
    ''' 4n. The operational, long-term and short-term headers below use the same order. No constant
    ''' in this file uses &amp;HA263–&amp;HA265.
    ''' </summary>
    Friend Const AddAlertEventNumberOfSectors As UInt32 = &HA266
    Friend Const AddAlertEventSizeOfEachLoggedEntry As UInt32 = &HA267
    Friend Const AddAlertEventcurrentlogaddressLoWord As UInt32 = &HA268
    Friend Const AddAlertEventcurrentlogaddressHiword As UInt32 = &HA269
    Friend Const AddAlertEventNumberOfEntries As UInt32 = &HA26A
    Friend Const AddAlertEventStartaddressLoWord0 As UInt32 = &HA26B
    Friend Const AddAlertEventStartaddressHiWord0 As UInt32 = &HA26C
    Friend Const AddAlertEventendaddressLoWord0 As UInt32 = &HA26D
    Friend Const AddAlertEventendaddressHiWord0 As UInt32 = &HA26E
    Friend Const AddAlertEventStartaddressLoWord1 As UInt32 = &HA26F
    Friend Const AddAlertEventStartaddressHiWord1 As UInt32 = &HA270
    Friend Const AddAlertEventendaddressLoWord1 As UInt32 = &HA271
    Friend Const AddAlertEventendaddressHiWord1 As UInt32 = &HA272
    ''' <summary>
    ''' The alert header ends at &amp;HA272, making 13 words in all: 5 header words plus 2 regions ×
    ''' 4.
    ''' </summary>
    Friend Const AddFanControlTestTargetRpm As UInt32 = &HA273
    Friend Const AddBitForTesting As UInt32 = &HA274
    Friend Const AddBmsWatchdog As UInt32 = &HA275
    Friend Const AddBmsPackModel As UInt32 = &HA276
    ''' <summary>
    ''' This BMS serial is one pair at &amp;HA277/&amp;HA278, unrelated to the module serial pairs
    ''' at &amp;HD000 and &amp;HD200.
    ''' </summary>
    Friend Const AddBmsSerialNumberLoWord As UInt32 = &HA277
    Friend Const AddBmsSerialNumberHiWord As UInt32 = &HA278
    Friend Const AddBmsSoftwareVersion As UInt32 = &HA279
    ''' <summary>
    ''' The charge voltage limit is a single word, while the charge and discharge current limits
    ''' that follow are pairs at &amp;HA27B and &amp;HA27D.
    ''' </summary>
    Friend Const AddBmsLimitChargeVoltage As UInt32 = &HA27A
    Friend Const AddBmsLimitChargeCurrentLoWord As UInt32 = &HA27B
    Friend Const AddBmsLimitChargeCurrentHiWord As UInt32 = &HA27C
    Friend Const AddBmsLimitDischargeCurrentLoWord As UInt32 = &HA27D
    Friend Const AddBmsLimitDischargeCurrenHiWord As UInt32 = &HA27E
    Friend Const AddBmsVoltage As UInt32 = &HA27F
    Friend Const AddBmsCurrentLoWord As UInt32 = &HA280
    Friend Const AddBmsCurrentHiWord As UInt32 = &HA281
    Friend Const AddBmsTemperature As UInt32 = &HA282
    Friend Const AddBmsAlarm As UInt32 = &HA283
    Friend Const AddBmsWarnings As UInt32 = &HA284
    ''' <summary>
    ''' State of charge and state of health are adjacent here. In the module blocks they appear as
    ''' SoC/SoH at &amp;HD00C/&amp;HD00D and &amp;HD20C/&amp;HD20D.
    ''' </summary>
    Friend Const AddBmsStateOfCharge As UInt32 = &HA285
    Friend Const AddBmsStateOfHealth As UInt32 = &HA286
    Friend Const AddBmsNumberOfModules As UInt32 = &HA287
    ''' <summary>
    ''' Three BMS fault-type words exist: AddBmsAlarm &amp;HA283, AddBmsWarnings &amp;HA284 and this
    ''' flags word at &amp;HA288.
    ''' </summary>
    Friend Const AddBmsAlarmFlags As UInt32 = &HA288
    ''' <summary>
    ''' These master flags are a low/high pair, so a flag in the high word means bit n of
    ''' &amp;HA28A, that is bit n + 16 of the combined value.
    ''' </summary>
    Friend Const AddMultiPhaseMasterFlags_LoWord As UInt32 = &HA289
    Friend Const AddMultiPhaseMasterFlags_HiWord As UInt32 = &HA28A
    Friend Const AddMultiPhaseACSourceTarget As UInt32 = &HA28B
    Friend Const AddMultiPhasePfOverrideControl As UInt32 = &HA28C
    Friend Const AddMultiPhaseACInverterTarget As UInt32 = &HA28D
    Friend Const AddMultiPhasePowerOverrideControl As UInt32 = &HA28E
    Friend Const AddMutiPhaseCurrentLimit As UInt32 = &HA28F
    Friend Const AddGenerationManagementSupportFromL1 As UInt32 = &HA290
    Friend Const AddDrmExportLimitFromSpPro As UInt32 = &HA291
    ''' <summary>
    ''' These limit words at &amp;HA291/&amp;HA292 are separate from the active limits
    ''' AddActiveDrmExportLimit &amp;HA2A1 and AddActiveDrmSupportLimit &amp;HA2A2.
    ''' </summary>
    Friend Const AddDrmImportLimitFromSpPro As UInt32 = &HA292
    ''' <summary>
    ''' Search block for the alert log, ten words in all: required start-date and end-date pairs, a
    ''' status word, the found start and end address pairs, and the found-entry count. The other
    ''' logs repeat this layout at &amp;HA2D4, &amp;HA321 and &amp;HA374.
    ''' </summary>
    Friend Const AddAlertEventRequiredstartdateLoWord As UInt32 = &HA293
    Friend Const AddAlertEventRequiredstartdateHiword As UInt32 = &HA294
    Friend Const AddAlertEventRequiredenddateLoWord As UInt32 = &HA295
    Friend Const AddAlertEventRequiredenddateHiword As UInt32 = &HA296
    ''' <summary>
    ''' The search status is at start + 4 in every search block: &amp;HA297, &amp;HA2D8, &amp;HA325
    ''' and &amp;HA378.
    ''' </summary>
    Friend Const AddAlertEventSearchStatus As UInt32 = &HA297
    Friend Const AddAlertEventStartaddressoffoundrangeLoWord As UInt32 = &HA298
    Friend Const AddAlertEventStartaddressoffoundrangeHiword As UInt32 = &HA299
    Friend Const AddAlertEventendaddressoffoundrangeLoWord As UInt32 = &HA29A
    Friend Const AddAlertEventendaddressoffoundrangeHiword As UInt32 = &HA29B
    Friend Const AddAlertEventNumberOfFoundEntries As UInt32 = &HA29C
    Friend Const AddMultiPhaseSpare1 As UInt32 = &HA29D
    Friend Const AddMultiPhaseBackupSelectedOutput As UInt32 = &HA29E
    Friend Const AddMultiPhaseAcSourceVoltsAverageOfPhases As UInt32 = &HA29F
    Friend Const AddMultiPhaseDRMbits As UInt32 = &HA2A0
    ''' <summary>
    ''' These two active limits are adjacent, followed by the generation-management target and power
    ''' words at &amp;HA2A3/&amp;HA2A4.
    ''' </summary>
    Friend Const AddActiveDrmExportLimit As UInt32 = &HA2A1
    Friend Const AddActiveDrmSupportLimit As UInt32 = &HA2A2
    Friend Const AddGenerationManagementExportTarget As UInt32 = &HA2A3
    Friend Const AddGenerationManagementExportPower As UInt32 = &HA2A4
    Friend Const AddDrmInternalControl As UInt32 = &HA2A5
    Friend Const AddCommPort2Disconnected As UInt32 = &HA2A6
    ''' <summary>
    ''' The operational header is the alert header + &amp;H41 (&amp;HA266 + &amp;H41 = &amp;HA2A7).
    ''' Its region n starts at &amp;HA2AC + 4n.
    ''' </summary>
    Friend Const AddOperationalEventnumberofsectors As UInt32 = &HA2A7
    Friend Const AddOperationalEventSizeofeachloggedentry As UInt32 = &HA2A8
    Friend Const AddOperationalEventcurrentlogaddressLoWord As UInt32 = &HA2A9
    Friend Const AddOperationalEventcurrentlogaddressHiword As UInt32 = &HA2AA
    Friend Const AddOperationalEventNumberOfEntries As UInt32 = &HA2AB
    Friend Const AddOperationalEventStartaddressLoWord0 As UInt32 = &HA2AC
    Friend Const AddOperationalEventStartaddressHiWord0 As UInt32 = &HA2AD
    Friend Const AddOperationalEventendaddressLoWord0 As UInt32 = &HA2AE
    Friend Const AddOperationalEventendaddressHiWord0 As UInt32 = &HA2AF
    Friend Const AddOperationalEventStartaddressLoWord1 As UInt32 = &HA2B0
    Friend Const AddOperationalEventStartaddressHiWord1 As UInt32 = &HA2B1
    Friend Const AddOperationalEventendaddressLoWord1 As UInt32 = &HA2B2
    Friend Const AddOperationalEventendaddressHiWord1 As UInt32 = &HA2B3
    ''' <summary>
    ''' Phase status groups are four words each, starting at &amp;HA2B4 + 4 × (N − 1), so L3 starts
    ''' at &amp;HA2BC. The L1 words have different names from L2–L4 but the same order.
    ''' </summary>
    Friend Const AddMultiPhaseFlags As UInt32 = &HA2B4
    Friend Const AddACSourceStatusL1 As UInt32 = &HA2B5
    Friend Const AddMultiPhaseLoadAcVolts As UInt32 = &HA2B6
    Friend Const AddMultiPhaseAcSourceVolts As UInt32 = &HA2B7
    ''' <summary>
    ''' &amp;HA2B4 + 4 = &amp;HA2B8. From L2 on, the first word of each group is named StatusBits.
    ''' </summary>
    Friend Const AddMultiPhaseStatusBitsL2 As UInt32 = &HA2B8
    Friend Const AddACSourceStatusL2 As UInt32 = &HA2B9
    Friend Const AddMultiPhaseLoadAcVolts_L2 As UInt32 = &HA2BA
    Friend Const AddMultiPhaseAcSourceVolts_L2 As UInt32 = &HA2BB
    Friend Const AddMultiPhaseStatusBitsL3 As UInt32 = &HA2BC
    Friend Const AddACSourceStatusL3 As UInt32 = &HA2BD
    Friend Const AddMultiPhaseLoadAcVolts_L3 As UInt32 = &HA2BE
    Friend Const AddMultiPhaseAcSourceVolts_L3 As UInt32 = &HA2BF
    Friend Const AddMultiPhaseStatusBitsL4 As UInt32 = &HA2C0
    Friend Const AddACSourceStatusL4 As UInt32 = &HA2C1
    Friend Const AddMultiPhaseLoadAcVolts_L4 As UInt32 = &HA2C2
    Friend Const AddMultiPhaseAcSourceVolts_L4 As UInt32 = &HA2C3
    ''' <summary>
    ''' AC-coupling words per phase start at &amp;HA2C4 + 4 × (N − 1), in the order total power, DC
    ''' solar amps, capacity, percent.
    ''' </summary>
    Friend Const AddMultiPhaseAcCouplingTotalPowerL1 As UInt32 = &HA2C4
    Friend Const AddMultiPhaseDcSolarTotalAmpsL1 As UInt32 = &HA2C5
    Friend Const AddMultiPhaseAcCouplingCapacityEngL1 As UInt32 = &HA2C6
    Friend Const AddMultiPhaseAcCoupledPercentL1 As UInt32 = &HA2C7
    ''' <summary>
    ''' &amp;HA2C4 + 4 = &amp;HA2C8, the start of L2's four-word AC-coupling group.
    ''' </summary>
    Friend Const AddMultiPhaseAcCouplingTotalPowerL2 As UInt32 = &HA2C8
    Friend Const AddMultiPhaseDcSolarTotalAmpsL2 As UInt32 = &HA2C9
    Friend Const AddMultiPhaseAcCouplingCapacityEngL2 As UInt32 = &HA2CA
    Friend Const AddMultiPhaseAcCoupledPercentL2 As UInt32 = &HA2CB
    Friend Const AddMultiPhaseAcCouplingTotalPowerL3 As UInt32 = &HA2CC
    Friend Const AddMultiPhaseDcSolarTotalAmpsL3 As UInt32 = &HA2CD
    Friend Const AddMultiPhaseAcCouplingCapacityEngL3 As UInt32 = &HA2CE
    Friend Const AddMultiPhaseAcCoupledPercentL3 As UInt32 = &HA2CF
    Friend Const AddMultiPhaseAcCouplingTotalPowerL4 As UInt32 = &HA2D0
    Friend Const AddMultiPhaseDcSolarTotalAmpsL4 As UInt32 = &HA2D1
    Friend Const AddMultiPhaseAcCouplingCapacityEngL4 As UInt32 = &HA2D2
    Friend Const AddMultiPhaseAcCoupledPercentL4 As UInt32 = &HA2D3
    ''' <summary>
    ''' The operational search block is the alert search block + &amp;H41 (&amp;HA293 + &amp;H41 =
    ''' &amp;HA2D4), the same step as between their headers.
    ''' </summary>
    Friend Const AddOperationalEventRequiredstartdateLoWord As UInt32 = &HA2D4
    Friend Const AddOperationalEventRequiredstartdateHiword As UInt32 = &HA2D5
    Friend Const AddOperationalEventRequiredenddateLoWord As UInt32 = &HA2D6
    Friend Const AddOperationalEventRequiredenddateHiword As UInt32 = &HA2D7
    Friend Const AddOperationalEventSearchStatus As UInt32 = &HA2D8
    Friend Const AddOperationalEventStartaddressoffoundrangeLoWord As UInt32 = &HA2D9
    Friend Const AddOperationalEventStartaddressoffoundrangeHiword As UInt32 = &HA2DA
    Friend Const AddOperationalEventendaddressoffoundrangeLoWord As UInt32 = &HA2DB
    Friend Const AddOperationalEventendaddressoffoundrangeHiword As UInt32 = &HA2DC
    Friend Const AddOperationalEventNumberOfFoundEntries As UInt32 = &HA2DD
    ''' <summary>
    ''' Worker flag and fan-speed pairs are not evenly spaced: WTx is at &amp;HA2E0, W1 at
    ''' &amp;HA2E4, W2 at &amp;HA32D and W3 at &amp;HA331. A worker's address therefore cannot be
    ''' computed from W1.
    ''' </summary>
    Friend Const AddMultiInverterInverterFlagsWTx As UInt32 = &HA2E0
    ''' <summary>
    ''' Each worker's fan speed word is its flags word + 1: WTx &amp;HA2E0/&amp;HA2E1 and W1
    ''' &amp;HA2E4/&amp;HA2E5.
    ''' </summary>
    Friend Const AddMulitInverterWorkerFanSpeedWTx As UInt32 = &HA2E1
    Friend Const AddMultiInverterInverterFlagsW1 As UInt32 = &HA2E4
    Friend Const AddMulitInverterWorkerFanSpeedW1 As UInt32 = &HA2E5
    ''' <summary>
    ''' The long-term header is the operational header + &amp;H41 (&amp;HA2A7 + &amp;H41 =
    ''' &amp;HA2E8). Region n starts at &amp;HA2ED + 4n.
    ''' </summary>
    Friend Const AddLongTermLoggedDatanumberofsectors As UInt32 = &HA2E8
    Friend Const AddLongTermLoggedDataSizeofeachloggedentry As UInt32 = &HA2E9
    Friend Const AddLongTermLoggedDatacurrentlogaddressLoWord As UInt32 = &HA2EA
    Friend Const AddLongTermLoggedDatacurrentlogaddressHiword As UInt32 = &HA2EB
    Friend Const AddLongTermLoggedDataNumberOfEntries As UInt32 = &HA2EC
    Friend Const AddLongTermLoggedDataStartaddressLoWord0 As UInt32 = &HA2ED
    Friend Const AddLongTermLoggedDataStartaddressHiWord0 As UInt32 = &HA2EE
    Friend Const AddLongTermLoggedDataendaddressLoWord0 As UInt32 = &HA2EF
    Friend Const AddLongTermLoggedDataendaddressHiWord0 As UInt32 = &HA2F0
    Friend Const AddLongTermLoggedDataStartaddressLoWord1 As UInt32 = &HA2F1
    Friend Const AddLongTermLoggedDataStartaddressHiWord1 As UInt32 = &HA2F2
    Friend Const AddLongTermLoggedDataendaddressLoWord1 As UInt32 = &HA2F3
    Friend Const AddLongTermLoggedDataendaddressHiWord1 As UInt32 = &HA2F4
    ''' <summary>
    ''' This _Copy word at &amp;HA2F5 is separate from AddMultiPhaseAcCouplingTotalPowerL1 at
    ''' &amp;HA2C4.
    ''' </summary>
    Friend Const AddMuliPhaseAcCouplingTotalPowerL1_Copy As UInt32 = &HA2F5
    Friend Const AddKacoThreePhaseConnected As UInt32 = &HA2F6
    Friend Const AddMultiPhaseLoadPowerL1NotClippedToZero As UInt32 = &HA2F7
    Friend Const AddMultiPhaseMaxFanSpeedL1 As UInt32 = &HA2F8
    Friend Const AddMultiPhaseDCBatteryCurrentTotal As UInt32 = &HA2F9
    Friend Const AddMultiPhasePM_to_SM_Fast_Flags_To_L1 As UInt32 = &HA2FA
    Friend Const AddMultiPhaseACSourcePowerL1 As UInt32 = &HA2FB
    Friend Const AddMultiPhaseDCInverterPowerL1 As UInt32 = &HA2FC
    Friend Const AddMultiPhaseACInverterPowerL1 As UInt32 = &HA2FD
    ''' <summary>
    ''' L1's workers-online word is at &amp;HA2FE. L2's is AddMultiPhasePhaseNumberOfWorkersOnlineL2
    ''' at &amp;HA30E.
    ''' </summary>
    Friend Const AddMultiPhasePhaseNumberOfWorkersOnline As UInt32 = &HA2FE
    ''' <summary>
    ''' L2–L4 load power, fan speed, battery current and flags start at &amp;HA2FF + 4 × (N − 2).
    ''' The L1 counterparts sit one stride lower, at &amp;HA2F7–&amp;HA2FA, under other names.
    ''' </summary>
    Friend Const AddMultiPhaseLoadPowerL2 As UInt32 = &HA2FF
    Friend Const AddMultiPhaseMaxFanSpeedL2 As UInt32 = &HA300
    Friend Const AddMultiPhaseBatteryCurrentL2 As UInt32 = &HA301
    Friend Const AddMultiPhasePM_to_SM_Fast_FlagsL2 As UInt32 = &HA302
    Friend Const AddMultiPhaseLoadPowerL3 As UInt32 = &HA303
    Friend Const AddMultiPhaseMaxFanSpeedL3 As UInt32 = &HA304
    Friend Const AddMultiPhaseBatteryCurrentL3 As UInt32 = &HA305
    Friend Const AddMultiPhasePM_to_SM_Fast_FlagsL3 As UInt32 = &HA306
    Friend Const AddMultiPhaseLoadPowerL4 As UInt32 = &HA307
    Friend Const AddMultiPhaseMaxFanSpeedL4 As UInt32 = &HA308
    Friend Const AddMultiPhaseBatteryCurrentL4 As UInt32 = &HA309
    Friend Const AddMultiPhasePM_to_SM_Fast_FlagsL4 As UInt32 = &HA30A
    ''' <summary>
    ''' L2–L4 source power, DC and AC inverter power and worker count start at &amp;HA30B + 4 × (N −
    ''' 2). L1's set at &amp;HA2FB is not on this stride; &amp;HA307 is L4 load power.
    ''' </summary>
    Friend Const AddMultiPhaseACSourcePowerL2 As UInt32 = &HA30B
    Friend Const AddMultiPhaseDCInverterPowerL2 As UInt32 = &HA30C
    Friend Const AddMultiPhaseACInverterPowerL2 As UInt32 = &HA30D
    Friend Const AddMultiPhasePhaseNumberOfWorkersOnlineL2 As UInt32 = &HA30E
    Friend Const AddMultiPhaseACSourcePowerL3 As UInt32 = &HA30F
    Friend Const AddMultiPhaseDCInverterPowerL3 As UInt32 = &HA310
    Friend Const AddMultiPhaseACInverterPowerL3 As UInt32 = &HA311
    Friend Const AddMultiPhasePhaseNumberOfWorkersOnlineL3 As UInt32 = &HA312
    Friend Const AddMultiPhaseACSourcePowerL4 As UInt32 = &HA313
    Friend Const AddMultiPhaseDCInverterPowerL4 As UInt32 = &HA314
    Friend Const AddMultiPhaseACInverterPowerL4 As UInt32 = &HA315
    Friend Const AddMultiPhasePhaseNumberOfWorkersOnlineL4 As UInt32 = &HA316
    ''' <summary>
    ''' This single word at &amp;HA317 is separate from the per-phase
    ''' AddMultiPhaseAcCoupledPercentL1–L4 words at &amp;HA2C7 + 4 × (N − 1).
    ''' </summary>
    Friend Const AddMultiPhaseAcCoupledPercent As UInt32 = &HA317
    Friend Const AddMultiPhaseBatteryVoltage As UInt32 = &HA318
    Friend Const AddMultiPhaseLimitDischargeCurrent_LoWord As UInt32 = &HA319
    Friend Const AddMultiPhaseLimitDischargeCurrent_HiWord As UInt32 = &HA31A
    Friend Const AddMultiPhaseBatteryChargerStage As UInt32 = &HA31B
    Friend Const AddMultiPhaseBatteryTemp As UInt32 = &HA31C
    Friend Const AddMultiPhaseSoC As UInt32 = &HA31D
    Friend Const AddMultiPhaseChargeVoltageLimit As UInt32 = &HA31E
    ''' <summary>
    ''' Search blocks are unevenly spaced. Alert → operational is +&amp;H41, operational → long-term
    ''' is +&amp;H4D (&amp;HA2D4 → &amp;HA321) and long-term → short-term is +&amp;H53 (&amp;HA321 →
    ''' &amp;HA374).
    ''' </summary>
    Friend Const AddLongTermLoggedDataRequiredstartdateLoWord As UInt32 = &HA321
    Friend Const AddLongTermLoggedDataRequiredstartdateHiword As UInt32 = &HA322
    Friend Const AddLongTermLoggedDataRequiredenddateLoWord As UInt32 = &HA323
    Friend Const AddLongTermLoggedDataRequiredenddateHiword As UInt32 = &HA324
    Friend Const AddLongTermLoggedDataSearchStatus As UInt32 = &HA325
    Friend Const AddLongTermLoggedDataStartaddressoffoundrangeLoWord As UInt32 = &HA326
    Friend Const AddLongTermLoggedDataStartaddressoffoundrangeHiword As UInt32 = &HA327
    Friend Const AddLongTermLoggedDataendaddressoffoundrangeLoWord As UInt32 = &HA328
    Friend Const AddLongTermLoggedDataendaddressoffoundrangeHiword As UInt32 = &HA329
    Friend Const AddLongTermLoggedDataNumberOfFoundEntries As UInt32 = &HA32A
    Friend Const AddMultiInverterInverterFlagsW2 As UInt32 = &HA32D
    ''' <summary>
    ''' W2 and W3 name their second word MaxFannSpeed while WTx and W1 use WorkerFanSpeed. Both
    ''' still sit at flags + 1.
    ''' </summary>
    Friend Const AddMulitInverterMaxFannSpeedW2 As UInt32 = &HA32E
    Friend Const AddMultiInverterInverterFlagsW3 As UInt32 = &HA331
    Friend Const AddMulitInverterMaxFannSpeedW3 As UInt32 = &HA332
    ''' <summary>
    ''' Short-term data has twelve regions instead of two. Region n's start low word is &amp;HA33A +
    ''' 4n, so region 11 is at &amp;HA366.
    ''' </summary>
    Friend Const AddShortTermLoggedDatanumberofsectors As UInt32 = &HA335
    Friend Const AddShortTermLoggedDataSizeofeachloggedentry As UInt32 = &HA336
    Friend Const AddShortTermLoggedDatacurrentlogaddressLoWord As UInt32 = &HA337
    Friend Const AddShortTermLoggedDatacurrentlogaddressHiword As UInt32 = &HA338
    Friend Const AddShortTermLoggedDataNumberOfEntries As UInt32 = &HA339
    ''' <summary>
    ''' The short-term header starts at &amp;HA335 = &amp;HA2E8 + &amp;H4D, and region 0 begins five
    ''' words in, at &amp;HA33A.
    ''' </summary>
    Friend Const AddShortTermLoggedDataStartaddressLoWord0 As UInt32 = &HA33A
    Friend Const AddShortTermLoggedDataStartaddressHiWord0 As UInt32 = &HA33B
    Friend Const AddShortTermLoggedDataendaddressLoWord0 As UInt32 = &HA33C
    Friend Const AddShortTermLoggedDataendaddressHiWord0 As UInt32 = &HA33D
    Friend Const AddShortTermLoggedDataStartaddressLoWord1 As UInt32 = &HA33E
    Friend Const AddShortTermLoggedDataStartaddressHiWord1 As UInt32 = &HA33F
    Friend Const AddShortTermLoggedDataendaddressLoWord1 As UInt32 = &HA340
    Friend Const AddShortTermLoggedDataendaddressHiWord1 As UInt32 = &HA341
    Friend Const AddShortTermLoggedDataStartaddressLoWord2 As UInt32 = &HA342
    Friend Const AddShortTermLoggedDataStartaddressHiWord2 As UInt32 = &HA343
    Friend Const AddShortTermLoggedDataendaddressLoWord2 As UInt32 = &HA344
    Friend Const AddShortTermLoggedDataendaddressHiWord2 As UInt32 = &HA345
    Friend Const AddShortTermLoggedDataStartaddressLoWord3 As UInt32 = &HA346
    Friend Const AddShortTermLoggedDataStartaddressHiWord3 As UInt32 = &HA347
    Friend Const AddShortTermLoggedDataendaddressLoWord3 As UInt32 = &HA348
    Friend Const AddShortTermLoggedDataendaddressHiWord3 As UInt32 = &HA349
    Friend Const AddShortTermLoggedDataStartaddressLoWord4 As UInt32 = &HA34A
    Friend Const AddShortTermLoggedDataStartaddressHiWord4 As UInt32 = &HA34B
    Friend Const AddShortTermLoggedDataendaddressLoWord4 As UInt32 = &HA34C
    Friend Const AddShortTermLoggedDataendaddressHiWord4 As UInt32 = &HA34D
    Friend Const AddShortTermLoggedDataStartaddressLoWord5 As UInt32 = &HA34E
    Friend Const AddShortTermLoggedDataStartaddressHiWord5 As UInt32 = &HA34F
    Friend Const AddShortTermLoggedDataendaddressLoWord5 As UInt32 = &HA350
    Friend Const AddShortTermLoggedDataendaddressHiWord5 As UInt32 = &HA351
    Friend Const AddShortTermLoggedDataStartaddressLoWord6 As UInt32 = &HA352
    Friend Const AddShortTermLoggedDataStartaddressHiWord6 As UInt32 = &HA353
    Friend Const AddShortTermLoggedDataendaddressLoWord6 As UInt32 = &HA354
    Friend Const AddShortTermLoggedDataendaddressHiWord6 As UInt32 = &HA355
    Friend Const AddShortTermLoggedDataStartaddressLoWord7 As UInt32 = &HA356
    Friend Const AddShortTermLoggedDataStartaddressHiWord7 As UInt32 = &HA357
    Friend Const AddShortTermLoggedDataendaddressLoWord7 As UInt32 = &HA358
    Friend Const AddShortTermLoggedDataendaddressHiWord7 As UInt32 = &HA359
    Friend Const AddShortTermLoggedDataStartaddressLoWord8 As UInt32 = &HA35A
    Friend Const AddShortTermLoggedDataStartaddressHiWord8 As UInt32 = &HA35B
    Friend Const AddShortTermLoggedDataendaddressLoWord8 As UInt32 = &HA35C
    Friend Const AddShortTermLoggedDataendaddressHiWord8 As UInt32 = &HA35D
    Friend Const AddShortTermLoggedDataStartaddressLoWord9 As UInt32 = &HA35E
    Friend Const AddShortTermLoggedDataStartaddressHiWord9 As UInt32 = &HA35F
    Friend Const AddShortTermLoggedDataendaddressLoWord9 As UInt32 = &HA360
    Friend Const AddShortTermLoggedDataendaddressHiWord9 As UInt32 = &HA361
    Friend Const AddShortTermLoggedDataStartaddressLoWord10 As UInt32 = &HA362
    Friend Const AddShortTermLoggedDataStartaddressHiWord10 As UInt32 = &HA363
    Friend Const AddShortTermLoggedDataendaddressLoWord10 As UInt32 = &HA364
    Friend Const AddShortTermLoggedDataendaddressHiWord10 As UInt32 = &HA365
    Friend Const AddShortTermLoggedDataStartaddressLoWord11 As UInt32 = &HA366
    Friend Const AddShortTermLoggedDataStartaddressHiWord11 As UInt32 = &HA367
    Friend Const AddShortTermLoggedDataendaddressLoWord11 As UInt32 = &HA368
    Friend Const AddShortTermLoggedDataendaddressHiWord11 As UInt32 = &HA369
    ''' <summary>
    ''' This single system-wide maximum differs from the per-phase MaxFanSpeed words at &amp;HA2F8
    ''' and &amp;HA300 + 4 × (N − 2).
    ''' </summary>
    Friend Const AddMaxSystemFanSpeed As UInt32 = &HA36A
    Friend Const AddLimitDischargeCurrent As UInt32 = &HA36B
    Friend Const AddMinNumberOfInvertersOnlineAllPhases As UInt32 = &HA36C
    Friend Const AddGenContactorIsOpen As UInt32 = &HA36D
    ''' <summary>
    ''' This pair is separate from the AddACInputkWhTotalAcc pair at &amp;HA1F3.
    ''' </summary>
    Friend Const AddACInputkWhTotalAcc_MM25_LoWord As UInt32 = &HA36E
    Friend Const AddACInputkWhTotalAcc_MM25_HiWord As UInt32 = &HA36F
    Friend Const AddACExportkWhTotalAcc_MM25_LoWord As UInt32 = &HA370
    Friend Const AddACExportkWhTotalAcc_MM25_HiWord As UInt32 = &HA371
    Friend Const AddTotalKacokWhTotalAcc_MM25_LoWord As UInt32 = &HA372
    Friend Const AddTotalKacokWhTotalAcc_MM25_HiWord As UInt32 = &HA373
    Friend Const AddShortTermLoggedDataRequiredstartdateLoWord As UInt32 = &HA374
    Friend Const AddShortTermLoggedDataRequiredstartdateHiword As UInt32 = &HA375
    Friend Const AddShortTermLoggedDataRequiredenddateLoWord As UInt32 = &HA376
    Friend Const AddShortTermLoggedDataRequiredenddateHiword As UInt32 = &HA377
    Friend Const AddShortTermLoggedDataSearchStatus As UInt32 = &HA378
    Friend Const AddShortTermLoggedDataStartaddressoffoundrangeLoWord As UInt32 = &HA379
    Friend Const AddShortTermLoggedDataStartaddressoffoundrangeHiword As UInt32 = &HA37A
    Friend Const AddShortTermLoggedDataendaddressoffoundrangeLoWord As UInt32 = &HA37B
    Friend Const AddShortTermLoggedDataendaddressoffoundrangeHiword As UInt32 = &HA37C
    Friend Const AddShortTermLoggedDataNumberOfFoundEntries As UInt32 = &HA37D
    ''' <summary>
    ''' This _MM28 pair sits after the short-term search block, apart from the three _MM25 total
    ''' pairs at &amp;HA36E–&amp;HA373.
    ''' </summary>
    Friend Const AddACLoadkWhTotalAcc_MM28_LoWord As UInt32 = &HA37E
    Friend Const AddACLoadkWhTotalAcc_MM28_HiWord As UInt32 = &HA37F
    Friend Const AddRandomResetServiceToolTestSpareLocation As UInt32 = &HA380
    ''' <summary>
    ''' No constant in this file uses &amp;HA381.
    ''' </summary>
    Friend Const AddCsipDynamicGenerationLimit As UInt32 = &HA382
    ''' <summary>
    ''' The dynamic generation and export limits and their timeout run consecutively from &amp;HA382
    ''' to &amp;HA384. AddCsipPowerLimit and its flags are later, at &amp;HA392/&amp;HA393.
    ''' </summary>
    Friend Const AddCsipDynamicExportLimit As UInt32 = &HA383
    Friend Const AddCsipDynamicLimitTimeout As UInt32 = &HA384
    ''' <summary>
    ''' This is one word, separate from the per-group reset flags and from AddResetShunt1/2.
    ''' </summary>
    Friend Const AddClearAccumulatedData As UInt32 = &HA385
    Friend Const AddSpProCpuLoad As UInt32 = &HA386
    Friend Const AddMaxPercentFromSerialComms As UInt32 = &HA387
    Friend Const AddVarOverrideExternalSetting As UInt32 = &HA388
    Friend Const AddMultiPhaseFlashBattLeds As UInt32 = &HA389
    ''' <summary>
    ''' This is a different address from AddPowerOverrideExternalControl (&amp;HA0A8).
    ''' </summary>
    Friend Const AddPowerOverrideExternalControlSetting As UInt32 = &HA38A
    ''' <summary>
    ''' Six shadow words run consecutively from &amp;HA38B to &amp;HA390. Each has a like-named word
    ''' in the &amp;HA000 run or in a settings block, for example AddPowerControlModeEnabled
    ''' &amp;HC207.
    ''' </summary>
    Friend Const AddOEMCodeShadow As UInt32 = &HA38B
    Friend Const AddCountryCodeShadow As UInt32 = &HA38C
    Friend Const AddPowerControlModeEnabledFactorySettingShadow As UInt32 = &HA38D
    Friend Const AddDisableBELRAREXLogInPasswordFactorySettingShadow As UInt32 = &HA38E
    Friend Const AddFactoryLockedExportPowerShadow As UInt32 = &HA38F
    Friend Const AddFactoryLockedBatterylessModeShadow As UInt32 = &HA390
    Friend Const AddAveragedThreePhaseAcCoupledReactivePowerPerPhase As UInt32 = &HA391
    Friend Const AddCsipPowerLimit As UInt32 = &HA392
    Friend Const AddCsipPowerLimitFlags As UInt32 = &HA393
    Friend Const AddFactoryOptionSpare4 As UInt32 = &HA394
    Friend Const AddFactoryOptionSpare5 As UInt32 = &HA395
    Friend Const AddFactoryOptionSpare6 As UInt32 = &HA396
    Friend Const AddFactoryOptionSpare7 As UInt32 = &HA397
    Friend Const AddFactoryOptionSpare8 As UInt32 = &HA398
    ''' <summary>
    ''' Model number for unit n is at &amp;HA399 + (n − 1).
    ''' </summary>
    Friend Const AddKaco1ModelNumber As UInt32 = &HA399
    Friend Const AddKaco2ModelNumber As UInt32 = &HA39A
    Friend Const AddKaco3ModelNumber As UInt32 = &HA39B
    Friend Const AddKaco4ModelNumber As UInt32 = &HA39C
    Friend Const AddKaco5ModelNumber As UInt32 = &HA39D
    ''' <summary>
    ''' No constant in this file uses &amp;HA3A0–&amp;HA3A7.
    ''' </summary>
    Friend Const AddCombinedKacoGenerationCapacityLoWord As UInt32 = &HA39E
    Friend Const AddCombinedKacoGenerationCapacityHiWord As UInt32 = &HA39F
    Friend Const AddCombinedKacoAcPowerHiResLoWord As UInt32 = &HA3A8
    Friend Const AddCombinedKacoAcPowerHiResHiWord As UInt32 = &HA3A9
    Friend Const AddCombineKacoHasStoppedResponding As UInt32 = &HA3AA
    ''' <summary>
    ''' The low-resolution combined power is a single word. The high-resolution version above it is
    ''' a pair at &amp;HA3A8/&amp;HA3A9.
    ''' </summary>
    Friend Const AddCombinedKacoAcPowerLoRes As UInt32 = &HA3AB
    ''' <summary>
    ''' The thermal export limit pair is the charge limit pair + 2 (&amp;HA3AC → &amp;HA3AE).
    ''' </summary>
    Friend Const AddThermalLimitedChargeMaxLoWord As UInt32 = &HA3AC
    Friend Const AddThermalLimitedChargeMaxHiWord As UInt32 = &HA3AD
    Friend Const AddThermalLimitedExportMaxLoWord As UInt32 = &HA3AE
    Friend Const AddThermalLimitedExportMaxHiWord As UInt32 = &HA3AF
    ''' <summary>
    ''' Per-Kaco groups are ten words each, starting at &amp;HA3B9 + 10 × (n − 1), with the same
    ''' field order for every unit; Kaco 4 starts at &amp;HA3D7. No constant in this file uses
    ''' &amp;HA3B0–&amp;HA3B7.
    ''' </summary>
    Friend Const AddNumberOfConnectedKacos As UInt32 = &HA3B8
    Friend Const AddKaco1AcEnergy As UInt32 = &HA3B9
    ''' <summary>
    ''' Unit 1's power in its ten-word group (&amp;HA3BA) differs from AddNowKaco1AcPower at
    ''' &amp;HA09C.
    ''' </summary>
    Friend Const AddKaco1AcPower As UInt32 = &HA3BA
    Friend Const AddKaco1DcPower As UInt32 = &HA3BB
    Friend Const AddKaco1DcVolts As UInt32 = &HA3BC
    Friend Const AddKaco1DcCurrent As UInt32 = &HA3BD
    Friend Const AddKaco1AcVolts As UInt32 = &HA3BE
    Friend Const AddKaco1AcCurrent As UInt32 = &HA3BF
    ''' <summary>
    ''' Temperature is at group start + 7. For unit 3, for example, &amp;HA3CD + 7 = &amp;HA3D4.
    ''' </summary>
    Friend Const AddKaco1Temperature As UInt32 = &HA3C0
    Friend Const AddKaco1Mode As UInt32 = &HA3C1
    Friend Const AddKaco1PeakAcPower As UInt32 = &HA3C2
    Friend Const AddKaco2AcEnergy As UInt32 = &HA3C3
    Friend Const AddKaco2AcPower As UInt32 = &HA3C4
    Friend Const AddKaco2DcPower As UInt32 = &HA3C5
    Friend Const AddKaco2DcVolts As UInt32 = &HA3C6
    Friend Const AddKaco2DcCurrent As UInt32 = &HA3C7
    Friend Const AddKaco2AcVolts As UInt32 = &HA3C8
    Friend Const AddKaco2AcCurrent As UInt32 = &HA3C9
    Friend Const AddKaco2Temperature As UInt32 = &HA3CA
    Friend Const AddKaco2Mode As UInt32 = &HA3CB
    Friend Const AddKaco2PeakAcPower As UInt32 = &HA3CC
    Friend Const AddKaco3AcEnergy As UInt32 = &HA3CD
    Friend Const AddKaco3AcPower As UInt32 = &HA3CE
    Friend Const AddKaco3DcPower As UInt32 = &HA3CF
    Friend Const AddKaco3DcVolts As UInt32 = &HA3D0
    Friend Const AddKaco3DcCurrent As UInt32 = &HA3D1
    Friend Const AddKaco3AcVolts As UInt32 = &HA3D2
    Friend Const AddKaco3AcCurrent As UInt32 = &HA3D3
    Friend Const AddKaco3Temperature As UInt32 = &HA3D4
    Friend Const AddKaco3Mode As UInt32 = &HA3D5
    Friend Const AddKaco3PeakAcPower As UInt32 = &HA3D6
    Friend Const AddKaco4AcEnergy As UInt32 = &HA3D7
    Friend Const AddKaco4AcPower As UInt32 = &HA3D8
    Friend Const AddKaco4DcPower As UInt32 = &HA3D9
    Friend Const AddKaco4DcVolts As UInt32 = &HA3DA
    Friend Const AddKaco4DcCurrent As UInt32 = &HA3DB
    Friend Const AddKaco4AcVolts As UInt32 = &HA3DC
    Friend Const AddKaco4AcCurrent As UInt32 = &HA3DD
    Friend Const AddKaco4Temperature As UInt32 = &HA3DE
    Friend Const AddKaco4Mode As UInt32 = &HA3DF
    Friend Const AddKaco4PeakAcPower As UInt32 = &HA3E0
    ''' <summary>
    ''' &amp;HA3B9 + 10 × 4 = &amp;HA3B9 + &amp;H28 = &amp;HA3E1. The last group ends at &amp;HA3EA,
    ''' just below the meter online word.
    ''' </summary>
    Friend Const AddKaco5AcEnergy As UInt32 = &HA3E1
    Friend Const AddKaco5AcPower As UInt32 = &HA3E2
    Friend Const AddKaco5DcPower As UInt32 = &HA3E3
    Friend Const AddKaco5DcVolts As UInt32 = &HA3E4
    Friend Const AddKaco5DcCurrent As UInt32 = &HA3E5
    Friend Const AddKaco5AcVolts As UInt32 = &HA3E6
    Friend Const AddKaco5AcCurrent As UInt32 = &HA3E7
    Friend Const AddKaco5Temperature As UInt32 = &HA3E8
    Friend Const AddKaco5Mode As UInt32 = &HA3E9
    Friend Const AddKaco5PeakAcPower As UInt32 = &HA3EA
    Friend Const AddKacoPwrMeterIsOnline As UInt32 = &HA3EB
    ''' <summary>
    ''' Per-phase meter values are three words each, starting at &amp;HA3EC + 3 × (N − 1): volts,
    ''' then a power pair.
    ''' </summary>
    Friend Const AddKaocPwrMeterAcVoltsL1 As UInt32 = &HA3EC
    ''' <summary>
    ''' These names begin AddKaocPwrMeter while the online flag above is AddKacoPwrMeterIsOnline, so
    ''' a text search on one prefix misses the other.
    ''' </summary>
    Friend Const AddKaocPwrMeterAcPowerL1LoWord As UInt32 = &HA3ED
    Friend Const AddKaocPwrMeterAcPowerL1HiWord As UInt32 = &HA3EE
    Friend Const AddKaocPwrMeterAcVoltsL2 As UInt32 = &HA3EF
    Friend Const AddKaocPwrMeterAcPowerL2LoWord As UInt32 = &HA3F0
    Friend Const AddKaocPwrMeterAcPowerL2HiWord As UInt32 = &HA3F1
    Friend Const AddKaocPwrMeterAcVoltsL3 As UInt32 = &HA3F2
    Friend Const AddKaocPwrMeterAcPowerL3LoWord As UInt32 = &HA3F3
    Friend Const AddKaocPwrMeterAcPowerL3HiWord As UInt32 = &HA3F4
    ''' <summary>
    ''' This stored software version word differs from AddCommsCardStoredSoftwareVersion at
    ''' &amp;HA01C.
    ''' </summary>
    Friend Const AddStoredSoftwareVersionNumber As UInt32 = &HA3F5
    Friend Const AddEnableScheduledReset As UInt32 = &HA3F6
    Friend Const AddScheduledResetTime As UInt32 = &HA3F7
    ''' <summary>
    ''' Despite the _LoByte/_HiByte names, these are two separate word addresses one apart, like
    ''' every other constant here.
    ''' </summary>
    Friend Const AddCalculatedFirmwareCRC32_LoByte As UInt32 = &HA3F8
    Friend Const AddCalculatedFirmwareCRC32_HiByte As UInt32 = &HA3F9
    Friend Const AddStoredFirmwareCRC32_LoByte As UInt32 = &HA3FA
    Friend Const AddStoredFirmwareCRC32_HiByte As UInt32 = &HA3FB
    Friend Const AddGetFirmwareCRC32 As UInt32 = &HA3FC
    ''' <summary>
    ''' The upper-page erase word has the lower address, &amp;HA3FD, and the lower-page word follows
    ''' at &amp;HA3FE.
    ''' </summary>
    Friend Const AddQuickEraseForExternalFlashUpperPage As UInt32 = &HA3FD
    Friend Const AddQuickEraseForExternalFlashLowerPage As UInt32 = &HA3FE
    Friend Const AddInverterRemoteReset As UInt32 = &HA3FF
    ''' <summary>
    ''' No constant in this file uses &amp;HA400–&amp;HA406.
    ''' </summary>
    Friend Const AddResetKacoCountersAcc As UInt32 = &HA407
    Friend Const AddUseKacoFallbackProtocolShadow As UInt32 = &HA408
    ''' <summary>
    ''' No constant in this file uses &amp;HA409–&amp;HA469 or &amp;HA46B–&amp;HA46D.
    ''' </summary>
    Friend Const AddAcCoupledReactivePower As UInt32 = &HA46A
    ''' <summary>
    ''' Reactive powers per phase are four words each, starting at &amp;HA46E + 4 × (N − 1); L4
    ''' starts at &amp;HA47A.
    ''' </summary>
    Friend Const AddPhaseReactiveAcPower As UInt32 = &HA46E
    Friend Const AddPhaseReactiveAcSourcePower As UInt32 = &HA46F
    Friend Const AddPhaseReactiveAcSolarPower As UInt32 = &HA470
    ''' <summary>
    ''' The fourth word of each reactive group drops the "Phase" prefix that the first three use, in
    ''' L1 and in every later phase.
    ''' </summary>
    Friend Const AddReactiveAcSolarPower As UInt32 = &HA471
    ''' <summary>
    ''' &amp;HA46E + 4 = &amp;HA472. From L2 on the names gain an L suffix, while the L1 names above
    ''' have none.
    ''' </summary>
    Friend Const AddPhaseReactiveAcPowerL2 As UInt32 = &HA472
    Friend Const AddPhaseReactiveAcSourcePowerL2 As UInt32 = &HA473
    Friend Const AddPhaseReactiveAcSolarPowerL2 As UInt32 = &HA474
    Friend Const AddReactiveAcSolarPowerL2 As UInt32 = &HA475
    Friend Const AddPhaseReactiveAcPowerL3 As UInt32 = &HA476
    Friend Const AddPhaseReactiveAcSourcePowerL3 As UInt32 = &HA477
    Friend Const AddPhaseReactiveAcSolarPowerL3 As UInt32 = &HA478
    Friend Const AddReactiveAcSolarPowerL3 As UInt32 = &HA479
    Friend Const AddPhaseReactiveAcPowerL4 As UInt32 = &HA47A
    Friend Const AddPhaseReactiveAcSourcePowerL4 As UInt32 = &HA47B
    Friend Const AddPhaseReactiveAcSolarPowerL4 As UInt32 = &HA47C
    Friend Const AddReactiveAcSolarPowerL4 As UInt32 = &HA47D



    ''' <summary>
    ''' The application block starts here. Settings run in address order to &amp;HC17C with no
    ''' unused address, and NumberOfApplicationConfigSettings counts from this base.
    ''' </summary>
    Friend Const AddPeriodicEqualise As UInt32 = &HC100
    ''' <summary>
    ''' This is a different address from AddConfig_GeneratorControl (&amp;HA025).
    ''' </summary>
    Friend Const AddGeneratorControl As UInt32 = &HC101
    Friend Const AddBattMidPointStartGenerator As UInt32 = &HC102
    Friend Const AddGeneratorExercise As UInt32 = &HC103
    Friend Const AddExternalRegulatorBypass As UInt32 = &HC104
    Friend Const AddExternalRegulatorControl As UInt32 = &HC105
    Friend Const AddExternalMaximumPowerPoint As UInt32 = &HC106
    Friend Const AddMidpointMonitoringEnable As UInt32 = &HC107
    Friend Const AddMidpointEqualiseRequest As UInt32 = &HC108
    Friend Const AddShunt1Name As UInt32 = &HC109
    Friend Const AddShunt2Name As UInt32 = &HC10A
    ''' <summary>
    ''' Offset &amp;HB (11) from the block base &amp;HC100. The four AC limits that follow are at
    ''' offsets &amp;HC–&amp;HF.
    ''' </summary>
    Friend Const AddRegion As UInt32 = &HC10B
    Friend Const AddACVMin As UInt32 = &HC10C
    Friend Const AddACVMax As UInt32 = &HC10D
    Friend Const AddACFreqMin As UInt32 = &HC10E
    Friend Const AddACfreqMax As UInt32 = &HC10F
    Friend Const AddUnitFaultRecovery As UInt32 = &HC110
    Friend Const AddEcono As UInt32 = &HC111
    Friend Const AddExportModeControlInput As UInt32 = &HC112
    Friend Const AddExportModeControlInputEdge As UInt32 = &HC113
    Friend Const AddGridAvailableInput As UInt32 = &HC114
    Friend Const AddGridAvailableInputEdge As UInt32 = &HC115
    ''' <summary>
    ''' This is a different address from AddMultiPhaseBackupSelectedOutput (&amp;HA29E).
    ''' </summary>
    Friend Const AddBackupSelectedOutput As UInt32 = &HC116
    Friend Const AddGridFailBackupEnable As UInt32 = &HC117
    ''' <summary>
    ''' AC input charger lockout n starts at &amp;HC118 + 4 × (n − 1), in the order enable, day,
    ''' start, stop.
    ''' </summary>
    Friend Const AddAcInputChargerLockout1 As UInt32 = &HC118
    Friend Const AddAcInputChargerLockout1Day As UInt32 = &HC119
    Friend Const AddAcInputChargerLockout1StartTime As UInt32 = &HC11A
    Friend Const AddAcInputChargerLockout1StopTime As UInt32 = &HC11B
    ''' <summary>
    ''' Lockout 2 is &amp;HC118 + 4 = &amp;HC11C, and lockout 4 ends at &amp;HC127.
    ''' </summary>
    Friend Const AddAcInputChargerLockout2 As UInt32 = &HC11C
    Friend Const AddAcInputChargerLockout2Day As UInt32 = &HC11D
    Friend Const AddAcInputChargerLockout2StartTime As UInt32 = &HC11E
    Friend Const AddAcInputChargerLockout2StopTime As UInt32 = &HC11F
    Friend Const AddAcInputChargerLockout3 As UInt32 = &HC120
    Friend Const AddAcInputChargerLockout3Day As UInt32 = &HC121
    Friend Const AddAcInputChargerLockout3StartTime As UInt32 = &HC122
    Friend Const AddAcInputChargerLockout3StopTime As UInt32 = &HC123
    Friend Const AddAcInputChargerLockout4 As UInt32 = &HC124
    Friend Const AddAcInputChargerLockout4Day As UInt32 = &HC125
    Friend Const AddAcInputChargerLockout4StartTime As UInt32 = &HC126
    Friend Const AddAcInputChargerLockout4StopTime As UInt32 = &HC127
    ''' <summary>
    ''' Capacity lockouts are five words each because they add a level word. Lockout n starts at
    ''' &amp;HC128 + 5 × (n − 1), so lockout 4 is at &amp;HC137.
    ''' </summary>
    Friend Const AddAcInputCapacityLockout1 As UInt32 = &HC128
    ''' <summary>
    ''' The level word is second in each group, so the day word is at start + 2, not start + 1 as in
    ''' the charger lockouts.
    ''' </summary>
    Friend Const AddAcInputCapacityLevel1 As UInt32 = &HC129
    Friend Const AddAcInputCapacityLockout1Day As UInt32 = &HC12A
    Friend Const AddAcInputCapacityLockout1StartTime As UInt32 = &HC12B
    Friend Const AddAcInputCapacityLockout1StopTime As UInt32 = &HC12C
    Friend Const AddAcInputCapacityLockout2 As UInt32 = &HC12D
    Friend Const AddAcInputCapacityLevel2 As UInt32 = &HC12E
    Friend Const AddAcInputCapacityLockout2Day As UInt32 = &HC12F
    Friend Const AddAcInputCapacityLockout2StartTime As UInt32 = &HC130
    Friend Const AddAcInputCapacityLockout2StopTime As UInt32 = &HC131
    Friend Const AddAcInputCapacityLockout3 As UInt32 = &HC132
    Friend Const AddAcInputCapacityLevel3 As UInt32 = &HC133
    Friend Const AddAcInputCapacityLockout3Day As UInt32 = &HC134
    Friend Const AddAcInputCapacityLockout3StartTime As UInt32 = &HC135
    Friend Const AddAcInputCapacityLockout3StopTime As UInt32 = &HC136
    Friend Const AddAcInputCapacityLockout4 As UInt32 = &HC137
    Friend Const AddAcInputCapacityLevel4 As UInt32 = &HC138
    Friend Const AddAcInputCapacityLockout4Day As UInt32 = &HC139
    Friend Const AddAcInputCapacityLockout4StartTime As UInt32 = &HC13A
    Friend Const AddAcInputCapacityLockout4StopTime As UInt32 = &HC13B
    ''' <summary>
    ''' The alternate limits repeat the &amp;HC10C–&amp;HC10F order at +&amp;H30.
    ''' </summary>
    Friend Const AddAlternateACVMin As UInt32 = &HC13C
    Friend Const AddAlternateACVMax As UInt32 = &HC13D
    Friend Const AddAlternateACFreqMin As UInt32 = &HC13E
    Friend Const AddAlternateACfreqMax As UInt32 = &HC13F
    ''' <summary>
    ''' This is offset &amp;H40 from the block base, while AddPeriodicEqualise sits at the base
    ''' itself. In the battery block the matching day limits are &amp;HC1A1 (equalise) and
    ''' &amp;HC1AC (recharge).
    ''' </summary>
    Friend Const AddPeriodicRecharge As UInt32 = &HC140
    Friend Const AddGridFailBeeper As UInt32 = &HC141
    ''' <summary>
    ''' This is a different address from AddConfig_KacoComPort (&amp;HA023).
    ''' </summary>
    Friend Const AddKacoModeCommPort As UInt32 = &HC142
    Friend Const AddPowerUpMode As UInt32 = &HC143
    Friend Const AddMultipleChargers As UInt32 = &HC144
    Friend Const AddMultiplePhase As UInt32 = &HC145
    ''' <summary>
    ''' This user setting differs from AddInstallerSetExportLimit at &amp;HCA0C and from its shadow
    ''' at &amp;HA0A9.
    ''' </summary>
    Friend Const AddExportPowerLimitUserSetting As UInt32 = &HC146
    Friend Const AddAcCoupledInverterControl As UInt32 = &HC147
    ''' <summary>
    ''' This is a different address from AddNumberOfConnectedKacos (&amp;HA3B8) and
    ''' AddConfig_NumberOfKacos (&amp;HA024); only this one lies in the application settings block.
    ''' </summary>
    Friend Const AddNumberOfKacosConnected As UInt32 = &HC148
    Friend Const AddExportCapacityLimitEnable As UInt32 = &HC149
    Friend Const AddPowerControlOverrideMode As UInt32 = &HC14A
    Friend Const AddPowerControlOverrideInput As UInt32 = &HC14B
    Friend Const AddPowerControlOverrideInputEdge As UInt32 = &HC14C
    Friend Const AddAcInputChargerLockoutMode As UInt32 = &HC14D
    Friend Const AddMarginForBackfeedProtection As UInt32 = &HC14E
    Friend Const AddAcCoupledInverterFrequencyControl As UInt32 = &HC14F
    Friend Const AddParallelConnectMode As UInt32 = &HC150
    ''' <summary>
    ''' This is not AddSynchOverloadShutdownCountTrips (&amp;HC20A, service block); the two names
    ''' differ only by the final s.
    ''' </summary>
    Friend Const AddSynchOverloadShutdownCountTrip As UInt32 = &HC151
    Friend Const AddDisableSourcePreTrip As UInt32 = &HC152
    Friend Const AddSupportPowerFactor As UInt32 = &HC153
    Friend Const AddChargePowerFactor As UInt32 = &HC154
    Friend Const AddSourceRmsVoltage10MinDisconnectTrip As UInt32 = &HC155
    Friend Const AddPowerFactorCorrectionMode As UInt32 = &HC156
    Friend Const AddKacoExportPreTripPowerLimit As UInt32 = &HC157
    Friend Const AddKacoExportPreTripTime As UInt32 = &HC158
    Friend Const AddAcCoupledFrequencyRampLimit As UInt32 = &HC159
    Friend Const AddAcCoupledFrequencyRampRate As UInt32 = &HC15A
    Friend Const AddAcCoupledAlarmOutput As UInt32 = &HC15B
    Friend Const AddInverterLockoutInput As UInt32 = &HC15C
    Friend Const AddInverterLockoutInputEdge As UInt32 = &HC15D
    Friend Const AddResyncDelay As UInt32 = &HC15E
    ''' <summary>
    ''' The 0 % and 100 % battery-charging voltages are adjacent, 0 % first.
    ''' </summary>
    Friend Const AddVacBatteryCharging0Percent As UInt32 = &HC15F
    Friend Const AddVacBatteryCharging100Percent As UInt32 = &HC160
    Friend Const AddExportRampTime As UInt32 = &HC161
    Friend Const AddExportHighFrequencyRampEnd As UInt32 = &HC162
    Friend Const AddKacoExportPreTripDirection As UInt32 = &HC163
    Friend Const AddMpptModel As UInt32 = &HC164
    Friend Const AddMpptNumber As UInt32 = &HC165
    Friend Const AddVoltWattVoltageStart As UInt32 = &HC166
    Friend Const AddVoltWattVoltageStop As UInt32 = &HC167
    ''' <summary>
    ''' The low-voltage pair is ordered stop then start, while the high-voltage pair below is start
    ''' then stop. The four words therefore read stop, start, start, stop.
    ''' </summary>
    Friend Const AddVoltVarLowVoltageStop As UInt32 = &HC168
    Friend Const AddVoltVarLowVoltageStart As UInt32 = &HC169
    Friend Const AddVoltVarHighVoltageStart As UInt32 = &HC16A
    Friend Const AddVoltVarHighVoltageStop As UInt32 = &HC16B
    Friend Const AddLeadingVarMax As UInt32 = &HC16C
    Friend Const AddLaggingVarMax As UInt32 = &HC16D
    Friend Const AddCosPowerFactorEnd As UInt32 = &HC16E
    Friend Const AddEnablePowerQualityModes As UInt32 = &HC16F
    ''' <summary>
    ''' Ramp up and ramp down are adjacent, followed by the minimum SoC and maximum export power
    ''' settings at &amp;HC172/&amp;HC173.
    ''' </summary>
    Friend Const AddGenerationManagementRampUp As UInt32 = &HC170
    Friend Const AddGenerationManagementRampDown As UInt32 = &HC171
    Friend Const AddGenerationManagementMinimumSoc As UInt32 = &HC172
    Friend Const AddGenerationManagementMaximumExportPower As UInt32 = &HC173
    Friend Const AddDrm3ReactivePower As UInt32 = &HC174
    Friend Const AddDrm7ReactivePower As UInt32 = &HC175
    Friend Const AddConstantVarPercent As UInt32 = &HC176
    ''' <summary>
    ''' The charge ramp end (&amp;HC177) and the export ramp end AddExportHighFrequencyRampEnd
    ''' (&amp;HC162) are &amp;H15 apart, not a pair.
    ''' </summary>
    Friend Const AddChargeLowFrequencyRampEnd As UInt32 = &HC177
    Friend Const AddAcCoupledPowerReductionFromAcSource As UInt32 = &HC178
    ''' <summary>
    ''' The connect limits repeat the &amp;HC10C–&amp;HC10F order again, at &amp;HC179–&amp;HC17C.
    ''' </summary>
    Friend Const AddACVMinConnect As UInt32 = &HC179
    Friend Const AddACVMaxConnect As UInt32 = &HC17A
    Friend Const AddACFreqMinConnect As UInt32 = &HC17B
    Friend Const AddACFreqMaxConnect As UInt32 = &HC17C

    ''' <summary>
    ''' End marker of the application block, one past its last setting.
    ''' NumberOfApplicationConfigSettings is 125 because &amp;HC17D − &amp;HC100 = &amp;H7D = 125,
    ''' so that count is this marker minus the block base. The marker already sits directly below
    ''' the parameter count at &amp;HC17E, so one more application setting would push the marker
    ''' onto that word.
    ''' </summary>
    Friend Const AddLastApplicationTypeConfigAddress As UInt32 = &HC17D
    ''' <summary>
    ''' Each settings block keeps its parameter count and checksum in its top two words:
    ''' &amp;HC0FE/&amp;HC0FF, &amp;HC17E/&amp;HC17F, &amp;HC1FE/&amp;HC1FF, &amp;HC27E/&amp;HC27F
    ''' and &amp;HC8FE/&amp;HC8FF.
    ''' </summary>
    Friend Const AddNumberOfParametersApplicationSettings As UInt32 = &HC17E
    Friend Const AddChecksumApplicationSettings As UInt32 = &HC17F

    ''' <summary>
    ''' The battery block starts at &amp;HC180, in the upper half of the page whose lower half holds
    ''' the application settings.
    ''' </summary>
    Friend Const AddLowDcShutDown0PercentLoad As UInt32 = &HC180
    ''' <summary>
    ''' The 0 % load and 100 % load thresholds are adjacent, 0 % first. The generator start
    ''' thresholds at &amp;HC1A6/&amp;HC1A7 use the same no-load-then-full-load order.
    ''' </summary>
    Friend Const AddLowDcShutDown100PercentLoad As UInt32 = &HC181
    Friend Const AddLowDcShutDownRecovery As UInt32 = &HC182
    Friend Const AddHighDcAlert As UInt32 = &HC183
    Friend Const AddHighDcAlertClear As UInt32 = &HC184
    ''' <summary>
    ''' This return voltage at &amp;HC185 has a SoC counterpart, AddInitialReturnSoC, at &amp;HC1B6.
    ''' </summary>
    Friend Const AddInitialReturnVoltage As UInt32 = &HC185
    Friend Const AddMaximumChargeCapability As UInt32 = &HC186
    Friend Const AddInitialChargeV As UInt32 = &HC187
    Friend Const AddInitialChargeI As UInt32 = &HC188
    Friend Const AddInitialChargeTime As UInt32 = &HC189
    ''' <summary>
    ''' Initial and bulk both follow the V, I, Time order, so bulk = initial + 3 (&amp;HC187 →
    ''' &amp;HC18A).
    ''' </summary>
    Friend Const AddBulkChargeV As UInt32 = &HC18A
    Friend Const AddBulkChargeI As UInt32 = &HC18B
    Friend Const AddBulkChargeTime As UInt32 = &HC18C
    ''' <summary>
    ''' Absorb breaks the three-word pattern with five words, &amp;HC18D–&amp;HC191. Float
    ''' (&amp;HC192–&amp;HC194) and equalise (&amp;HC195–&amp;HC197) return to three words each.
    ''' </summary>
    Friend Const AddAbsorbChargeV As UInt32 = &HC18D
    Friend Const AddAbsorbChargeI As UInt32 = &HC18E
    Friend Const AddAbsorbIChange As UInt32 = &HC18F
    Friend Const AddAbsorbChangeTime As UInt32 = &HC190
    Friend Const AddAbsorbMaxTime As UInt32 = &HC191
    Friend Const AddFloatV As UInt32 = &HC192
    Friend Const AddFloatI As UInt32 = &HC193
    Friend Const AddFloatReturn As UInt32 = &HC194
    Friend Const AddEqualiseV As UInt32 = &HC195
    Friend Const AddEqualiseI As UInt32 = &HC196
    Friend Const AddEqualiseTime As UInt32 = &HC197
    ''' <summary>
    ''' Compensation settings run from &amp;HC198 to &amp;HC19D as minimum temperature, reference A,
    ''' reference B, maximum temperature, coefficient A, coefficient B.
    ''' </summary>
    Friend Const AddMinimumCompensationTemperature As UInt32 = &HC198
    Friend Const AddReferenceTemperatureA As UInt32 = &HC199
    Friend Const AddReferenceTemperatureB As UInt32 = &HC19A
    Friend Const AddMaximumCompensationTemperature As UInt32 = &HC19B
    Friend Const AddReferenceATemperatureCoefficent As UInt32 = &HC19C
    Friend Const AddReferenceBTemperatureCoefficent As UInt32 = &HC19D
    ''' <summary>
    ''' The three charge efficiencies follow the stage order initial, bulk, absorb at
    ''' &amp;HC19E–&amp;HC1A0.
    ''' </summary>
    Friend Const AddInitialBatteryChargeEfficiency As UInt32 = &HC19E
    Friend Const AddBulkBatteryChargeEfficiency As UInt32 = &HC19F
    Friend Const AddAbsorbBatteryChargeEfficiency As UInt32 = &HC1A0
    Friend Const AddMaxDaysBetweenPeriodicEqualise As UInt32 = &HC1A1
    Friend Const AddAbsoluteVoltageLimit As UInt32 = &HC1A2
    Friend Const AddBackOffTemperature As UInt32 = &HC1A3
    Friend Const AddBackOffRate As UInt32 = &HC1A4
    Friend Const AddStopSoCOverridePeriodicFloat As UInt32 = &HC1A5
    Friend Const AddLowBatteryToStartGenNoLoad As UInt32 = &HC1A6
    Friend Const AddLowBatteryToStartGenFullLoad As UInt32 = &HC1A7
    Friend Const AddPeukertsExponent As UInt32 = &HC1A8
    ''' <summary>
    ''' The three SocK words are consecutive, &amp;HC1A9–&amp;HC1AB, directly after the Peukert
    ''' exponent.
    ''' </summary>
    Friend Const AddSocKOne As UInt32 = &HC1A9
    Friend Const AddSocKTwo As UInt32 = &HC1AA
    Friend Const AddSocKThree As UInt32 = &HC1AB
    Friend Const AddMaxDaysBetweenPeriodicRecharge As UInt32 = &HC1AC
    Friend Const AddUseZenBms As UInt32 = &HC1AD
    Friend Const AddHighBatteryTempProtectionLimit As UInt32 = &HC1AE
    'changed to shut down but retain low db address to make it easier for the
    'gui to navigate
    Friend Const AddAcCoupledHiBatteryInstantTripV As UInt32 = &HC1AF
    Friend Const AddSoftBattery As UInt32 = &HC1B0
    Friend Const AddAcCoupledHighBatteryTripDelay As UInt32 = &HC1B1
    Friend Const AddAcCoupledHighBatteryTripScaleVolt As UInt32 = &HC1B2
    Friend Const AddAcCoupledHighBatteryTripScaleCurrent As UInt32 = &HC1B3
    Friend Const AddBMSBatteryFloatVoltageScale As UInt32 = &HC1B4
    Friend Const AddBMSBatteryCurrentTargetScale As UInt32 = &HC1B5
    Friend Const AddInitialReturnSoC As UInt32 = &HC1B6

    ''' <summary>
    ''' Here the value comes first and its enable follows at +1. The override limits at
    ''' &amp;HA25C–&amp;HA261 put the enable before the value.
    ''' </summary>
    Friend Const AddMaximumBatteryDischargeCurrent As UInt32 = &HC1B7
    Friend Const AddMaximumBatteryDischargeCurrentEnable As UInt32 = &HC1B8
    ''' <summary>
    ''' Surge time, percent and duty are three consecutive words, ending at &amp;HC1BB, the block's
    ''' last setting.
    ''' </summary>
    Friend Const AddBMSBatteryDischargeSurgeTime As UInt32 = &HC1B9
    Friend Const AddBMSBatteryDischargeSurgePercent As UInt32 = &HC1BA
    Friend Const AddBMSBatteryDischargeSurgeDuty As UInt32 = &HC1BB

    ''' <summary>
    ''' End marker of the battery block. &amp;HC1BC − &amp;HC180 = &amp;H3C = 60, which is
    ''' NumberOfBatteryConfigSettings. A new battery setting at &amp;HC1BC moves this marker to
    ''' &amp;HC1BD and the count to 61 together. Addresses up to &amp;HC1FD stay clear of the count
    ''' and checksum words.
    ''' </summary>
    Friend Const AddLastBatteryTypeConfigAddress As UInt32 = &HC1BC
    Friend Const AddNumberOfParametersBatterySettings As UInt32 = &HC1FE
    Friend Const AddChecksumBatterySettings As UInt32 = &HC1FF


    ''' <summary>
    ''' The common block starts here at &amp;HC000. It is declared after the application and battery
    ''' blocks but has the lowest address. This constant is also a different address from
    ''' AddConfig_ApplicationType (&amp;HA027).
    ''' </summary>
    Friend Const AddApplicationType As UInt32 = &HC000
    ''' <summary>
    ''' Offset 1 from the common base &amp;HC000. Offsets in this block run to &amp;HF6
    ''' (AddModbusRtuAddress).
    ''' </summary>
    Friend Const AddBatteryType As UInt32 = &HC001
    Friend Const AddBeeperControl As UInt32 = &HC002
    ''' <summary>
    ''' Beeper lockout start and stop follow the control word at +1 and +2.
    ''' </summary>
    Friend Const AddBeeperLockoutStartTime As UInt32 = &HC003
    Friend Const AddBeeperLockoutStopTime As UInt32 = &HC004
    Friend Const AddACInputChargeAlert As UInt32 = &HC005
    Friend Const AddSoCMonitor As UInt32 = &HC006
    ''' <summary>
    ''' No constant in this file uses &amp;HC007, but it still counts in the common span.
    ''' </summary>
    Friend Const AddGeneratorAvailable As UInt32 = &HC008
    ''' <summary>
    ''' Generator schedule n starts at &amp;HC009 + 4 × (n − 1), in the order enable, day, start,
    ''' stop; schedule 3 is at &amp;HC011.
    ''' </summary>
    Friend Const AddGeneratorSchedule1 As UInt32 = &HC009
    Friend Const AddGeneratorSchedule1Day As UInt32 = &HC00A
    Friend Const AddGeneratorSchedule1StartTime As UInt32 = &HC00B
    Friend Const AddGeneratorSchedule1StopTime As UInt32 = &HC00C
    ''' <summary>
    ''' Schedule 2 is &amp;HC009 + 4 = &amp;HC00D.
    ''' </summary>
    Friend Const AddGeneratorSchedule2 As UInt32 = &HC00D
    Friend Const AddGeneratorSchedule2Day As UInt32 = &HC00E
    Friend Const AddGeneratorSchedule2StartTime As UInt32 = &HC00F
    Friend Const AddGeneratorSchedule2StopTime As UInt32 = &HC010
    Friend Const AddGeneratorSchedule3 As UInt32 = &HC011
    Friend Const AddGeneratorSchedule3Day As UInt32 = &HC012
    Friend Const AddGeneratorSchedule3StartTime As UInt32 = &HC013
    Friend Const AddGeneratorSchedule3StopTime As UInt32 = &HC014
    Friend Const AddGeneratorSchedule4 As UInt32 = &HC015
    Friend Const AddGeneratorSchedule4Day As UInt32 = &HC016
    Friend Const AddGeneratorSchedule4StartTime As UInt32 = &HC017
    Friend Const AddGeneratorSchedule4StopTime As UInt32 = &HC018
    ''' <summary>
    ''' Shutdown schedules use the same four-word stride, starting at &amp;HC019.
    ''' </summary>
    Friend Const AddShutdownTimeSchedule1 As UInt32 = &HC019
    Friend Const AddShutdownTimeSchedule1Day As UInt32 = &HC01A
    Friend Const AddShutdownTimeSchedule1StartTime As UInt32 = &HC01B
    Friend Const AddShutdownTimeSchedule1StopTime As UInt32 = &HC01C
    Friend Const AddShutdownTimeSchedule2 As UInt32 = &HC01D
    Friend Const AddShutdownTimeSchedule2Day As UInt32 = &HC01E
    Friend Const AddShutdownTimeSchedule2StartTime As UInt32 = &HC01F
    Friend Const AddShutdownTimeSchedule2StopTime As UInt32 = &HC020
    Friend Const AddShutdownTimeSchedule3 As UInt32 = &HC021
    Friend Const AddShutdownTimeSchedule3Day As UInt32 = &HC022
    Friend Const AddShutdownTimeSchedule3StartTime As UInt32 = &HC023
    Friend Const AddShutdownTimeSchedule3StopTime As UInt32 = &HC024
    Friend Const AddShutdownTimeSchedule4 As UInt32 = &HC025
    Friend Const AddShutdownTimeSchedule4Day As UInt32 = &HC026
    Friend Const AddShutdownTimeSchedule4StartTime As UInt32 = &HC027
    Friend Const AddShutdownTimeSchedule4StopTime As UInt32 = &HC028
    Friend Const AddGeneratorMinimumRunTime As UInt32 = &HC029
    ''' <summary>
    ''' Night assist uses a five-word shape: period, start time, stop time, start SoC, stop SoC.
    ''' </summary>
    Friend Const AddSoCNightAssistPeriod As UInt32 = &HC02A
    Friend Const AddSoCNightAssistPeriodStartTime As UInt32 = &HC02B
    Friend Const AddSoCNightAssistPeriodStopTime As UInt32 = &HC02C
    Friend Const AddSoCNightAssistPeriodStartSoC As UInt32 = &HC02D
    Friend Const AddSoCNightAssistPeriodStopSoC As UInt32 = &HC02E
    Friend Const AddNormalPeriodStartSoC As UInt32 = &HC02F
    Friend Const AddNormalPeriodStopSoC As UInt32 = &HC030
    ''' <summary>
    ''' Renew assist repeats the night-assist shape at +7 (&amp;HC02A → &amp;HC031), with
    ''' AddNormalPeriodStartSoC/StopSoC in between. The preferred period at &amp;HC090 uses the same
    ''' five words.
    ''' </summary>
    Friend Const AddSoCRenewAssistPeriod As UInt32 = &HC031
    Friend Const AddSoCRenewAssistPeriodStartTime As UInt32 = &HC032
    Friend Const AddSoCRenewAssistPeriodStopTime As UInt32 = &HC033
    Friend Const AddSoCRenewAssistPeriodStartSoC As UInt32 = &HC034
    Friend Const AddSoCRenewAssistPeriodStopSoC As UInt32 = &HC035
    Friend Const AddDetailedDataLogInterval As UInt32 = &HC036
    Friend Const Add5MinuteAverageBatteryToStartGenerator As UInt32 = &HC037
    ''' <summary>
    ''' This port 2 word sits between the five- and fifteen-minute thresholds. Port 1's equivalent,
    ''' AddPort1DTRDCD, is at &amp;HC045.
    ''' </summary>
    Friend Const AddPort2DTRDCD As UInt32 = &HC038
    Friend Const Add15MinuteAverageBatteryToStartGenerator As UInt32 = &HC039
    Friend Const AddGeneratorMaxDaysExercise As UInt32 = &HC03A
    Friend Const AddGeneratorStartTimeExercise As UInt32 = &HC03B
    Friend Const AddGeneratorStartDelay As UInt32 = &HC03C
    Friend Const AddGeneratorStartTime As UInt32 = &HC03D
    ''' <summary>
    ''' No constant in this file uses &amp;HC03E, but it still counts in the common span.
    ''' </summary>
    Friend Const AddBatterySize As UInt32 = &HC03F
    ''' <summary>
    ''' The primary and alternate maximum power settings are adjacent, primary first.
    ''' </summary>
    Friend Const AddPrimaryMaxPower As UInt32 = &HC040
    Friend Const AddAlternateMaxPower As UInt32 = &HC041
    Friend Const AddInverterAcVolts As UInt32 = &HC042
    Friend Const AddEconoPulseRate As UInt32 = &HC043
    Friend Const AddEconoThreshold As UInt32 = &HC044
    Friend Const AddPort1DTRDCD As UInt32 = &HC045
    Friend Const AddGeneratorRunOutput As UInt32 = &HC046
    Friend Const AddGeneratorStartOutput As UInt32 = &HC047
    Friend Const AddAbsorbOutput As UInt32 = &HC048
    Friend Const AddFloatOutput As UInt32 = &HC049
    Friend Const AddTimedAssertOutput As UInt32 = &HC04A
    ''' <summary>
    ''' Time schedules use the same four-word stride, starting at &amp;HC04B, with assert and
    ''' deassert times in place of start and stop.
    ''' </summary>
    Friend Const AddTimeSchedule1 As UInt32 = &HC04B
    Friend Const AddTimeSchedule1Day As UInt32 = &HC04C
    Friend Const AddTimeSchedule1AssertTime As UInt32 = &HC04D
    Friend Const AddTimeSchedule1DeassertTime As UInt32 = &HC04E
    Friend Const AddTimeSchedule2 As UInt32 = &HC04F
    Friend Const AddTimeSchedule2Day As UInt32 = &HC050
    Friend Const AddTimeSchedule2AssertTime As UInt32 = &HC051
    Friend Const AddTimeSchedule2DeassertTime As UInt32 = &HC052
    Friend Const AddTimeSchedule3 As UInt32 = &HC053
    Friend Const AddTimeSchedule3Day As UInt32 = &HC054
    Friend Const AddTimeSchedule3AssertTime As UInt32 = &HC055
    Friend Const AddTimeSchedule3DeassertTime As UInt32 = &HC056
    Friend Const AddTimeSchedule4 As UInt32 = &HC057
    Friend Const AddTimeSchedule4Day As UInt32 = &HC058
    Friend Const AddTimeSchedule4AssertTime As UInt32 = &HC059
    Friend Const AddTimeSchedule4DeassertTime As UInt32 = &HC05A
    ''' <summary>
    ''' Battery voltage and SoC controls are each output, assert level, deassert level, in
    ''' consecutive words (&amp;HC05B–&amp;HC05D, &amp;HC05E–&amp;HC060). The analog control's
    ''' levels are apart from its output, at &amp;HC072/&amp;HC073.
    ''' </summary>
    Friend Const AddBatteryVoltageOutput As UInt32 = &HC05B
    Friend Const AddBatteryVoltageAssertLevel As UInt32 = &HC05C
    Friend Const AddBatteryVoltageDeassertLevel As UInt32 = &HC05D
    Friend Const AddSoCOutput As UInt32 = &HC05E
    Friend Const AddSocAssertLevel As UInt32 = &HC05F
    Friend Const AddSocDeassertLevel As UInt32 = &HC060
    Friend Const AddDigitalControlOutput As UInt32 = &HC061
    Friend Const AddAnalogControlOutput As UInt32 = &HC062
    Friend Const AddAlarmType As UInt32 = &HC063
    Friend Const AddAlarmOutput As UInt32 = &HC064
    ''' <summary>
    ''' AC load controls put the threshold before the output: kWh at &amp;HC065/&amp;HC066 and kW at
    ''' &amp;HC067/&amp;HC068.
    ''' </summary>
    Friend Const AddAcLoadKwhCtrlAssertThreshold As UInt32 = &HC065
    Friend Const AddAcLoadKwhCtrlOutput As UInt32 = &HC066
    Friend Const AddAcLoadKwCtrlAssertThreshold As UInt32 = &HC067
    Friend Const AddAcLoadKwCtrlOutput As UInt32 = &HC068
    Friend Const AddFloatReturnInput As UInt32 = &HC069
    ''' <summary>
    ''' Edge words are not at one offset from their inputs. The generator fault, low fuel, no fuel
    ''' and available inputs (&amp;HC06A–&amp;HC06D) have edges at +&amp;H36
    ''' (&amp;HC0A0–&amp;HC0A3). Digital control (&amp;HC06F) and AC input power level (&amp;HC070)
    ''' have edges at +&amp;H35.
    ''' </summary>
    Friend Const AddGeneratorFaultInput As UInt32 = &HC06A
    Friend Const AddGeneratorLowFuelInput As UInt32 = &HC06B
    Friend Const AddGeneratorNoFuelInput As UInt32 = &HC06C
    Friend Const AddGeneratorAvailableInput As UInt32 = &HC06D
    Friend Const AddDigitalControlState As UInt32 = &HC06E
    Friend Const AddDigitalControlInput As UInt32 = &HC06F
    Friend Const AddAcInputPowerLevelInput As UInt32 = &HC070
    ''' <summary>
    ''' The "StatOfCharge" word here (&amp;HC071) and AddStateOfChargeShutdown (&amp;HC082) are
    ''' separate settings with similar names.
    ''' </summary>
    Friend Const AddStatOfChargeShutdownSoC As UInt32 = &HC071
    Friend Const AddAnalogControlAssertLevel As UInt32 = &HC072
    Friend Const AddAnalogControlDeassertLevel As UInt32 = &HC073
    Friend Const AddAnalogControlInput As UInt32 = &HC074
    Friend Const AddMidpointRange As UInt32 = &HC075
    ''' <summary>
    ''' Each shunt has a max-current word then a max-voltage word, so shunt 2 = shunt 1 + 2.
    ''' </summary>
    Friend Const AddScalingShunt1MaxCurrent As UInt32 = &HC076
    Friend Const AddScalingShunt1MaxVoltage As UInt32 = &HC077
    Friend Const AddScalingShunt2MaxCurrent As UInt32 = &HC078
    Friend Const AddScalingShunt2MaxVoltage As UInt32 = &HC079
    ''' <summary>
    ''' The AC input lockout is a three-word control, start time, stop time shape. AddGenLockOut at
    ''' &amp;HC098 repeats it.
    ''' </summary>
    Friend Const AddACInputLockout As UInt32 = &HC07A
    Friend Const AddACInputStartTime As UInt32 = &HC07B
    Friend Const AddACInputStopTime As UInt32 = &HC07C
    ''' <summary>
    ''' Inverter lockout schedule 1 does not follow the stride used by schedules 2–4. Its day word
    ''' is at &amp;HC0AE, not next to these three.
    ''' </summary>
    Friend Const AddInverterLockOutSchedule1 As UInt32 = &HC07D
    Friend Const AddInverterLockoutSchedule1StartTime As UInt32 = &HC07E
    Friend Const AddInverterLockoutSchedule1StopTime As UInt32 = &HC07F
    ''' <summary>
    ''' This system fault recovery (&amp;HC080) differs from AddUnitFaultRecovery in the application
    ''' block at &amp;HC110.
    ''' </summary>
    Friend Const AddSystemFaultRecovery As UInt32 = &HC080
    Friend Const AddNominalFrequency As UInt32 = &HC081
    Friend Const AddStateOfChargeShutdown As UInt32 = &HC082
    Friend Const AddAcLoadHoldOn As UInt32 = &HC083
    Friend Const AddExternalContactorCT As UInt32 = &HC084
    Friend Const AddExternalCTRatio As UInt32 = &HC085
    ''' <summary>
    ''' This is not AddCommPort1BaudRate (&amp;HA005); only this one is counted in the common
    ''' settings span.
    ''' </summary>
    Friend Const AddPort1Baudrate As UInt32 = &HC086
    Friend Const AddPort1AccInput As UInt32 = &HC087
    ''' <summary>
    ''' This common-block alert (&amp;HC088) differs from AddHighDcAlert and its clear level in the
    ''' battery block at &amp;HC183/&amp;HC184.
    ''' </summary>
    Friend Const AddHighBatteryAlert As UInt32 = &HC088
    Friend Const AddRemoteAcInputContactor As UInt32 = &HC089
    ''' <summary>
    ''' Cool-down and warm-up are adjacent. AddPreSyncGeneratorWarmUp is separate, at &amp;HC0E5.
    ''' </summary>
    Friend Const AddGeneratorCoolDown As UInt32 = &HC08A
    Friend Const AddGeneratorWarmUp As UInt32 = &HC08B
    ''' <summary>
    ''' This is not AddCommPort2BaudRate (&amp;HA006).
    ''' </summary>
    Friend Const AddPort2Baudrate As UInt32 = &HC08C
    ''' <summary>
    ''' This edge is &amp;HC069 + &amp;H24, far from its input and outside the &amp;HC0A0 edge run.
    ''' </summary>
    Friend Const AddFloatReturnInputEdge As UInt32 = &HC08D
    ''' <summary>
    ''' This input's edge word is &amp;HC0A6, &amp;H18 higher.
    ''' </summary>
    Friend Const AddLowBattShdwnOverrride As UInt32 = &HC08E
    ''' <summary>
    ''' No constant in this file uses &amp;HC08F, but it still counts in the common span.
    ''' </summary>
    Friend Const AddSoCRenewPrefferedPeriod As UInt32 = &HC090
    Friend Const AddSoCRenewPrefferedPeriodStartTime As UInt32 = &HC091
    Friend Const AddSoCRenewPrefferedPeriodStopTime As UInt32 = &HC092
    Friend Const AddSoCRenewPrefferedPeriodStartSoC As UInt32 = &HC093
    Friend Const AddSoCRenewPrefferedPeriodStopSoC As UInt32 = &HC094
    ''' <summary>
    ''' The low-SoC generator start uses an enable-then-start-SoC-then-stop-SoC triple at
    ''' &amp;HC095–&amp;HC097.
    ''' </summary>
    Friend Const AddLowSoCToStartGen As UInt32 = &HC095
    Friend Const AddLowSoCToStartGenStartSoC As UInt32 = &HC096
    Friend Const AddLowSoCToStartGenStopSoC As UInt32 = &HC097
    Friend Const AddGenLockOut As UInt32 = &HC098
    Friend Const AddGenLockOutStartTime As UInt32 = &HC099
    Friend Const AddGenLockOutStopTime As UInt32 = &HC09A
    ''' <summary>
    ''' The rollover is stored day first and month second, in two words.
    ''' </summary>
    Friend Const AddYearToDateRollOverDay As UInt32 = &HC09B
    Friend Const AddYearToDateRollOverMonth As UInt32 = &HC09C
    ''' <summary>
    ''' No constant in this file uses &amp;HC09D, but it still counts in the common span.
    ''' </summary>
    Friend Const AddMaxPeakACVoltage As UInt32 = &HC09E
    Friend Const AddOveridePartialSoCStop As UInt32 = &HC09F
    Friend Const AddGeneratorFaultInputEdge As UInt32 = &HC0A0
    Friend Const AddGeneratorLowFuelInputEdge As UInt32 = &HC0A1
    Friend Const AddGeneratorNoFuelInputEdge As UInt32 = &HC0A2
    Friend Const AddGeneratorAvailableInputEdge As UInt32 = &HC0A3
    Friend Const AddDigitalControlInputEdge As UInt32 = &HC0A4
    Friend Const AddAcInputPowerLevelInputEdge As UInt32 = &HC0A5
    Friend Const AddLowBattShdwnOverrrideEdge As UInt32 = &HC0A6
    Friend Const AddGeneratorWaitExternalACTime As UInt32 = &HC0A7
    ''' <summary>
    ''' Here the edge word follows its input directly (&amp;HC0A8 → &amp;HC0A9), unlike the inputs
    ''' at &amp;HC06A–&amp;HC070.
    ''' </summary>
    Friend Const AddGeneratorRemoteStart As UInt32 = &HC0A8
    Friend Const AddGeneratorRemoteStartEdge As UInt32 = &HC0A9
    Friend Const Add5MinAveBatteryPowerToStartGen As UInt32 = &HC0AA
    Friend Const Add15MinAveBatteryPowerToStartGen As UInt32 = &HC0AB
    ''' <summary>
    ''' No constant in this file uses &amp;HC0AC, but it still counts in the common span.
    ''' </summary>
    Friend Const AddEqualiseOutput As UInt32 = &HC0AD
    ''' <summary>
    ''' &amp;HC07D + &amp;H31 = &amp;HC0AE, so schedule 1's day is placed just before schedule 2.
    ''' </summary>
    Friend Const AddInverterLockoutSchedule1Day As UInt32 = &HC0AE
    ''' <summary>
    ''' Inverter lockout schedules 2–4 start at &amp;HC0AF + 4 × (n − 2), with the day as the second
    ''' word.
    ''' </summary>
    Friend Const AddInverterLockoutSchedule2 As UInt32 = &HC0AF
    Friend Const AddInverterLockoutSchedule2Day As UInt32 = &HC0B0
    Friend Const AddInverterLockoutSchedule2StartTime As UInt32 = &HC0B1
    Friend Const AddInverterLockoutSchedule2StopTime As UInt32 = &HC0B2
    Friend Const AddInverterLockoutSchedule3 As UInt32 = &HC0B3
    Friend Const AddInverterLockoutSchedule3Day As UInt32 = &HC0B4
    Friend Const AddInverterLockoutSchedule3StartTime As UInt32 = &HC0B5
    Friend Const AddInverterLockoutSchedule3StopTime As UInt32 = &HC0B6
    Friend Const AddInverterLockoutSchedule4 As UInt32 = &HC0B7
    Friend Const AddInverterLockoutSchedule4Day As UInt32 = &HC0B8
    Friend Const AddInverterLockoutSchedule4StartTime As UInt32 = &HC0B9
    Friend Const AddInverterLockoutSchedule4StopTime As UInt32 = &HC0BA
    ''' <summary>
    ''' Charge-stage outputs are scattered: absorb &amp;HC048, float &amp;HC049, equalise
    ''' &amp;HC0AD, initial &amp;HC0BB, bulk &amp;HC0BC.
    ''' </summary>
    Friend Const AddInitialOutput As UInt32 = &HC0BB
    Friend Const AddBulkOutput As UInt32 = &HC0BC
    ''' <summary>
    ''' In this run each input is followed by its edge word at +1, for initial, bulk, absorb and
    ''' equalise in turn.
    ''' </summary>
    Friend Const AddInitialInput As UInt32 = &HC0BD
    Friend Const AddInitialInputEdge As UInt32 = &HC0BE
    Friend Const AddBulkInput As UInt32 = &HC0BF
    Friend Const AddBulkInputEdge As UInt32 = &HC0C0
    Friend Const AddAbsorbInput As UInt32 = &HC0C1
    Friend Const AddAbsorbInputEdge As UInt32 = &HC0C2
    Friend Const AddEqualiseInput As UInt32 = &HC0C3
    Friend Const AddEqualiseInputEdge As UInt32 = &HC0C4
    ''' <summary>
    ''' The 32 access-code words &amp;HC0C5–&amp;HC0E4 lie inside the common span and are counted in
    ''' its 247.
    ''' </summary>
    Friend Const AddUserAccessCode0 As UInt32 = &HC0C5
    Friend Const AddUserAccessCode1 As UInt32 = &HC0C6
    Friend Const AddUserAccessCode2 As UInt32 = &HC0C7
    Friend Const AddUserAccessCode3 As UInt32 = &HC0C8
    Friend Const AddUserAccessCode4 As UInt32 = &HC0C9
    Friend Const AddUserAccessCode5 As UInt32 = &HC0CA
    Friend Const AddUserAccessCode6 As UInt32 = &HC0CB
    Friend Const AddUserAccessCode7 As UInt32 = &HC0CC
    Friend Const AddUserAccessCode8 As UInt32 = &HC0CD
    Friend Const AddUserAccessCode9 As UInt32 = &HC0CE
    Friend Const AddUserAccessCode10 As UInt32 = &HC0CF
    Friend Const AddUserAccessCode11 As UInt32 = &HC0D0
    Friend Const AddUserAccessCode12 As UInt32 = &HC0D1
    Friend Const AddUserAccessCode13 As UInt32 = &HC0D2
    Friend Const AddUserAccessCode14 As UInt32 = &HC0D3
    Friend Const AddUserAccessCode15 As UInt32 = &HC0D4
    ''' <summary>
    ''' Code n is at &amp;HC0C5 + n, so code 16 is &amp;HC0C5 + &amp;H10 = &amp;HC0D5.
    ''' </summary>
    Friend Const AddUserAccessCode16 As UInt32 = &HC0D5
    Friend Const AddUserAccessCode17 As UInt32 = &HC0D6
    Friend Const AddUserAccessCode18 As UInt32 = &HC0D7
    Friend Const AddUserAccessCode19 As UInt32 = &HC0D8
    Friend Const AddUserAccessCode20 As UInt32 = &HC0D9
    Friend Const AddUserAccessCode21 As UInt32 = &HC0DA
    Friend Const AddUserAccessCode22 As UInt32 = &HC0DB
    Friend Const AddUserAccessCode23 As UInt32 = &HC0DC
    Friend Const AddUserAccessCode24 As UInt32 = &HC0DD
    Friend Const AddUserAccessCode25 As UInt32 = &HC0DE
    Friend Const AddUserAccessCode26 As UInt32 = &HC0DF
    Friend Const AddUserAccessCode27 As UInt32 = &HC0E0
    Friend Const AddUserAccessCode28 As UInt32 = &HC0E1
    Friend Const AddUserAccessCode29 As UInt32 = &HC0E2
    Friend Const AddUserAccessCode30 As UInt32 = &HC0E3
    Friend Const AddUserAccessCode31 As UInt32 = &HC0E4
    ' Added in V1.2x code rev
    Friend Const AddPreSyncGeneratorWarmUp As UInt32 = &HC0E5
    ''' <summary>
    ''' The charger lockout input and its edge are adjacent, input first.
    ''' </summary>
    Friend Const AddChargerLockoutInput As UInt32 = &HC0E6
    Friend Const AddChargerLockoutInputEdge As UInt32 = &HC0E7
    ''' <summary>
    ''' This is a different address from AddUseKacoFallbackProtocolShadow (&amp;HA408); only this
    ''' one lies inside the common settings span.
    ''' </summary>
    Friend Const AddUseKacoFallBackProtocol As UInt32 = &HC0E8
    ''' <summary>
    ''' This user setting (&amp;HC0E9) differs from AddFactoryLockedBatterylessMode &amp;HA021 and
    ''' its shadow &amp;HA390.
    ''' </summary>
    Friend Const AddEnableUserBatterylessMode As UInt32 = &HC0E9
    Friend Const AddIslandingKacoPowerLimit As UInt32 = &HC0EA
    Friend Const AddAcSourceInToleranceOutput As UInt32 = &HC0EB
    Friend Const AddZeroPercentAcCoupledOutput As UInt32 = &HC0EC
    ''' <summary>
    ''' The four advanced multi-phase settings run consecutively from &amp;HC0ED to &amp;HC0F0.
    ''' </summary>
    Friend Const AddAdvancedMultiPhaseStructure As UInt32 = &HC0ED
    Friend Const AddAdvancedMultiPhasePhase As UInt32 = &HC0EE
    Friend Const AddAdvancedMultiPhaseThreePhaseAcSourceBalanced As UInt32 = &HC0EF
    Friend Const AddAdvancedMultiphaseNumberOfWorkers As UInt32 = &HC0F0
    Friend Const AddExternalContactorPullInTime As UInt32 = &HC0F1
    Friend Const AddExternalContactorReleaseTime As UInt32 = &HC0F2
    ''' <summary>
    ''' Unlike the adjacent pairs elsewhere, these two _HiWord addresses are not next to
    ''' Add5MinuteAverageBatteryToStartGenerator (&amp;HC037) and
    ''' Add15MinuteAverageBatteryToStartGenerator (&amp;HC039).
    ''' </summary>
    Friend Const Add5MinuteAverageBatteryToStartGenerator_HiWord As UInt32 = &HC0F3
    Friend Const Add15MinuteAverageBatteryToStartGenerator_HiWord As UInt32 = &HC0F4


    ''' <summary>
    ''' The two Modbus RTU words at offsets &amp;HF5/&amp;HF6 are the block's last, and
    ''' AddLastCommonConfigAddress follows at &amp;HC0F7.
    ''' </summary>
    Friend Const AddModbusRtuPort As UInt32 = &HC0F5
    Friend Const AddModbusRtuAddress As UInt32 = &HC0F6

    ''' <summary>
    ''' End marker of the common block. &amp;HC0F7 − &amp;HC000 = &amp;HF7 = 247, which is
    ''' NumberOfCommonConfigSettings. The span includes five addresses no constant in this file uses
    ''' (&amp;HC007, &amp;HC03E, &amp;HC08F, &amp;HC09D, &amp;HC0AC), so 247 counts addresses, not
    ''' named settings. Room remains up to &amp;HC0FD before the count word.
    ''' </summary>
    Friend Const AddLastCommonConfigAddress As UInt32 = &HC0F7
    Friend Const AddNumberOfParametersCommonSettings As UInt32 = &HC0FE
    Friend Const AddChecksumCommonSettings As UInt32 = &HC0FF

    ' service settings
    Friend Const AddPassword As UInt32 = &HC200
    Friend Const AddFanType As UInt32 = &HC201
    Friend Const AddInitialSoC As UInt32 = &HC202
    ''' <summary>
    ''' Shunt 2's user zero is shunt 1's plus one, following the shunt pattern in the &amp;HA000
    ''' run.
    ''' </summary>
    Friend Const AddShunt1UserZero As UInt32 = &HC203
    Friend Const AddShunt2UserZero As UInt32 = &HC204
    Friend Const AddACInputDisconnectionMonitor As UInt32 = &HC205
    ''' <summary>
    ''' This is a different address from AddConfig_ExpansionCardInstalled (&amp;HA026).
    ''' </summary>
    Friend Const AddExpansionCardEnabled As UInt32 = &HC206
    ''' <summary>
    ''' This is a different address from AddPowerControlModeEnabledFactorySettingShadow
    ''' (&amp;HA38D).
    ''' </summary>
    Friend Const AddPowerControlModeEnabled As UInt32 = &HC207
    Friend Const AddOldMultipleChargersNotUsedAnyMore As UInt32 = &HC208
    ''' <summary>
    ''' This is a different address from AddDisableBELRAREXLogInPasswordFactorySettingShadow
    ''' (&amp;HA38E).
    ''' </summary>
    Friend Const AddDisableBELRAREXLogInPassword As UInt32 = &HC209
    ''' <summary>
    ''' This is not AddSynchOverloadShutdownCountTrip (&amp;HC151, application block).
    ''' </summary>
    Friend Const AddSynchOverloadShutdownCountTrips As UInt32 = &HC20A
    Friend Const AddEmulatedInductanceRatio As UInt32 = &HC20B
    Friend Const AddActiveAntiIslandingSensitivityPercent As UInt32 = &HC20C
    Friend Const AddMultiPhaseValuesBelrarex As UInt32 = &HC20D
    Friend Const AddAllowPowerOverride As UInt32 = &HC20E
    Friend Const AddIndependentGridDisconnect As UInt32 = &HC20F
    ''' <summary>
    ''' The connected-to-source gains run integral, differential, feed-forward, proportional at
    ''' &amp;HC210–&amp;HC213.
    ''' </summary>
    Friend Const AddAcSolarIntegralGainConnectedToSource As UInt32 = &HC210
    Friend Const AddAcSolarDifferentialGainConnectedToSource As UInt32 = &HC211
    Friend Const AddAcSolarFeedForwardGainConnectedToSource As UInt32 = &HC212
    Friend Const AddAcSolarProportionalGainConnectedToSource As UInt32 = &HC213
    ''' <summary>
    ''' The unconnected set has only three single gains, at &amp;HC214–&amp;HC216. Its proportional
    ''' gain is replaced by the five voltage/gain pairs that follow.
    ''' </summary>
    Friend Const AddAcSolarIntegralGain As UInt32 = &HC214
    Friend Const AddAcSolarDifferentialGain As UInt32 = &HC215
    Friend Const AddAcSolarFeedForwardGain As UInt32 = &HC216
    ''' <summary>
    ''' Pair n has its voltage at &amp;HC217 + 2n and its gain one above, so pair 4's voltage is
    ''' &amp;HC21F and its gain &amp;HC220.
    ''' </summary>
    Friend Const AddAcSolarProportionalVoltage0 As UInt32 = &HC217
    Friend Const AddAcSolarProportionalGain0 As UInt32 = &HC218
    Friend Const AddAcSolarProportionalVoltage1 As UInt32 = &HC219
    Friend Const AddAcSolarProportionalGain1 As UInt32 = &HC21A
    Friend Const AddAcSolarProportionalVoltage2 As UInt32 = &HC21B
    Friend Const AddAcSolarProportionalGain2 As UInt32 = &HC21C
    Friend Const AddAcSolarProportionalVoltage3 As UInt32 = &HC21D
    Friend Const AddAcSolarProportionalGain3 As UInt32 = &HC21E
    Friend Const AddAcSolarProportionalVoltage4 As UInt32 = &HC21F
    Friend Const AddAcSolarProportionalGain4 As UInt32 = &HC220
    ''' <summary>
    ''' The number in these names equals the offset from &amp;HC200: &amp;HC221 − &amp;HC200 =
    ''' &amp;H21 = 33, and &amp;HC222 is 34.
    ''' </summary>
    Friend Const AddServiceSettingReserved33 As UInt32 = &HC221
    Friend Const AddServiceSettingReserved34 As UInt32 = &HC222
    Friend Const AddAemoRideThrough As UInt32 = &HC223
    Friend Const AddActivePowerDisconnect As UInt32 = &HC224
    Friend Const AddAcSolarFilterRisingSync As UInt32 = &HC225
    Friend Const AddAcSolarFilterFallingSync As UInt32 = &HC226
    Friend Const AddAcSolarFilterRisingStandalone As UInt32 = &HC227
    Friend Const AddAcSolarFilterFallingStandalone As UInt32 = &HC228
    ''' <summary>
    ''' The default export limit and its ramp rate are the block's last two settings. &amp;HC22A at
    ''' offset &amp;H2A = 42 gives the count of 43.
    ''' </summary>
    Friend Const AddDefaultExportLimit As UInt32 = &HC229
    Friend Const AddDefaultExportLimitRampRate As UInt32 = &HC22A

    ''' <summary>
    ''' These are the last two words of the &amp;HC200–&amp;HC27F range, so service settings can
    ''' grow to &amp;HC27D before reaching them.
    ''' </summary>
    Friend Const AddNumberOfParametersServiceSettings As UInt32 = &HC27E
    Friend Const AddChecksumServiceSettings As UInt32 = &HC27F
    ''' <summary>
    ''' Each of the eight schedules is 23 consecutive words starting at &amp;HC800 + 23 × (n − 1).
    ''' Schedule 5 starts at &amp;HC800 + 92 = &amp;HC85C. Field offsets are the same in every
    ''' schedule; StartDate, for example, is at +19.
    ''' </summary>
    Friend Const AddSystemSchedule1Enable As UInt32 = &HC800
    Friend Const AddSystemSchedule1Day As UInt32 = &HC801
    Friend Const AddSystemSchedule1StartTime As UInt32 = &HC802
    Friend Const AddSystemSchedule1StopTime As UInt32 = &HC803
    ''' <summary>
    ''' The four capacity fields are at +4 to +7 in order: AC input, AC export, DC support, DC
    ''' charge.
    ''' </summary>
    Friend Const AddSystemSchedule1AcInputCapacity As UInt32 = &HC804
    Friend Const AddSystemSchedule1AcExportCapacity As UInt32 = &HC805
    Friend Const AddSystemSchedule1InvDcSupportCapacity As UInt32 = &HC806
    Friend Const AddSystemSchedule1InvDcChargeCapacity As UInt32 = &HC807
    Friend Const AddSystemSchedule1InvDcChargeCapacityViaSoC As UInt32 = &HC808
    Friend Const AddSystemSchedule1MinSoCToSupportLoad As UInt32 = &HC809
    Friend Const AddSystemSchedule1SoCStartCharging As UInt32 = &HC80A
    Friend Const AddSystemSchedule1SoCStopCharging As UInt32 = &HC80B
    ''' <summary>
    ''' The inverter lockout is at +12. Charger lockout, export on demand and the digital input
    ''' follow at +13 to +15.
    ''' </summary>
    Friend Const AddSystemSchedule1InverterLockout As UInt32 = &HC80C
    Friend Const AddSystemSchedule1ChargerLockout As UInt32 = &HC80D
    Friend Const AddSystemSchedule1ExportOnDemand As UInt32 = &HC80E
    Friend Const AddSystemSchedule1DigitalInput As UInt32 = &HC80F
    Friend Const AddSystemSchedule1DigitalInputEdge As UInt32 = &HC810
    Friend Const AddSystemSchedule1DigitalOutput As UInt32 = &HC811
    ''' <summary>
    ''' The AC source disconnect is at +18, just before the StartDate/StopDate pair.
    ''' </summary>
    Friend Const AddSystemSchedule1AcSourceDisconnect As UInt32 = &HC812
    Friend Const AddSystemSchedule1StartDate As UInt32 = &HC813
    Friend Const AddSystemSchedule1StopDate As UInt32 = &HC814
    ''' <summary>
    ''' The SoC-based charger lockout is at +21, while the plain ChargerLockout is at +13.
    ''' </summary>
    Friend Const AddSystemSchedule1ChargerLockoutViaSoC As UInt32 = &HC815
    Friend Const AddSystemSchedule1SpareA As UInt32 = &HC816
    ''' <summary>
    ''' &amp;HC800 + 23 = &amp;HC817.
    ''' </summary>
    Friend Const AddSystemSchedule2Enable As UInt32 = &HC817
    Friend Const AddSystemSchedule2Day As UInt32 = &HC818
    Friend Const AddSystemSchedule2StartTime As UInt32 = &HC819
    Friend Const AddSystemSchedule2StopTime As UInt32 = &HC81A
    Friend Const AddSystemSchedule2AcInputCapacity As UInt32 = &HC81B
    Friend Const AddSystemSchedule2AcExportCapacity As UInt32 = &HC81C
    Friend Const AddSystemSchedule2InvDcSupportCapacity As UInt32 = &HC81D
    Friend Const AddSystemSchedule2InvDcChargeCapacity As UInt32 = &HC81E
    Friend Const AddSystemSchedule2InvDcChargeCapacityViaSoC As UInt32 = &HC81F
    Friend Const AddSystemSchedule2MinSoCToSupportLoad As UInt32 = &HC820
    Friend Const AddSystemSchedule2SoCStartCharging As UInt32 = &HC821
    Friend Const AddSystemSchedule2SoCStopCharging As UInt32 = &HC822
    Friend Const AddSystemSchedule2InverterLockout As UInt32 = &HC823
    Friend Const AddSystemSchedule2ChargerLockout As UInt32 = &HC824
    Friend Const AddSystemSchedule2ExportOnDemand As UInt32 = &HC825
    Friend Const AddSystemSchedule2DigitalInput As UInt32 = &HC826
    Friend Const AddSystemSchedule2DigitalInputEdge As UInt32 = &HC827
    Friend Const AddSystemSchedule2DigitalOutput As UInt32 = &HC828
    Friend Const AddSystemSchedule2AcSourceDisconnect As UInt32 = &HC829
    Friend Const AddSystemSchedule2StartDate As UInt32 = &HC82A
    Friend Const AddSystemSchedule2StopDate As UInt32 = &HC82B
    Friend Const AddSystemSchedule2ChargerLockoutViaSoC As UInt32 = &HC82C
    Friend Const AddSystemSchedule2SpareA As UInt32 = &HC82D
    ''' <summary>
    ''' &amp;HC800 + 2 × 23 = &amp;HC800 + &amp;H2E = &amp;HC82E.
    ''' </summary>
    Friend Const AddSystemSchedule3Enable As UInt32 = &HC82E
    Friend Const AddSystemSchedule3Day As UInt32 = &HC82F
    Friend Const AddSystemSchedule3StartTime As UInt32 = &HC830
    Friend Const AddSystemSchedule3StopTime As UInt32 = &HC831
    Friend Const AddSystemSchedule3AcInputCapacity As UInt32 = &HC832
    Friend Const AddSystemSchedule3AcExportCapacity As UInt32 = &HC833
    Friend Const AddSystemSchedule3InvDcSupportCapacity As UInt32 = &HC834
    Friend Const AddSystemSchedule3InvDcChargeCapacity As UInt32 = &HC835
    Friend Const AddSystemSchedule3InvDcChargeCapacityViaSoC As UInt32 = &HC836
    Friend Const AddSystemSchedule3MinSoCToSupportLoad As UInt32 = &HC837
    Friend Const AddSystemSchedule3SoCStartCharging As UInt32 = &HC838
    Friend Const AddSystemSchedule3SoCStopCharging As UInt32 = &HC839
    Friend Const AddSystemSchedule3InverterLockout As UInt32 = &HC83A
    Friend Const AddSystemSchedule3ChargerLockout As UInt32 = &HC83B
    Friend Const AddSystemSchedule3ExportOnDemand As UInt32 = &HC83C
    Friend Const AddSystemSchedule3DigitalInput As UInt32 = &HC83D
    Friend Const AddSystemSchedule3DigitalInputEdge As UInt32 = &HC83E
    Friend Const AddSystemSchedule3DigitalOutput As UInt32 = &HC83F
    Friend Const AddSystemSchedule3AcSourceDisconnect As UInt32 = &HC840
    Friend Const AddSystemSchedule3StartDate As UInt32 = &HC841
    Friend Const AddSystemSchedule3StopDate As UInt32 = &HC842
    Friend Const AddSystemSchedule3ChargerLockoutViaSoC As UInt32 = &HC843
    Friend Const AddSystemSchedule3SpareA As UInt32 = &HC844
    ''' <summary>
    ''' &amp;HC800 + 3 × 23 = &amp;HC800 + &amp;H45 = &amp;HC845.
    ''' </summary>
    Friend Const AddSystemSchedule4Enable As UInt32 = &HC845
    Friend Const AddSystemSchedule4Day As UInt32 = &HC846
    Friend Const AddSystemSchedule4StartTime As UInt32 = &HC847
    Friend Const AddSystemSchedule4StopTime As UInt32 = &HC848
    Friend Const AddSystemSchedule4AcInputCapacity As UInt32 = &HC849
    Friend Const AddSystemSchedule4AcExportCapacity As UInt32 = &HC84A
    Friend Const AddSystemSchedule4InvDcSupportCapacity As UInt32 = &HC84B
    Friend Const AddSystemSchedule4InvDcChargeCapacity As UInt32 = &HC84C
    Friend Const AddSystemSchedule4InvDcChargeCapacityViaSoC As UInt32 = &HC84D
    Friend Const AddSystemSchedule4MinSoCToSupportLoad As UInt32 = &HC84E
    Friend Const AddSystemSchedule4SoCStartCharging As UInt32 = &HC84F
    Friend Const AddSystemSchedule4SoCStopCharging As UInt32 = &HC850
    Friend Const AddSystemSchedule4InverterLockout As UInt32 = &HC851
    Friend Const AddSystemSchedule4ChargerLockout As UInt32 = &HC852
    Friend Const AddSystemSchedule4ExportOnDemand As UInt32 = &HC853
    Friend Const AddSystemSchedule4DigitalInput As UInt32 = &HC854
    Friend Const AddSystemSchedule4DigitalInputEdge As UInt32 = &HC855
    Friend Const AddSystemSchedule4DigitalOutput As UInt32 = &HC856
    Friend Const AddSystemSchedule4AcSourceDisconnect As UInt32 = &HC857
    Friend Const AddSystemSchedule4StartDate As UInt32 = &HC858
    Friend Const AddSystemSchedule4StopDate As UInt32 = &HC859
    Friend Const AddSystemSchedule4ChargerLockoutViaSoC As UInt32 = &HC85A
    Friend Const AddSystemSchedule4SpareA As UInt32 = &HC85B
    Friend Const AddSystemSchedule5Enable As UInt32 = &HC85C
    Friend Const AddSystemSchedule5Day As UInt32 = &HC85D
    Friend Const AddSystemSchedule5StartTime As UInt32 = &HC85E
    Friend Const AddSystemSchedule5StopTime As UInt32 = &HC85F
    Friend Const AddSystemSchedule5AcInputCapacity As UInt32 = &HC860
    Friend Const AddSystemSchedule5AcExportCapacity As UInt32 = &HC861
    Friend Const AddSystemSchedule5InvDcSupportCapacity As UInt32 = &HC862
    Friend Const AddSystemSchedule5InvDcChargeCapacity As UInt32 = &HC863
    Friend Const AddSystemSchedule5InvDcChargeCapacityViaSoC As UInt32 = &HC864
    Friend Const AddSystemSchedule5MinSoCToSupportLoad As UInt32 = &HC865
    Friend Const AddSystemSchedule5SoCStartCharging As UInt32 = &HC866
    Friend Const AddSystemSchedule5SoCStopCharging As UInt32 = &HC867
    Friend Const AddSystemSchedule5InverterLockout As UInt32 = &HC868
    Friend Const AddSystemSchedule5ChargerLockout As UInt32 = &HC869
    Friend Const AddSystemSchedule5ExportOnDemand As UInt32 = &HC86A
    Friend Const AddSystemSchedule5DigitalInput As UInt32 = &HC86B
    Friend Const AddSystemSchedule5DigitalInputEdge As UInt32 = &HC86C
    Friend Const AddSystemSchedule5DigitalOutput As UInt32 = &HC86D
    Friend Const AddSystemSchedule5AcSourceDisconnect As UInt32 = &HC86E
    Friend Const AddSystemSchedule5StartDate As UInt32 = &HC86F
    Friend Const AddSystemSchedule5StopDate As UInt32 = &HC870
    Friend Const AddSystemSchedule5ChargerLockoutViaSoC As UInt32 = &HC871
    Friend Const AddSystemSchedule5SpareA As UInt32 = &HC872
    ''' <summary>
    ''' &amp;HC800 + 5 × 23 = &amp;HC800 + &amp;H73 = &amp;HC873.
    ''' </summary>
    Friend Const AddSystemSchedule6Enable As UInt32 = &HC873
    Friend Const AddSystemSchedule6Day As UInt32 = &HC874
    Friend Const AddSystemSchedule6StartTime As UInt32 = &HC875
    Friend Const AddSystemSchedule6StopTime As UInt32 = &HC876
    Friend Const AddSystemSchedule6AcInputCapacity As UInt32 = &HC877
    Friend Const AddSystemSchedule6AcExportCapacity As UInt32 = &HC878
    Friend Const AddSystemSchedule6InvDcSupportCapacity As UInt32 = &HC879
    Friend Const AddSystemSchedule6InvDcChargeCapacity As UInt32 = &HC87A
    Friend Const AddSystemSchedule6InvDcChargeCapacityViaSoC As UInt32 = &HC87B
    Friend Const AddSystemSchedule6MinSoCToSupportLoad As UInt32 = &HC87C
    Friend Const AddSystemSchedule6SoCStartCharging As UInt32 = &HC87D
    Friend Const AddSystemSchedule6SoCStopCharging As UInt32 = &HC87E
    ''' <summary>
    ''' &amp;HC873 + 12 = &amp;HC87F, matching the +12 inverter lockout offset.
    ''' </summary>
    Friend Const AddSystemSchedule6InverterLockout As UInt32 = &HC87F
    Friend Const AddSystemSchedule6ChargerLockout As UInt32 = &HC880
    Friend Const AddSystemSchedule6ExportOnDemand As UInt32 = &HC881
    Friend Const AddSystemSchedule6DigitalInput As UInt32 = &HC882
    Friend Const AddSystemSchedule6DigitalInputEdge As UInt32 = &HC883
    Friend Const AddSystemSchedule6DigitalOutput As UInt32 = &HC884
    Friend Const AddSystemSchedule6AcSourceDisconnect As UInt32 = &HC885
    Friend Const AddSystemSchedule6StartDate As UInt32 = &HC886
    Friend Const AddSystemSchedule6StopDate As UInt32 = &HC887
    Friend Const AddSystemSchedule6ChargerLockoutViaSoC As UInt32 = &HC888
    Friend Const AddSystemSchedule6SpareA As UInt32 = &HC889
    ''' <summary>
    ''' &amp;HC800 + 6 × 23 = &amp;HC800 + &amp;H8A = &amp;HC88A.
    ''' </summary>
    Friend Const AddSystemSchedule7Enable As UInt32 = &HC88A
    Friend Const AddSystemSchedule7Day As UInt32 = &HC88B
    Friend Const AddSystemSchedule7StartTime As UInt32 = &HC88C
    Friend Const AddSystemSchedule7StopTime As UInt32 = &HC88D
    Friend Const AddSystemSchedule7AcInputCapacity As UInt32 = &HC88E
    Friend Const AddSystemSchedule7AcExportCapacity As UInt32 = &HC88F
    Friend Const AddSystemSchedule7InvDcSupportCapacity As UInt32 = &HC890
    Friend Const AddSystemSchedule7InvDcChargeCapacity As UInt32 = &HC891
    Friend Const AddSystemSchedule7InvDcChargeCapacityViaSoC As UInt32 = &HC892
    Friend Const AddSystemSchedule7MinSoCToSupportLoad As UInt32 = &HC893
    Friend Const AddSystemSchedule7SoCStartCharging As UInt32 = &HC894
    Friend Const AddSystemSchedule7SoCStopCharging As UInt32 = &HC895
    Friend Const AddSystemSchedule7InverterLockout As UInt32 = &HC896
    Friend Const AddSystemSchedule7ChargerLockout As UInt32 = &HC897
    Friend Const AddSystemSchedule7ExportOnDemand As UInt32 = &HC898
    Friend Const AddSystemSchedule7DigitalInput As UInt32 = &HC899
    Friend Const AddSystemSchedule7DigitalInputEdge As UInt32 = &HC89A
    Friend Const AddSystemSchedule7DigitalOutput As UInt32 = &HC89B
    Friend Const AddSystemSchedule7AcSourceDisconnect As UInt32 = &HC89C
    Friend Const AddSystemSchedule7StartDate As UInt32 = &HC89D
    Friend Const AddSystemSchedule7StopDate As UInt32 = &HC89E
    Friend Const AddSystemSchedule7ChargerLockoutViaSoC As UInt32 = &HC89F
    Friend Const AddSystemSchedule7SpareA As UInt32 = &HC8A0
    ''' <summary>
    ''' &amp;HC800 + 7 × 23 = &amp;HC800 + &amp;HA1 = &amp;HC8A1. This is the last schedule.
    ''' </summary>
    Friend Const AddSystemSchedule8Enable As UInt32 = &HC8A1
    Friend Const AddSystemSchedule8Day As UInt32 = &HC8A2
    Friend Const AddSystemSchedule8StartTime As UInt32 = &HC8A3
    Friend Const AddSystemSchedule8StopTime As UInt32 = &HC8A4
    Friend Const AddSystemSchedule8AcInputCapacity As UInt32 = &HC8A5
    Friend Const AddSystemSchedule8AcExportCapacity As UInt32 = &HC8A6
    Friend Const AddSystemSchedule8InvDcSupportCapacity As UInt32 = &HC8A7
    Friend Const AddSystemSchedule8InvDcChargeCapacity As UInt32 = &HC8A8
    Friend Const AddSystemSchedule8InvDcChargeCapacityViaSoC As UInt32 = &HC8A9
    Friend Const AddSystemSchedule8MinSoCToSupportLoad As UInt32 = &HC8AA
    Friend Const AddSystemSchedule8SoCStartCharging As UInt32 = &HC8AB
    Friend Const AddSystemSchedule8SoCStopCharging As UInt32 = &HC8AC
    Friend Const AddSystemSchedule8InverterLockout As UInt32 = &HC8AD
    Friend Const AddSystemSchedule8ChargerLockout As UInt32 = &HC8AE
    Friend Const AddSystemSchedule8ExportOnDemand As UInt32 = &HC8AF
    Friend Const AddSystemSchedule8DigitalInput As UInt32 = &HC8B0
    Friend Const AddSystemSchedule8DigitalInputEdge As UInt32 = &HC8B1
    Friend Const AddSystemSchedule8DigitalOutput As UInt32 = &HC8B2
    Friend Const AddSystemSchedule8AcSourceDisconnect As UInt32 = &HC8B3
    ''' <summary>
    ''' &amp;HC8A1 + 19 = &amp;HC8B4, the +19 start date offset.
    ''' </summary>
    Friend Const AddSystemSchedule8StartDate As UInt32 = &HC8B4
    Friend Const AddSystemSchedule8StopDate As UInt32 = &HC8B5
    Friend Const AddSystemSchedule8ChargerLockoutViaSoC As UInt32 = &HC8B6
    ''' <summary>
    ''' &amp;HC800 + 8 × 23 − 1 = &amp;HC8B7. The override words begin immediately after, at
    ''' &amp;HC8B8.
    ''' </summary>
    Friend Const AddSystemSchedule8SpareA As UInt32 = &HC8B7
    ''' <summary>
    ''' These words lie outside the 23-word stride. Schedule n uses &amp;HC8B8 + (n − 1), so
    ''' stepping through a schedule by offsets never reaches its override word.
    ''' </summary>
    Friend Const AddSystemSchedule1ChargeOverrideACSource As UInt32 = &HC8B8
    Friend Const AddSystemSchedule2ChargeOverrideACSource As UInt32 = &HC8B9
    Friend Const AddSystemSchedule3ChargeOverrideACSource As UInt32 = &HC8BA
    Friend Const AddSystemSchedule4ChargeOverrideACSource As UInt32 = &HC8BB
    ''' <summary>
    ''' &amp;HC8B8 + 4 = &amp;HC8BC, for schedule 5.
    ''' </summary>
    Friend Const AddSystemSchedule5ChargeOverrideACSource As UInt32 = &HC8BC
    Friend Const AddSystemSchedule6ChargeOverrideACSource As UInt32 = &HC8BD
    Friend Const AddSystemSchedule7ChargeOverrideACSource As UInt32 = &HC8BE
    Friend Const AddSystemSchedule8ChargeOverrideACSource As UInt32 = &HC8BF
    ''' <summary>
    ''' This address lies inside the scheduler span, so it is part of the 193.
    ''' </summary>
    Friend Const AddSystemScheduleDeadLocation As UInt32 = &HC8C0

    ''' <summary>
    ''' End marker of the scheduler block. &amp;HC8C1 − &amp;HC800 = &amp;HC1 = 193, which is
    ''' NumberOfSystemSchedulerSettings. Worked out: 8 schedules × 23 words = 184, plus 8
    ''' ChargeOverrideACSource words and the dead location, makes 193.
    ''' </summary>
    Friend Const AddAddLastSchedulerSettingsAddress As UInt32 = &HC8C1
    Friend Const AddNumberOfParametersSchedulerSettings As UInt32 = &HC8FE
    Friend Const AddChecksumSchedulerSettings As UInt32 = &HC8FF

    Friend Const AddUnitRevisionStatus As UInt32 = &HC500
    ''' <summary>
    ''' These unit revision and mod status words at &amp;HC500/&amp;HC501 differ from
    ''' AddUnitRevNumber_ReadOnly &amp;HA060 and AddUnitModStatNumber_ReadOnly &amp;HA061.
    ''' </summary>
    Friend Const AddUnitModStatus As UInt32 = &HC501
    ''' <summary>
    ''' Declaration order differs from address order here: &amp;HC503 is declared before &amp;HC502.
    ''' </summary>
    Friend Const AddUnitRevisionStatusCopy As UInt32 = &HC503
    Friend Const AddControlBoardPcaModStatus As UInt32 = &HC502
    ' Added out of sequence
    Friend Const AddCommissionedFlag As UInt32 = &HCA08
    ''' <summary>
    ''' This is a different address from AddInstallerSetExportPowerShadow (&amp;HA0A9).
    ''' </summary>
    Friend Const AddInstallerSetExportLimit As UInt32 = &HCA0C
    ''' <summary>
    ''' This is a different address from AddBatteryPlusKacoSupportLimitShadow (&amp;HA0AA).
    ''' </summary>
    Friend Const AddBatteryPlusKacoSupportLimit As UInt32 = &HCA0E
    ''' <summary>
    ''' The &amp;HCA00 words are not evenly spaced: &amp;HCA08, &amp;HCA0C, &amp;HCA0E, &amp;HCA10,
    ''' &amp;HCA14, &amp;HCA16.
    ''' </summary>
    Friend Const AddBelrarexGatewayID As UInt32 = &HCA10
    Friend Const AddConfigSentinel As UInt32 = &HCA14
    ''' <summary>
    ''' This is a different address from AddFanType (&amp;HC201) in the service block.
    ''' </summary>
    Friend Const AddFanType_SS12 As UInt32 = &HCA16


    ' PowerModule1 code removed 10th Dec 2010
    Friend Const AddPowerModule1PcaStartOfDefaults As UInt32 = &H1C008
    ' duplicated variables removed - To CT1 dflt from 11508... BFC8-BFF0
    ' BMS data deleted 4th May 2011
    'Reserved For Power module 1
    Friend Const AddPowerModule1PcaModStatus As UInt32 = &H1C03F

    ''' <summary>
    ''' Addresses from &amp;H10000 up need more than 16 bits, so these constants must stay UInt32.
    ''' Cut to 16 bits, &amp;H1C008 becomes &amp;HC008 (AddGeneratorAvailable) and &amp;H1C048
    ''' becomes &amp;HC048 (AddAbsorbOutput). Power module 2 sits &amp;H40 above power module 1.
    ''' </summary>
    Friend Const AddPowerModule2PcaStartOfDefaults As UInt32 = &H1C048
    ' duplicated variables removed  - To CT1 dflt from 11584 ... BFC8-BFF0
    Friend Const AddPowerModule2PcaModStatus As UInt32 = &H1C07F
    'Reserved for Power Module 2
    Friend Const AddBMSModule01Serial_LoWord As UInt32 = &HD000
    Friend Const AddBMSModule01Serial_HiWord As UInt32 = &HD001
    Friend Const AddBMSModule01HardwareVersion As UInt32 = &HD002
    Friend Const AddBMSModule01SoftwareVersion As UInt32 = &HD003
    Friend Const AddBMSModule01BmsType As UInt32 = &HD004
    Friend Const AddBMSModule01StatusFlag As UInt32 = &HD005
    Friend Const AddBMSModule01CycleCount As UInt32 = &HD006
    ''' <summary>
    ''' The fault and alarm words are not in numeric order: Fault2, Alarm1, Warning1, Fault1,
    ''' Fault3.
    ''' </summary>
    Friend Const AddBMSModule01Fault2 As UInt32 = &HD007
    Friend Const AddBMSModule01Alarm1 As UInt32 = &HD008
    Friend Const AddBMSModule01Warning1 As UInt32 = &HD009
    Friend Const AddBMSModule01Fault1 As UInt32 = &HD00A
    Friend Const AddBMSModule01Fault3 As UInt32 = &HD00B
    ''' <summary>
    ''' SoC is at +&amp;HC and SoH at +&amp;HD in both module blocks (&amp;HD00C, &amp;HD20C).
    ''' </summary>
    Friend Const AddBMSModule01SoC As UInt32 = &HD00C
    Friend Const AddBMSModule01SoH As UInt32 = &HD00D
    Friend Const AddBMSModule01Volts As UInt32 = &HD00E
    Friend Const AddBMSModule01Current As UInt32 = &HD00F
    Friend Const AddBMSModule01CellVoltageMin As UInt32 = &HD010
    Friend Const AddBMSModule01CellVoltageMax As UInt32 = &HD011

    ''' <summary>
    ''' The average follows the minimum and maximum cell voltages, at +&amp;H12.
    ''' </summary>
    Friend Const AddBMSModule01CellVoltageAvg As UInt32 = &HD012
    Friend Const AddBMSModule01CellBalance As UInt32 = &HD013
    Friend Const AddBMSModule01ChargeCurentLimit As UInt32 = &HD014
    Friend Const AddBMSModule01DischargeCurrentLimit As UInt32 = &HD015
    Friend Const AddBMSModule01ChargePowerLimit As UInt32 = &HD016
    Friend Const AddBMSModule01DischargePowerLimit As UInt32 = &HD017
    Friend Const AddBMSModule01Temperature1 As UInt32 = &HD018
    Friend Const AddBMSModule01Temperature2 As UInt32 = &HD019
    Friend Const AddBMSModule01TemperatureAvg As UInt32 = &HD01A

    ''' <summary>
    ''' This block repeats the &amp;HD000–&amp;HD01A field order at +&amp;H200 and then continues
    ''' with &amp;HD21B–&amp;HD223, which have no counterpart in the &amp;HD000 block.
    ''' </summary>
    Friend Const AddBMSModuleSerial_LoWord As UInt32 = &HD200
    Friend Const AddBMSModuleSerial_HiWord As UInt32 = &HD201
    Friend Const AddBMSModuleHardwareVersion As UInt32 = &HD202
    Friend Const AddBMSModuleSoftwareVersion As UInt32 = &HD203
    Friend Const AddBMSModuleBmsType As UInt32 = &HD204
    Friend Const AddBMSModuleStatusFlag As UInt32 = &HD205
    Friend Const AddBMSModuleCycleCount As UInt32 = &HD206
    Friend Const AddBMSModuleFault2 As UInt32 = &HD207
    Friend Const AddBMSModuleAlarm1 As UInt32 = &HD208
    Friend Const AddBMSModuleWarning1 As UInt32 = &HD209
    Friend Const AddBMSModuleFault1 As UInt32 = &HD20A
    Friend Const AddBMSModuleFault3 As UInt32 = &HD20B
    ''' <summary>
    ''' &amp;HD00C + &amp;H200 = &amp;HD20C, following the +&amp;H200 repeat.
    ''' </summary>
    Friend Const AddBMSModuleSoC As UInt32 = &HD20C
    Friend Const AddBMSModuleSoH As UInt32 = &HD20D
    Friend Const AddBMSModuleVolts As UInt32 = &HD20E
    Friend Const AddBMSModuleCurrent As UInt32 = &HD20F
    Friend Const AddBMSModuleCellVoltageMin As UInt32 = &HD210
    Friend Const AddBMSModuleCellVoltageMax As UInt32 = &HD211
    Friend Const AddBMSModuleCellVoltageAvg As UInt32 = &HD212
    Friend Const AddBMSModuleCellBalance As UInt32 = &HD213
    Friend Const AddBMSModuleChargeCurentLimit As UInt32 = &HD214
    Friend Const AddBMSModuleDischargeCurrentLimit As UInt32 = &HD215
    Friend Const AddBMSModuleChargePowerLimit As UInt32 = &HD216
    Friend Const AddBMSModuleDischargePowerLimit As UInt32 = &HD217
    Friend Const AddBMSModuleTemperature1 As UInt32 = &HD218
    Friend Const AddBMSModuleTemperature2 As UInt32 = &HD219
    Friend Const AddBMSModuleTemperatureAvg As UInt32 = &HD21A
    Friend Const AddBMSModuleUserSoC As UInt32 = &HD21B
    Friend Const AddBMSModuleRackSoCMax As UInt32 = &HD21C
    Friend Const AddBMSModuleRackSoCMin As UInt32 = &HD21D
    ''' <summary>
    ''' This full software version is a pair, unlike the single AddBMSModuleSoftwareVersion at
    ''' &amp;HD203.
    ''' </summary>
    Friend Const AddBMSModuleBMSSwFullVersion_LoWord As UInt32 = &HD21E
    Friend Const AddBMSModuleBMSSwFullVersion_HiWord As UInt32 = &HD21F
    Friend Const AddBMSModuleLifetimeDischargeEnergy_LoWord As UInt32 = &HD220
    Friend Const AddBMSModuleLifetimeDischargeEnergy_HiWord As UInt32 = &HD221
    Friend Const AddBMSModulePackSerialNumber_LoWord As UInt32 = &HD222
    Friend Const AddBMSModulePackSerialNumber_HiWord As UInt32 = &HD223

    ''' <summary>
    ''' The second page starts at &amp;HD238; no constant in this file uses &amp;HD224–&amp;HD237.
    ''' </summary>
    Friend Const AddBMSModuleVoltage_Page2 As UInt32 = &HD238
    ''' <summary>
    ''' These page 2 words carry names like those in the &amp;HD200 block but are separate
    ''' addresses. AddBMSModuleVolts is &amp;HD20E and this is &amp;HD238.
    ''' </summary>
    Friend Const AddBMSModuleCurrent_Page2 As UInt32 = &HD239
    Friend Const AddBMSModuleSoC_Page2 As UInt32 = &HD23A
    Friend Const AddBMSModuleUserSoC_Page2 As UInt32 = &HD23B
    ''' <summary>
    ''' Cell n is at &amp;HD23B + n for n = 1 to 14, so cell 14 is &amp;HD249.
    ''' </summary>
    Friend Const AddBMSModuleCellVoltage1 As UInt32 = &HD23C
    Friend Const AddBMSModuleCellVoltage2 As UInt32 = &HD23D
    Friend Const AddBMSModuleCellVoltage3 As UInt32 = &HD23E
    Friend Const AddBMSModuleCellVoltage4 As UInt32 = &HD23F
    Friend Const AddBMSModuleCellVoltage5 As UInt32 = &HD240
    Friend Const AddBMSModuleCellVoltage6 As UInt32 = &HD241
    Friend Const AddBMSModuleCellVoltage7 As UInt32 = &HD242
    Friend Const AddBMSModuleCellVoltage8 As UInt32 = &HD243
    Friend Const AddBMSModuleCellVoltage9 As UInt32 = &HD244
    Friend Const AddBMSModuleCellVoltage10 As UInt32 = &HD245
    Friend Const AddBMSModuleCellVoltage11 As UInt32 = &HD246
    Friend Const AddBMSModuleCellVoltage12 As UInt32 = &HD247
    Friend Const AddBMSModuleCellVoltage13 As UInt32 = &HD248
    Friend Const AddBMSModuleCellVoltage14 As UInt32 = &HD249
    Friend Const AddBMSModuleTemperature1_Page2 As UInt32 = &HD24A
    Friend Const AddBMSModuleTemperature2_Page2 As UInt32 = &HD24B
    Friend Const AddBMSModuleChargeCurentLimit_Page2 As UInt32 = &HD24C
    Friend Const AddBMSModuleDischargeCurrentLimit_Page2 As UInt32 = &HD24D
    Friend Const AddBMSModuleChargePowerLimit_Page2 As UInt32 = &HD24E
    Friend Const AddBMSModuleDischargePowerLimit_Page2 As UInt32 = &HD24F
    Friend Const AddBMSModuleStatusFlag_Page2 As UInt32 = &HD250
    Friend Const AddBMSModuleCellBalance_Page2 As UInt32 = &HD251
    Friend Const AddBMSModuleSVDF_Page2 As UInt32 = &HD252

    ''' <summary>
    ''' The sixteen header words &amp;HDE00–&amp;HDE0F come before the first device.
    ''' </summary>
    Friend Const AddMpptNoOfDevicesConfigured As UInt32 = &HDE00
    Friend Const AddMpptNoOfDevicesRegistered As UInt32 = &HDE01
    Friend Const AddMpptNoOfDevicesActive As UInt32 = &HDE02
    ''' <summary>
    ''' This shadow at &amp;HDE03 differs from the live AddMPPTAlarmFlags word at &amp;HA0D2.
    ''' </summary>
    Friend Const AddMpptAlarmFlagsShadow As UInt32 = &HDE03
    ''' <summary>
    ''' Spare flag n is at &amp;HDE03 + n for n = 1 to 12.
    ''' </summary>
    Friend Const AddMpptSpareFlags01 As UInt32 = &HDE04
    Friend Const AddMpptSpareFlags02 As UInt32 = &HDE05
    Friend Const AddMpptSpareFlags03 As UInt32 = &HDE06
    Friend Const AddMpptSpareFlags04 As UInt32 = &HDE07
    Friend Const AddMpptSpareFlags05 As UInt32 = &HDE08
    Friend Const AddMpptSpareFlags06 As UInt32 = &HDE09
    Friend Const AddMpptSpareFlags07 As UInt32 = &HDE0A
    Friend Const AddMpptSpareFlags08 As UInt32 = &HDE0B
    Friend Const AddMpptSpareFlags09 As UInt32 = &HDE0C
    Friend Const AddMpptSpareFlags10 As UInt32 = &HDE0D
    Friend Const AddMpptSpareFlags11 As UInt32 = &HDE0E
    Friend Const AddMpptSpareFlags12 As UInt32 = &HDE0F
    ''' <summary>
    ''' Each MPPT device uses 16 words starting at &amp;HDE10 + 16 × (n − 1), so device 10 ends at
    ''' &amp;HDEAF. Offsets within a device: status +2, faults +3, PV current pair +4, PV voltage
    ''' pair +6, output current pair +8, output voltage pair +&amp;HA, output power pair +&amp;HC,
    ''' model +&amp;HE.
    ''' </summary>
    Friend Const AddMpptSerial1_LoWord As UInt32 = &HDE10
    Friend Const AddMpptSerial1_HiWord As UInt32 = &HDE11
    ''' <summary>
    ''' This is device 1's status at &amp;HDE10 + 2.
    ''' </summary>
    Friend Const AddMpptStatus1 As UInt32 = &HDE12
    Friend Const AddMpptFaults1 As UInt32 = &HDE13
    Friend Const AddMpptPvCurrent1_LoWord As UInt32 = &HDE14
    Friend Const AddMpptPvCurrent1_HiWord As UInt32 = &HDE15
    Friend Const AddMpptPvVoltage1_LoWord As UInt32 = &HDE16
    Friend Const AddMpptPvVoltage1_HiWord As UInt32 = &HDE17
    Friend Const AddMpptOutputCurrent1_LoWord As UInt32 = &HDE18
    Friend Const AddMpptOutputCurrent1_HiWord As UInt32 = &HDE19
    Friend Const AddMpptOutputVoltage1_LoWord As UInt32 = &HDE1A
    Friend Const AddMpptOutputVoltage1_HiWord As UInt32 = &HDE1B
    Friend Const AddMpptOutputPower1_LoWord As UInt32 = &HDE1C
    Friend Const AddMpptOutputPower1_HiWord As UInt32 = &HDE1D
    Friend Const AddMpptModel1 As UInt32 = &HDE1E
    Friend Const AddMpptSpare1 As UInt32 = &HDE1F
    Friend Const AddMpptSerial2_LoWord As UInt32 = &HDE20
    Friend Const AddMpptSerial2_HiWord As UInt32 = &HDE21
    Friend Const AddMpptStatus2 As UInt32 = &HDE22
    Friend Const AddMpptFaults2 As UInt32 = &HDE23
    Friend Const AddMpptPvCurrent2_LoWord As UInt32 = &HDE24
    Friend Const AddMpptPvCurrent2_HiWord As UInt32 = &HDE25
    Friend Const AddMpptPvVoltage2_LoWord As UInt32 = &HDE26
    Friend Const AddMpptPvVoltage2_HiWord As UInt32 = &HDE27
    Friend Const AddMpptOutputCurrent2_LoWord As UInt32 = &HDE28
    Friend Const AddMpptOutputCurrent2_HiWord As UInt32 = &HDE29
    Friend Const AddMpptOutputVoltage2_LoWord As UInt32 = &HDE2A
    Friend Const AddMpptOutputVoltage2_HiWord As UInt32 = &HDE2B
    Friend Const AddMpptOutputPower2_LoWord As UInt32 = &HDE2C
    Friend Const AddMpptOutputPower2_HiWord As UInt32 = &HDE2D
    Friend Const AddMpptModel2 As UInt32 = &HDE2E
    Friend Const AddMpptSpare2 As UInt32 = &HDE2F
    Friend Const AddMpptSerial3_LoWord As UInt32 = &HDE30
    Friend Const AddMpptSerial3_HiWord As UInt32 = &HDE31
    Friend Const AddMpptStatus3 As UInt32 = &HDE32
    Friend Const AddMpptFaults3 As UInt32 = &HDE33
    ''' <summary>
    ''' Device 3's PV current is &amp;HDE10 + 2 × 16 + 4 = &amp;HDE34.
    ''' </summary>
    Friend Const AddMpptPvCurrent3_LoWord As UInt32 = &HDE34
    Friend Const AddMpptPvCurrent3_HiWord As UInt32 = &HDE35
    Friend Const AddMpptPvVoltage3_LoWord As UInt32 = &HDE36
    Friend Const AddMpptPvVoltage3_HiWord As UInt32 = &HDE37
    Friend Const AddMpptOutputCurrent3_LoWord As UInt32 = &HDE38
    Friend Const AddMpptOutputCurrent3_HiWord As UInt32 = &HDE39
    Friend Const AddMpptOutputVoltage3_LoWord As UInt32 = &HDE3A
    Friend Const AddMpptOutputVoltage3_HiWord As UInt32 = &HDE3B
    Friend Const AddMpptOutputPower3_LoWord As UInt32 = &HDE3C
    Friend Const AddMpptOutputPower3_HiWord As UInt32 = &HDE3D
    Friend Const AddMpptModel3 As UInt32 = &HDE3E
    Friend Const AddMpptSpare3 As UInt32 = &HDE3F
    Friend Const AddMpptSerial4_LoWord As UInt32 = &HDE40
    Friend Const AddMpptSerial4_HiWord As UInt32 = &HDE41
    Friend Const AddMpptStatus4 As UInt32 = &HDE42
    Friend Const AddMpptFaults4 As UInt32 = &HDE43
    Friend Const AddMpptPvCurrent4_LoWord As UInt32 = &HDE44
    Friend Const AddMpptPvCurrent4_HiWord As UInt32 = &HDE45
    Friend Const AddMpptPvVoltage4_LoWord As UInt32 = &HDE46
    Friend Const AddMpptPvVoltage4_HiWord As UInt32 = &HDE47
    Friend Const AddMpptOutputCurrent4_LoWord As UInt32 = &HDE48
    Friend Const AddMpptOutputCurrent4_HiWord As UInt32 = &HDE49
    Friend Const AddMpptOutputVoltage4_LoWord As UInt32 = &HDE4A
    Friend Const AddMpptOutputVoltage4_HiWord As UInt32 = &HDE4B
    Friend Const AddMpptOutputPower4_LoWord As UInt32 = &HDE4C
    Friend Const AddMpptOutputPower4_HiWord As UInt32 = &HDE4D
    Friend Const AddMpptModel4 As UInt32 = &HDE4E
    Friend Const AddMpptSpare4 As UInt32 = &HDE4F
    Friend Const AddMpptSerial5_LoWord As UInt32 = &HDE50
    Friend Const AddMpptSerial5_HiWord As UInt32 = &HDE51
    ''' <summary>
    ''' Device 5's status is &amp;HDE10 + 4 × 16 + 2 = &amp;HDE52.
    ''' </summary>
    Friend Const AddMpptStatus5 As UInt32 = &HDE52
    Friend Const AddMpptFaults5 As UInt32 = &HDE53
    Friend Const AddMpptPvCurrent5_LoWord As UInt32 = &HDE54
    Friend Const AddMpptPvCurrent5_HiWord As UInt32 = &HDE55
    Friend Const AddMpptPvVoltage5_LoWord As UInt32 = &HDE56
    Friend Const AddMpptPvVoltage5_HiWord As UInt32 = &HDE57
    Friend Const AddMpptOutputCurrent5_LoWord As UInt32 = &HDE58
    Friend Const AddMpptOutputCurrent5_HiWord As UInt32 = &HDE59
    Friend Const AddMpptOutputVoltage5_LoWord As UInt32 = &HDE5A
    Friend Const AddMpptOutputVoltage5_HiWord As UInt32 = &HDE5B
    Friend Const AddMpptOutputPower5_LoWord As UInt32 = &HDE5C
    Friend Const AddMpptOutputPower5_HiWord As UInt32 = &HDE5D
    Friend Const AddMpptModel5 As UInt32 = &HDE5E
    Friend Const AddMpptSpare5 As UInt32 = &HDE5F
    Friend Const AddMpptSerial6_LoWord As UInt32 = &HDE60
    Friend Const AddMpptSerial6_HiWord As UInt32 = &HDE61
    Friend Const AddMpptStatus6 As UInt32 = &HDE62
    Friend Const AddMpptFaults6 As UInt32 = &HDE63
    Friend Const AddMpptPvCurrent6_LoWord As UInt32 = &HDE64
    Friend Const AddMpptPvCurrent6_HiWord As UInt32 = &HDE65
    Friend Const AddMpptPvVoltage6_LoWord As UInt32 = &HDE66
    Friend Const AddMpptPvVoltage6_HiWord As UInt32 = &HDE67
    Friend Const AddMpptOutputCurrent6_LoWord As UInt32 = &HDE68
    Friend Const AddMpptOutputCurrent6_HiWord As UInt32 = &HDE69
    Friend Const AddMpptOutputVoltage6_LoWord As UInt32 = &HDE6A
    Friend Const AddMpptOutputVoltage6_HiWord As UInt32 = &HDE6B
    Friend Const AddMpptOutputPower6_LoWord As UInt32 = &HDE6C
    Friend Const AddMpptOutputPower6_HiWord As UInt32 = &HDE6D
    Friend Const AddMpptModel6 As UInt32 = &HDE6E
    Friend Const AddMpptSpare6 As UInt32 = &HDE6F
    Friend Const AddMpptSerial7_LoWord As UInt32 = &HDE70
    Friend Const AddMpptSerial7_HiWord As UInt32 = &HDE71
    Friend Const AddMpptStatus7 As UInt32 = &HDE72
    Friend Const AddMpptFaults7 As UInt32 = &HDE73
    Friend Const AddMpptPvCurrent7_LoWord As UInt32 = &HDE74
    Friend Const AddMpptPvCurrent7_HiWord As UInt32 = &HDE75
    Friend Const AddMpptPvVoltage7_LoWord As UInt32 = &HDE76
    Friend Const AddMpptPvVoltage7_HiWord As UInt32 = &HDE77
    Friend Const AddMpptOutputCurrent7_LoWord As UInt32 = &HDE78
    Friend Const AddMpptOutputCurrent7_HiWord As UInt32 = &HDE79
    Friend Const AddMpptOutputVoltage7_LoWord As UInt32 = &HDE7A
    Friend Const AddMpptOutputVoltage7_HiWord As UInt32 = &HDE7B
    ''' <summary>
    ''' Device 7's output power is &amp;HDE10 + 6 × 16 + &amp;HC = &amp;HDE7C.
    ''' </summary>
    Friend Const AddMpptOutputPower7_LoWord As UInt32 = &HDE7C
    Friend Const AddMpptOutputPower7_HiWord As UInt32 = &HDE7D
    Friend Const AddMpptModel7 As UInt32 = &HDE7E
    Friend Const AddMpptSpare7 As UInt32 = &HDE7F
    Friend Const AddMpptSerial8_LoWord As UInt32 = &HDE80
    Friend Const AddMpptSerial8_HiWord As UInt32 = &HDE81
    Friend Const AddMpptStatus8 As UInt32 = &HDE82
    Friend Const AddMpptFaults8 As UInt32 = &HDE83
    Friend Const AddMpptPvCurrent8_LoWord As UInt32 = &HDE84
    Friend Const AddMpptPvCurrent8_HiWord As UInt32 = &HDE85
    Friend Const AddMpptPvVoltage8_LoWord As UInt32 = &HDE86
    Friend Const AddMpptPvVoltage8_HiWord As UInt32 = &HDE87
    Friend Const AddMpptOutputCurrent8_LoWord As UInt32 = &HDE88
    Friend Const AddMpptOutputCurrent8_HiWord As UInt32 = &HDE89
    Friend Const AddMpptOutputVoltage8_LoWord As UInt32 = &HDE8A
    Friend Const AddMpptOutputVoltage8_HiWord As UInt32 = &HDE8B
    Friend Const AddMpptOutputPower8_LoWord As UInt32 = &HDE8C
    Friend Const AddMpptOutputPower8_HiWord As UInt32 = &HDE8D
    Friend Const AddMpptModel8 As UInt32 = &HDE8E
    Friend Const AddMpptSpare8 As UInt32 = &HDE8F
    Friend Const AddMpptSerial9_LoWord As UInt32 = &HDE90
    Friend Const AddMpptSerial9_HiWord As UInt32 = &HDE91
    Friend Const AddMpptStatus9 As UInt32 = &HDE92
    Friend Const AddMpptFaults9 As UInt32 = &HDE93
    Friend Const AddMpptPvCurrent9_LoWord As UInt32 = &HDE94
    Friend Const AddMpptPvCurrent9_HiWord As UInt32 = &HDE95
    Friend Const AddMpptPvVoltage9_LoWord As UInt32 = &HDE96
    Friend Const AddMpptPvVoltage9_HiWord As UInt32 = &HDE97
    Friend Const AddMpptOutputCurrent9_LoWord As UInt32 = &HDE98
    Friend Const AddMpptOutputCurrent9_HiWord As UInt32 = &HDE99
    Friend Const AddMpptOutputVoltage9_LoWord As UInt32 = &HDE9A
    Friend Const AddMpptOutputVoltage9_HiWord As UInt32 = &HDE9B
    Friend Const AddMpptOutputPower9_LoWord As UInt32 = &HDE9C
    Friend Const AddMpptOutputPower9_HiWord As UInt32 = &HDE9D
    Friend Const AddMpptModel9 As UInt32 = &HDE9E
    Friend Const AddMpptSpare9 As UInt32 = &HDE9F
    Friend Const AddMpptSerial10_LoWord As UInt32 = &HDEA0
    Friend Const AddMpptSerial10_HiWord As UInt32 = &HDEA1
    Friend Const AddMpptStatus10 As UInt32 = &HDEA2
    Friend Const AddMpptFaults10 As UInt32 = &HDEA3
    Friend Const AddMpptPvCurrent10_LoWord As UInt32 = &HDEA4
    Friend Const AddMpptPvCurrent10_HiWord As UInt32 = &HDEA5
    Friend Const AddMpptPvVoltage10_LoWord As UInt32 = &HDEA6
    Friend Const AddMpptPvVoltage10_HiWord As UInt32 = &HDEA7
    Friend Const AddMpptOutputCurrent10_LoWord As UInt32 = &HDEA8
    Friend Const AddMpptOutputCurrent10_HiWord As UInt32 = &HDEA9
    Friend Const AddMpptOutputVoltage10_LoWord As UInt32 = &HDEAA
    Friend Const AddMpptOutputVoltage10_HiWord As UInt32 = &HDEAB
    Friend Const AddMpptOutputPower10_LoWord As UInt32 = &HDEAC
    Friend Const AddMpptOutputPower10_HiWord As UInt32 = &HDEAD
    ''' <summary>
    ''' Device 10's model is &amp;HDE10 + 9 × 16 + &amp;HE = &amp;HDEAE.
    ''' </summary>
    Friend Const AddMpptModel10 As UInt32 = &HDEAE
    ''' <summary>
    ''' This is the last MPPT word. No constant in this module uses &amp;HDEB0–&amp;HDF4F.
    ''' </summary>
    Friend Const AddMpptSpare10 As UInt32 = &HDEAF
    ''' <summary>
    ''' There are 64 serial pairs at &amp;HDF50 + 2n for n = 0 to 63; the last high word is
    ''' &amp;HDFCF.
    ''' </summary>
    Friend Const AddMutiPhaseSerialNumber_LoWord0 As UInt32 = &HDF50
    Friend Const AddMutiPhaseSerialNumber_HiWord0 As UInt32 = &HDF51
    ''' <summary>
    ''' Pair 1 is &amp;HDF50 + 2 = &amp;HDF52.
    ''' </summary>
    Friend Const AddMutiPhaseSerialNumber_LoWord1 As UInt32 = &HDF52
    Friend Const AddMutiPhaseSerialNumber_HiWord1 As UInt32 = &HDF53
    Friend Const AddMutiPhaseSerialNumber_LoWord2 As UInt32 = &HDF54
    Friend Const AddMutiPhaseSerialNumber_HiWord2 As UInt32 = &HDF55
    Friend Const AddMutiPhaseSerialNumber_LoWord3 As UInt32 = &HDF56
    Friend Const AddMutiPhaseSerialNumber_HiWord3 As UInt32 = &HDF57
    Friend Const AddMutiPhaseSerialNumber_LoWord4 As UInt32 = &HDF58
    Friend Const AddMutiPhaseSerialNumber_HiWord4 As UInt32 = &HDF59
    Friend Const AddMutiPhaseSerialNumber_LoWord5 As UInt32 = &HDF5A
    Friend Const AddMutiPhaseSerialNumber_HiWord5 As UInt32 = &HDF5B
    Friend Const AddMutiPhaseSerialNumber_LoWord6 As UInt32 = &HDF5C
    Friend Const AddMutiPhaseSerialNumber_HiWord6 As UInt32 = &HDF5D
    Friend Const AddMutiPhaseSerialNumber_LoWord7 As UInt32 = &HDF5E
    Friend Const AddMutiPhaseSerialNumber_HiWord7 As UInt32 = &HDF5F
    Friend Const AddMutiPhaseSerialNumber_LoWord8 As UInt32 = &HDF60
    Friend Const AddMutiPhaseSerialNumber_HiWord8 As UInt32 = &HDF61
    Friend Const AddMutiPhaseSerialNumber_LoWord9 As UInt32 = &HDF62
    Friend Const AddMutiPhaseSerialNumber_HiWord9 As UInt32 = &HDF63
    Friend Const AddMutiPhaseSerialNumber_LoWord10 As UInt32 = &HDF64
    Friend Const AddMutiPhaseSerialNumber_HiWord10 As UInt32 = &HDF65
    Friend Const AddMutiPhaseSerialNumber_LoWord11 As UInt32 = &HDF66
    Friend Const AddMutiPhaseSerialNumber_HiWord11 As UInt32 = &HDF67
    Friend Const AddMutiPhaseSerialNumber_LoWord12 As UInt32 = &HDF68
    Friend Const AddMutiPhaseSerialNumber_HiWord12 As UInt32 = &HDF69
    Friend Const AddMutiPhaseSerialNumber_LoWord13 As UInt32 = &HDF6A
    Friend Const AddMutiPhaseSerialNumber_HiWord13 As UInt32 = &HDF6B
    Friend Const AddMutiPhaseSerialNumber_LoWord14 As UInt32 = &HDF6C
    Friend Const AddMutiPhaseSerialNumber_HiWord14 As UInt32 = &HDF6D
    Friend Const AddMutiPhaseSerialNumber_LoWord15 As UInt32 = &HDF6E
    Friend Const AddMutiPhaseSerialNumber_HiWord15 As UInt32 = &HDF6F
    Friend Const AddMutiPhaseSerialNumber_LoWord16 As UInt32 = &HDF70
    Friend Const AddMutiPhaseSerialNumber_HiWord16 As UInt32 = &HDF71
    Friend Const AddMutiPhaseSerialNumber_LoWord17 As UInt32 = &HDF72
    Friend Const AddMutiPhaseSerialNumber_HiWord17 As UInt32 = &HDF73
    Friend Const AddMutiPhaseSerialNumber_LoWord18 As UInt32 = &HDF74
    Friend Const AddMutiPhaseSerialNumber_HiWord18 As UInt32 = &HDF75
    Friend Const AddMutiPhaseSerialNumber_LoWord19 As UInt32 = &HDF76
    Friend Const AddMutiPhaseSerialNumber_HiWord19 As UInt32 = &HDF77
    Friend Const AddMutiPhaseSerialNumber_LoWord20 As UInt32 = &HDF78
    Friend Const AddMutiPhaseSerialNumber_HiWord20 As UInt32 = &HDF79
    Friend Const AddMutiPhaseSerialNumber_LoWord21 As UInt32 = &HDF7A
    Friend Const AddMutiPhaseSerialNumber_HiWord21 As UInt32 = &HDF7B
    Friend Const AddMutiPhaseSerialNumber_LoWord22 As UInt32 = &HDF7C
    Friend Const AddMutiPhaseSerialNumber_HiWord22 As UInt32 = &HDF7D
    Friend Const AddMutiPhaseSerialNumber_LoWord23 As UInt32 = &HDF7E
    Friend Const AddMutiPhaseSerialNumber_HiWord23 As UInt32 = &HDF7F
    Friend Const AddMutiPhaseSerialNumber_LoWord24 As UInt32 = &HDF80
    Friend Const AddMutiPhaseSerialNumber_HiWord24 As UInt32 = &HDF81
    Friend Const AddMutiPhaseSerialNumber_LoWord25 As UInt32 = &HDF82
    Friend Const AddMutiPhaseSerialNumber_HiWord25 As UInt32 = &HDF83
    Friend Const AddMutiPhaseSerialNumber_LoWord26 As UInt32 = &HDF84
    Friend Const AddMutiPhaseSerialNumber_HiWord26 As UInt32 = &HDF85
    Friend Const AddMutiPhaseSerialNumber_LoWord27 As UInt32 = &HDF86
    Friend Const AddMutiPhaseSerialNumber_HiWord27 As UInt32 = &HDF87
    Friend Const AddMutiPhaseSerialNumber_LoWord28 As UInt32 = &HDF88
    Friend Const AddMutiPhaseSerialNumber_HiWord28 As UInt32 = &HDF89
    Friend Const AddMutiPhaseSerialNumber_LoWord29 As UInt32 = &HDF8A
    Friend Const AddMutiPhaseSerialNumber_HiWord29 As UInt32 = &HDF8B
    Friend Const AddMutiPhaseSerialNumber_LoWord30 As UInt32 = &HDF8C
    Friend Const AddMutiPhaseSerialNumber_HiWord30 As UInt32 = &HDF8D
    Friend Const AddMutiPhaseSerialNumber_LoWord31 As UInt32 = &HDF8E
    Friend Const AddMutiPhaseSerialNumber_HiWord31 As UInt32 = &HDF8F
    ''' <summary>
    ''' Pair 32 is &amp;HDF50 + 64 = &amp;HDF50 + &amp;H40 = &amp;HDF90.
    ''' </summary>
    Friend Const AddMutiPhaseSerialNumber_LoWord32 As UInt32 = &HDF90
    Friend Const AddMutiPhaseSerialNumber_HiWord32 As UInt32 = &HDF91
    Friend Const AddMutiPhaseSerialNumber_LoWord33 As UInt32 = &HDF92
    Friend Const AddMutiPhaseSerialNumber_HiWord33 As UInt32 = &HDF93
    Friend Const AddMutiPhaseSerialNumber_LoWord34 As UInt32 = &HDF94
    Friend Const AddMutiPhaseSerialNumber_HiWord34 As UInt32 = &HDF95
    Friend Const AddMutiPhaseSerialNumber_LoWord35 As UInt32 = &HDF96
    Friend Const AddMutiPhaseSerialNumber_HiWord35 As UInt32 = &HDF97
    Friend Const AddMutiPhaseSerialNumber_LoWord36 As UInt32 = &HDF98
    Friend Const AddMutiPhaseSerialNumber_HiWord36 As UInt32 = &HDF99
    Friend Const AddMutiPhaseSerialNumber_LoWord37 As UInt32 = &HDF9A
    Friend Const AddMutiPhaseSerialNumber_HiWord37 As UInt32 = &HDF9B
    Friend Const AddMutiPhaseSerialNumber_LoWord38 As UInt32 = &HDF9C
    Friend Const AddMutiPhaseSerialNumber_HiWord38 As UInt32 = &HDF9D
    Friend Const AddMutiPhaseSerialNumber_LoWord39 As UInt32 = &HDF9E
    Friend Const AddMutiPhaseSerialNumber_HiWord39 As UInt32 = &HDF9F
    Friend Const AddMutiPhaseSerialNumber_LoWord40 As UInt32 = &HDFA0
    Friend Const AddMutiPhaseSerialNumber_HiWord40 As UInt32 = &HDFA1
    Friend Const AddMutiPhaseSerialNumber_LoWord41 As UInt32 = &HDFA2
    Friend Const AddMutiPhaseSerialNumber_HiWord41 As UInt32 = &HDFA3
    Friend Const AddMutiPhaseSerialNumber_LoWord42 As UInt32 = &HDFA4
    Friend Const AddMutiPhaseSerialNumber_HiWord42 As UInt32 = &HDFA5
    Friend Const AddMutiPhaseSerialNumber_LoWord43 As UInt32 = &HDFA6
    Friend Const AddMutiPhaseSerialNumber_HiWord43 As UInt32 = &HDFA7
    Friend Const AddMutiPhaseSerialNumber_LoWord44 As UInt32 = &HDFA8
    Friend Const AddMutiPhaseSerialNumber_HiWord44 As UInt32 = &HDFA9
    Friend Const AddMutiPhaseSerialNumber_LoWord45 As UInt32 = &HDFAA
    Friend Const AddMutiPhaseSerialNumber_HiWord45 As UInt32 = &HDFAB
    Friend Const AddMutiPhaseSerialNumber_LoWord46 As UInt32 = &HDFAC
    Friend Const AddMutiPhaseSerialNumber_HiWord46 As UInt32 = &HDFAD
    ''' <summary>
    ''' Pair 47 is &amp;HDF50 + 94 = &amp;HDF50 + &amp;H5E = &amp;HDFAE.
    ''' </summary>
    Friend Const AddMutiPhaseSerialNumber_LoWord47 As UInt32 = &HDFAE
    Friend Const AddMutiPhaseSerialNumber_HiWord47 As UInt32 = &HDFAF
    Friend Const AddMutiPhaseSerialNumber_LoWord48 As UInt32 = &HDFB0
    Friend Const AddMutiPhaseSerialNumber_HiWord48 As UInt32 = &HDFB1
    Friend Const AddMutiPhaseSerialNumber_LoWord49 As UInt32 = &HDFB2
    Friend Const AddMutiPhaseSerialNumber_HiWord49 As UInt32 = &HDFB3
    Friend Const AddMutiPhaseSerialNumber_LoWord50 As UInt32 = &HDFB4
    Friend Const AddMutiPhaseSerialNumber_HiWord50 As UInt32 = &HDFB5
    Friend Const AddMutiPhaseSerialNumber_LoWord51 As UInt32 = &HDFB6
    Friend Const AddMutiPhaseSerialNumber_HiWord51 As UInt32 = &HDFB7
    Friend Const AddMutiPhaseSerialNumber_LoWord52 As UInt32 = &HDFB8
    Friend Const AddMutiPhaseSerialNumber_HiWord52 As UInt32 = &HDFB9
    Friend Const AddMutiPhaseSerialNumber_LoWord53 As UInt32 = &HDFBA
    Friend Const AddMutiPhaseSerialNumber_HiWord53 As UInt32 = &HDFBB
    Friend Const AddMutiPhaseSerialNumber_LoWord54 As UInt32 = &HDFBC
    Friend Const AddMutiPhaseSerialNumber_HiWord54 As UInt32 = &HDFBD
    Friend Const AddMutiPhaseSerialNumber_LoWord55 As UInt32 = &HDFBE
    Friend Const AddMutiPhaseSerialNumber_HiWord55 As UInt32 = &HDFBF
    Friend Const AddMutiPhaseSerialNumber_LoWord56 As UInt32 = &HDFC0
    Friend Const AddMutiPhaseSerialNumber_HiWord56 As UInt32 = &HDFC1
    Friend Const AddMutiPhaseSerialNumber_LoWord57 As UInt32 = &HDFC2
    Friend Const AddMutiPhaseSerialNumber_HiWord57 As UInt32 = &HDFC3
    Friend Const AddMutiPhaseSerialNumber_LoWord58 As UInt32 = &HDFC4
    Friend Const AddMutiPhaseSerialNumber_HiWord58 As UInt32 = &HDFC5
    Friend Const AddMutiPhaseSerialNumber_LoWord59 As UInt32 = &HDFC6
    Friend Const AddMutiPhaseSerialNumber_HiWord59 As UInt32 = &HDFC7
    Friend Const AddMutiPhaseSerialNumber_LoWord60 As UInt32 = &HDFC8
    Friend Const AddMutiPhaseSerialNumber_HiWord60 As UInt32 = &HDFC9
    Friend Const AddMutiPhaseSerialNumber_LoWord61 As UInt32 = &HDFCA
    Friend Const AddMutiPhaseSerialNumber_HiWord61 As UInt32 = &HDFCB
    Friend Const AddMutiPhaseSerialNumber_LoWord62 As UInt32 = &HDFCC
    Friend Const AddMutiPhaseSerialNumber_HiWord62 As UInt32 = &HDFCD
    ''' <summary>
    ''' Pair 63 is &amp;HDF50 + 126 = &amp;HDFCE, and its high word &amp;HDFCF is the last serial
    ''' word.
    ''' </summary>
    Friend Const AddMutiPhaseSerialNumber_LoWord63 As UInt32 = &HDFCE
    Friend Const AddMutiPhaseSerialNumber_HiWord63 As UInt32 = &HDFCF

    ''' <summary>
    ''' No constant in this file uses &amp;HDFD0–&amp;HDFDB.
    ''' </summary>
    Friend Const AddAccAllowPassthroughMode As UInt32 = &HDFDC
    ''' <summary>
    ''' This is adjacent to the passthrough word at &amp;HDFDC.
    ''' </summary>
    Friend Const AddAllPortsLoggedIn As UInt32 = &HDFDD

    ''' <summary>
    ''' The gateway number and the get-all-serials word run consecutively at &amp;HDFDE/&amp;HDFDF.
    ''' </summary>
    Friend Const AddMultiPhaseBelrarexGatewayNumber As UInt32 = &HDFDE
    Friend Const AddMultPhaseGetAllSystemSerials As UInt32 = &HDFDF
    ''' <summary>
    ''' This test serial pair at &amp;HDFE0/&amp;HDFE1 differs from every unit serial pair in the
    ''' &amp;HA000 run.
    ''' </summary>
    Friend Const AddAccTestSerialNumber_LoWord As UInt32 = &HDFE0
    Friend Const AddAccTestSerialNumber_HiWord As UInt32 = &HDFE1
    Friend Const AddAccTestRevisionNumber As UInt32 = &HDFE2
    Friend Const AddAccTestRevisionMod As UInt32 = &HDFE3
    ''' <summary>
    ''' There are four Drm test words, &amp;HDFE4–&amp;HDFE7, followed by the Drm
    ''' register/generation word at &amp;HDFE8.
    ''' </summary>
    Friend Const AddAccTestDrm15 As UInt32 = &HDFE4
    Friend Const AddAccTestDrm26 As UInt32 = &HDFE5
    Friend Const AddAccTestDrm37 As UInt32 = &HDFE6
    Friend Const AddAccTestDrm48 As UInt32 = &HDFE7
    Friend Const AddAccTestDrmRegGen As UInt32 = &HDFE8
    Friend Const AddAccTestRs232Port12 As UInt32 = &HDFE9
    Friend Const AddAccTestRs232Port34 As UInt32 = &HDFEA
    Friend Const AddAccTestRs485Port12 As UInt32 = &HDFEB
    Friend Const AddAccTestCan12 As UInt32 = &HDFEC
    Friend Const AddAccTestSyncIn As UInt32 = &HDFED
    Friend Const AddAccTestSyncOut As UInt32 = &HDFEE
    Friend Const AddAccTestLeds As UInt32 = &HDFEF
    Friend Const AddAccTestSecure As UInt32 = &HDFF0
    ''' <summary>
    ''' The detect and select words come just before the selected serial pair at
    ''' &amp;HDFF3/&amp;HDFF4.
    ''' </summary>
    Friend Const AddAccDetectAllNetworkedInverters As UInt32 = &HDFF1
    Friend Const AddAccSelectNetworkInverter As UInt32 = &HDFF2
    ''' <summary>
    ''' The selected serial's high word is at &amp;HDFF4. No constant in this module uses
    ''' &amp;HDFF5.
    ''' </summary>
    Friend Const AddAccSelectedNetworkInverterSerial_LoWord As UInt32 = &HDFF3
    Friend Const AddAccSelectedNetworkInverterSerial_HiWord As UInt32 = &HDFF4

    ''' <summary>
    ''' These ten addresses repeat the &amp;HA3F6–&amp;HA3FF layout in the same order at
    ''' +&amp;H3C00. &amp;HA3F6 + &amp;H3C00 = &amp;HDFF6.
    ''' </summary>
    Friend Const AddAccEnableScheduledReset As UInt32 = &HDFF6
    Friend Const AddAccScheduledResetTime As UInt32 = &HDFF7
    Friend Const AddAccCalculatedFirmwareCRC32_LoByte As UInt32 = &HDFF8
    Friend Const AddAccCalculatedFirmwareCRC32_HiByte As UInt32 = &HDFF9
    Friend Const AddAccStoredFirmwareCRC32_LoByte As UInt32 = &HDFFA
    Friend Const AddAccStoredFirmwareCRC32_HiByte As UInt32 = &HDFFB
    Friend Const AddAccGetFirmwareCRC32 As UInt32 = &HDFFC
    Friend Const AddAccQuickEraseForExternalFlashUpperPage As UInt32 = &HDFFD
    Friend Const AddAccQuickEraseForExternalFlashLowerPage As UInt32 = &HDFFE
    ''' <summary>
    ''' &amp;HA3FF + &amp;H3C00 = &amp;HDFFF. This is the highest address in this module below
    ''' &amp;H10000.
    ''' </summary>
    Friend Const AddAccRemoteReset As UInt32 = &HDFFF

End Module
