Partial Module DefaultSettingsTemplate

    ''' <summary>
    ''' Fills the built-in tables from the CSV files that ship in the program's Data folder, read
    ''' with the program's own CSV reader. A missing file leaves its table Nothing.
    ''' </summary>
    Friend Sub LoadDefaultSettingsTemplates(ByVal DataFolder As String)
        DefaultConfigurationFile = fnReadCSVFile(DataFolder & "DefaultConfigurationFile.csv")
        ApplicationSettingDefaults = fnReadCSVFile(DataFolder & "ApplicationSettingDefaults.csv")
        BatterySettingDefaults = fnReadCSVFile(DataFolder & "BatterySettingDefaults.csv")
        DefaultSiteFileTemplate = fnReadCSVFile(DataFolder & "DefaultSiteFileTemplate.csv")
        DetailedDataTemplate = fnReadCSVFile(DataFolder & "DetailedDataTemplate.csv")
        DailySummaryDataTemplate = fnReadCSVFile(DataFolder & "DailySummaryDataTemplate.csv")
        EventDataTemplate = fnReadCSVFile(DataFolder & "EventDataTemplate.csv")
        ServiceSettingsDefaultFile = fnReadCSVFile(DataFolder & "ServiceSettingsDefaultFile.csv")
    End Sub

End Module
