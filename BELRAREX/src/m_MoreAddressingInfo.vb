Option Strict On
Option Explicit On
Option Infer Off

Module m_MoreAddressingInfo
    'Addressing info for TechnicalData
    'Values

    Friend Const AddReadDateAndTime As UInt32 = 1900544 '1D0000
    Friend Const AddWriteDateAndTime As UInt32 = 1900560 '1D0010
    Friend Const AddStartOfCommonConfigSettings As UInt32 = 49152 'C000
    Friend Const AddStartOfCommonConfigSettingsPart2 As UInt32 = 49381
    Friend Const AddStartOfCommonConfigSettingsPart3 As UInt32 = 49391
    ''' <summary>
    ''' From array position 197 on, the address is 32 above base plus position: 49152 + 197 + 32 =
    ''' 49381 (Part2) and 49152 + 207 + 32 = 49391 (Part3).
    ''' </summary>
    Friend Const CommonConfigHoleFactor As UInt32 = 32
    Friend Const ArrayPositionAfterCommonConfigHole1 As UInt32 = 197
    Friend Const ArrayPositionAfterCommonConfigHole2 As UInt32 = 207
    '
    Friend Const CommonConfigArraySize As UInt32 = 224
    Friend Const CommonConfigArraySizePart1 As UInt32 = 197
    Friend Const CommonConfigArraySizePart2 As UInt32 = 19

    ''' <summary>
    ''' PartA equals CommonConfigArraySizePart1 and ArrayPositionAfterCommonConfigHole1 (197), so
    ''' the first write ends exactly where the 32-address hole starts.
    ''' </summary>
    Friend Const CommonConfigArraySizeToWriteToInverterPartA As UInt32 = 197
    Friend Const CommonConfigArraySizeToWriteToInverterPartB As UInt32 = 9
    Friend Const CommonConfigArraySizeToWriteToInverterPartC As UInt32 = 8

    ''' <summary>
    ''' C100 = 49152 + 256, which is the 224 common config entries plus the 32-address hole.
    ''' </summary>
    Friend Const AddStartOfApplicationConfigSettings As UInt32 = 49408 'C100, The application config settings starts immediately after the common  
    Friend Const ApplicationConfigArraySize As UInt32 = 128

    ''' <summary>
    ''' 49408 + 128 = 49536, so the battery block follows the 128-location application block with no
    ''' gap.
    ''' </summary>
    Friend Const AddStartOfBatteryConfigSettings As UInt32 = 49536 'C180,The battery config settings starts immediately after the application
    Friend Const BatteryConfigArraySize As UInt32 = 128

    Friend Const AddStartOfSystemSchedulerSettings As UInt32 = 51200 'C800,The system scheduler setting starts after the common, 
    '                                               'Application and Battery Configs
    '                                               ' This address should be C200 but gaps have been left between the scheduler and names
    '                                               'Otherwise the next releases data would get overwritten during routine maintenance.

    Friend Const SystemSchedulerArraySize As UInt32 = 256

    ''' <summary>
    ''' 51200 + 256 = 51456, so the names follow the 256-location scheduler block directly.
    ''' </summary>
    Friend Const AddStartOfSystemSchedulerNames As UInt32 = 51456 'C900
    Friend Const SystemSchedulerNameArraySize As UInt32 = 256

    ''' <summary>
    ''' Same address as AddStartOfCommonConfigSettings, so the quick start read is the first 64
    ''' locations of the common config block.
    ''' </summary>
    Friend Const AddStartOfQuickStartConfigSettings As UInt32 = 49152 'C000
    ''' <summary>
    ''' Counts typed as Byte cap a block at 255 locations, which is why the 256-location blocks
    ''' above use UInt32.
    ''' </summary>
    Friend Const NoOfLocationsQuickStartConfigSettings As Byte = 64
    '
    'These addresses need to be read when Quick Start Changes slides are active
    Friend Const AddStartOfPortDesignationRead As UInt32 = 49222 'C046
    Friend Const NoOfLocationsPortDesignationRead As Byte = 166
    'These addresses need to be read when Quick Start Changes slides are active
    Friend Const AddStartOfPortDesignationRead2 As UInt32 = 49412 'C104
    ''' <summary>
    ''' 49412 + 88 ends at 49500, inside the application config block (49408 to 49535).
    ''' </summary>
    Friend Const NoOfLocationsPortDesignationRead2 As Byte = 88
    'These addresses need to be read when Quick Start Changes slides are active
    Friend Const AddStartOfPortDesignationRead3 As UInt32 = 51200 'C800
    ''' <summary>
    ''' Same start as the scheduler block, reading 193 of its 256 locations.
    ''' </summary>
    Friend Const NoOfLocationsPortDesignationRead3 As Byte = 193

    Friend Const AddStartOfCommonScaleFactors As UInt32 = 41000
    Friend Const NoOfLocationsCommonScaleFactors As Byte = 5
    'These are the scale factors for WirelessData. These addresses need to be read when Quick View is activated.
    Friend Const AddStartOfCommonScaleFactorsWithConfigData As UInt32 = 40994
    ''' <summary>
    ''' 40994 + 11 = 41005, the same end as the 5-location block at 41000, so this read also covers
    ''' those scale factors plus the 6 before them.
    ''' </summary>
    Friend Const NoOfLocationsCommonScaleFactorsWithConfigData As Byte = 11 
    'scale factors that are contained within the blocks of data sent with ConfigDataI/P

    Friend Const AddQuickView_StartOfRead As UInt32 = 41150
    Friend Const NoOfLocationsQuickViewDataRead As Byte = 94
    'Data for Electronic LED statuses
    Friend Const NoOfDataLocationsForElectronicLEDStatuses As Byte = 30
    'Grid Date and time needs to be read in a separate chunk of data when NowDisplay is being viewed.
    Friend Const AddStartOfNowDisplayData As UInt32 = 41048 ' read in every loop - interleaved with data needed by NowDisplay but  
    Friend Const NoOfLocationsNowDisplayData As Byte = 84   'not needed by quick view

    ''' <summary>
    ''' 41963 + 9 = 41972, the same end as TechnicalDataDisplayData2 (41912 + 60), so this block is
    ''' the last 9 locations of that one.
    ''' </summary>
    Friend Const AddStartOfNetworkPowerDisplayData As UInt32 = 41963 'read in every loop, for TechData and Now Screen
    Friend Const NoOfLocationsNetworkPowerDisplayData As Byte = 9
    Friend Const AddStartOfElleniaModelNumbersDisplayData As UInt32 = 41862 'read in every loop, for NowDisplay
    Friend Const NoOfLocationsElleniaModelNumbersDisplayData As Byte = 25
    Friend Const AddStartOfNowMpptTargetDisplayData As UInt32 = 41169
    Friend Const NoOfLocationsNowMpptTargetDisplayData As Byte = 5
    Friend Const AddStartOfTodayDisplayData As UInt32 = 41135
    Friend Const NoOfLocationsTodayDisplayData As Byte = 67
    Friend Const AddStartOfDCHistoryDisplayData As UInt32 = 41255
    Friend Const NoOfLocationsDCHistoryDisplayData As Byte = 139
    Friend Const AddStartOfACHistoryDisplayData As UInt32 = 41418
    Friend Const NoOfLocationsACHistoryDisplayData As Byte = 102
    Friend Const AddStartOfACHistoryDisplayData2 As UInt32 = 41838
    Friend Const NoOfLocationsACHistoryDisplayData2 As Byte = 17

    ''' <summary>
    ''' 40981 + 153 = 41134, and the Today block at 41135 starts on the next address.
    ''' </summary>
    Friend Const AddStartOfTechnicalDataDisplayData As UInt32 = 40981
    Friend Const NoOfLocationsTechnicalDataDisplayData As Byte = 153
    Friend Const AddStartOfTechnicalDataDisplayData2 As UInt32 = 41912
    Friend Const NoOfLocationsTechnicalDataDisplayData2 As Byte = 60
    Friend Const AddStartOfTechnicalDataDisplayData3 As UInt32 = 41556
    Friend Const NoOfLocationsTechnicalDataDisplayData3 As Byte = 3
    Friend Const AddStartOfTechnicalDataDisplay4 As UInt32 = 41632
    Friend Const NoOfLocationsTechnicalDataDisplay4 As Byte = 5
    Friend Const AddStartOfDataDisplayData_MPPT As UInt32 = 56832
    Friend Const NoOfLocationsDataDisplayData_MPPT As Byte = 175
    Friend Const AddStartOfBmsData As UInt32 = 41589
    Friend Const NoOfLocationsBmsData As Byte = 19
    Friend Const AddStartOfBmsModuleData As UInt32 = 53248
    Friend Const NoOfLocationsBmsModuleData As Byte = 26
    Friend Const AddStartOfMultiPhaseData1 As UInt32 = 41652
    Friend Const NoOfLocationsMultiPhaseData1 As Byte = 106
    Friend Const AddStartOfMultiPhaseData2 As UInt32 = 41085
    Friend Const NoOfLocationsMultiPhaseData2 As Byte = 21

    ''' <summary>
    ''' Shares its start with the technical data block and reads only its first 14 locations; the
    ''' R&amp;D read below does the same with 32.
    ''' </summary>
    Friend Const AddStartOfSISCheck As UInt32 = 40981
    Friend Const NoOfLocationsSISCheck As UInt32 = 14

    'These addresses are read and used when R&D only display is in progress
    Friend Const AddStartOfRAndDOnlyDisplayData As UInt32 = 40981
    Friend Const NoOfLocationsRAndDOnlyDisplayData As Byte = 32

    'These addresses are used to load message for screen indicating version of inverter software
    Friend Const AddStartOfInverterSoftwareVersionInfo As UInt32 = 41010
    'RunningSoftwareVersion_A RunningSoftwareVersion_B, The size of RunningSoftwareVersion_A = UINT32
    Friend Const NoOfLocationsInverterSoftwareVersionInfo As Byte = 4
    ''' <summary>
    ''' Reads only the first 2 of the 4 locations at 41010.
    ''' </summary>
    Friend Const NoOfLocationsInverterSoftwareVersionOnlyInfo As Byte = 2

    'These addresses are used to load message for screen indicating version of inverter hardware
    Friend Const AddStartOfInverterHardwareVersionInfo As UInt32 = 41053
    Friend Const NoOfLocationsInverterHardwareVersionInfo As Byte = 16
    'HW Revision
    'HW Modification
    'SER0 Revision 
    'SER0 Modification 
    'SER1 Revision 
    'SER1 Modification 
    'SER2 Revision 
    'SER2 Modification 
    'SER3 Revision 
    'SER3 Modification 
    'SER4 Revision 
    'SER4 Modification 
    'ETH Revision 
    'ETH Modification 

    'These addresses are read to determine if an update of the Comms card is required
    Friend Const AddStartOfCommsCardHardwareVersionInfo As UInt32 = 40983
    Friend Const NoOfLocationsCommsCardHardwareVersionInfo As Byte = 8

    'These addresses are addresses containing groups of 8 configuration bits.
    Friend Const AddStartOfConfigStatusInfo As UInt32 = 40967
    Friend Const NoOfLocationsConfigStatusInfo As Byte = 24
    'UserLanguage And UserBitFlags
    'MinutesBeforeStartUpBits1to24
    'MinutesBeforeStartUpBits25to32
    'CommsWatchDogSetting And NoOfSpareBytesInCommonCfg
    'CommonFlagWord1
    'GsmInterRadioInterval And BatteryConfigFlagWord1 
    'LgsCellSaverOppPeriod And LGSOptionBitFlagWord1
    'LgsFunctionBitFlagWord1 And NoOfSpareBytesInLGScfg
    'SysCon_EqualisationFlagWord1 And MainBatteryEqualisationTargetTimeInDays
    'SysCon_EqualisationFlagWord2 And MainBatteryTimeInDaysBetweenEqualisations
    'MainBatteryVoltageIfLGSOfftoLGSOnOffsetVoltageInVoltsv10 And Main BatteryVoltageIfLGSOntoLGSOffOffsetVoltageInVoltsv10
    'LGS VoltageFloatTargetInVoltsv100 And LGS VoltageEqualisationTargetInVoltsv100
    '
    'PVSCFlagWord1 And NoOfSpareBytesInPVScfg
    'StatusInfoFlagWord1 And NoOfSpareBytesInStatusinfoCfg 
    'EcoBalBitFlagWord1 And NoOfSpareBytesInEcoBalCfg
    'Eth3Gpin And Eth3GNoOfSpare bytes
    'BitFlagWord1 And AddressCodeTypeAndreserve 
    'CurrentMeasurementPeriodinSeconds And AnyInverterFaultDelayinSecs

    'These addresses are used to load messages for screen indicating operational status of the inverter
    Friend Const AddStartOfRemoteConfigStatusInfo As UInt32 = 40967
    ''' <summary>
    ''' Same start as AddStartOfConfigStatusInfo, reading only the first 2 of those 24 locations.
    ''' </summary>
    Friend Const NoOfLocationsRemoteConfigStatusInfo As Byte = 2
    'UserLanguage And UserBitFlags As UINT16 RegAddress 
    'MinutesBeforeStartUpBits1to24 As UINT32 RegAddress

    'Revision & Modification data
    Friend Const AddStartOfRevAndModStatusInfo As UInt32 = 41056
    ''' <summary>
    ''' 41056 + 13 = 41069, the same end as the hardware version block (41053 + 16), so revision and
    ''' modification data are its last 13 locations.
    ''' </summary>
    Friend Const NoOfLocationsRevAndModStatusInfo As Byte = 13 '    Revison & Modification numbers for para data & Programs

    ''' <summary>
    ''' 49665 is one past the end of the battery block (49536 + 128 = 49664).
    ''' </summary>
    Friend Const AddStartOfServiceSettings As UInt32 = 49665 ' Settings included in PARA data
    Friend Const NoOfLocationsServiceSettings As Byte = 41
    'calibration parameters, strings and currents
    Friend Const AddStartOfServiceReadings1 As UInt32 = 41023
    ''' <summary>
    ''' This block (41023 to 41094) lies wholly inside ServiceReadings2 (40992 to 41126).
    ''' </summary>
    Friend Const NoOfLocationsServiceReadings1 As Byte = 72
    ''' <summary>
    ''' 51734 lies past the end of the scheduler names block (51456 + 256 = 51712).
    ''' </summary>
    Friend Const AddStartOfProtectedServiceSettings As UInt32 = 51734
    Friend Const AddStartOfServiceReadings2 As UInt32 = 40992
    Friend Const NoOfLocationsServiceReadings2 As Byte = 135

    'These addresses can be addresses of the start of a sector.
    Friend Const AddOperationalEvents_InfoRegardingLogging As UInt32 = 41639
    ''' <summary>
    ''' Each sector address list begins 5 above its logging info (41639 + 5 = 41644), and the other
    ''' three pairs keep the same spacing.
    ''' </summary>
    Friend Const AddOperationalEvents_SectorAddresses As UInt32 = 41644
    Friend Const AddAlertEvents_InfoRegardingLogging As UInt32 = 41574
    Friend Const AddAlertEvents_SectorAddresses As UInt32 = 41579
    Friend Const AddDetailedLoggedData_InfoRegardingLogging As UInt32 = 41781
    Friend Const AddDetailedLoggedData_SectorAddresses As UInt32 = 41786
    Friend Const AddDailySummaryLoggedData_InfoRegardingLogging As UInt32 = 41704
    Friend Const AddDailySummaryLoggedData_SectorAddresses As UInt32 = 41709

End Module
