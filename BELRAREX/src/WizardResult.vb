' Carries one site's configuration answers as public fields with no behaviour of its own: NewSite
' is the only Boolean and every other setting, including counts, times and limits, is kept as a
' String, so parsing and range checks fall to whatever code fills or reads an instance.
Option Explicit On 

Public Class WizardResult
	''' <summary>
	''' Only field typed as Boolean; the String fields stay Nothing until assigned, so readers must
	''' allow for unset values.
	''' </summary>
	Public NewSite As Boolean
	Public CreateDate As String
	Public AppVersion As String
	Public ConfigVersion As String
	Public SiteName As String
	Public MultiPhase As String
	Public Powerchain As String
	Public InvertersPerPhase As String
	Public InverterModel As String
	Public BatteryConfiguration As String
	Public BatteryModel As String
	Public BatteryCount As String
	Public CustomBattery As String
	Public BatteryCapacity As String
	Public MaxChargePercent As String
	Public UseMidpoint As String
	Public SupportSoC As String
	Public ShutdownSoC As String
	Public SourceOfRenewables As String
	Public DCDevices As String
	Public DCShuntAmps As String
	Public DCShuntVolts As String
	Public ACSolarFamily As String
	Public ACSolarPhases As String
	Public ACSolarInvertersL1 As String
	Public ACSolarInvertersL2 As String
	Public ACSolarInvertersL3 As String
	Public ACSolarInvertersL4 As String
	Public UnitApplication As String
	Public MaxSupport As String
	Public RechargeDay As String
	Public RechargeTime As String
	Public AS4777Compliance As String
	Public Region As String
	'Power Management
	Public ExternalCT As String
	Public CTRatio As String
	Public GridFailGenBackup As String
	Public StormMode As String
	Public ACSourceLimit As String
	Public GridInputLimit As String
	Public GridExportLimit As String
	'Generator
	Public Generator As String
	Public GenIsSinglePhase As String
	Public GenSize As String
	Public GenMinimumPower As String
	''' <summary>
	''' Start and stop thresholds are separate strings; nothing here checks that one is below the
	''' other or that either parses as a number.
	''' </summary>
	Public GenStartSoC As String
	Public GenStopSoC As String
	Public GenStopOverride As String
	Public GenStopOverrideDays As String
	Public GenPeriodicChargeFloat As String
	Public GenPeriodicChargeFloatDays As String
	Public GenLockout As String
	Public GenLockoutStart As String
	Public GenLockoutStop As String
	Public GenLockoutOverrideStartSoC As String
	Public GenLockoutOverrideStopSoC As String
	Public LowBatteryToStartGenNoLoad As String
	Public LowBatteryToStartGenFullLoad As String

End Class
