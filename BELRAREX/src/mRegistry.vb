' Reads, writes and deletes per-user settings held as named values under the key path in
' mGLOBALS.RegistryPathUser in HKEY_CURRENT_USER, or one level further down in a named subkey. The
' constants are the value names callers pass as RegName, so every reader and writer of a setting
' must use the same constant. Each helper builds its key path the same way and opens the key
' afresh for that one call. Every helper catches all exceptions. A getter that cannot read returns
' the caller's default, and failed writes or deletes are not reported.
Imports Microsoft.Win32

Module mRegistry

    ''' <summary>
    ''' These are the value names used with the helpers below. What is stored in the registry is
    ''' each constant's text, not its identifier; for example, RegPowerDecimals is stored as
    ''' DisplayDecimalsForPowerReadings.
    ''' </summary>
    Friend Const RegDisplayHelpOnStartUp As String = "DisplayHelpOnStartUp"
    Friend Const RegDoNotDisplayHelpReminder As String = "DoNotDisplayHelpReminder"
    Friend Const RegDisableAutomaticUpdateCheck As String = "DisableAutomaticUpdateCheck"
    Friend Const RegCurrentSite As String = "CurrentSite"
    Friend Const RegCurrentRoot As String = "CurrentRoot"
    Friend Const RegSiteRoot As String = "SiteRoot"
    Friend Const RegCurrentConfig As String = "CurrentConfig"
    Friend Const RegAutoDisconnect As String = "AutoDisconnect" 'LegacySetting, unused
    Friend Const RegDisableEasyStartGuide As String = "DisableEasyStartGuide"
    Friend Const RegDisconectOnDownloadCompletion As String = "DisconectOnDownloadCompletion" 'LegacySetting, unused
    Friend Const RegDisplayDataInAmperes As String = "DisplayDataInAmperes"
    Friend Const RegPowerDecimals As String = "DisplayDecimalsForPowerReadings"

    Friend Const RegDisplayUnreleasedBatteries As String = "DisplayUnreleasedBatteries"
    Friend Const RegAllowPhaseFollowers As String = "AllowAMPPhaseFollowers" 'LegacySetting
    Friend Const RegAllowPhaseConverter As String = "AllowAMPPhaseConverter" 'LegacySetting
    Friend Const RegAllowAMPModelDiversity As String = "AllowAMPModelDiversity" 'LegacySetting
    Friend Const RegAllowMPPT As String = "AllowManagedDcCoupling" 'LegacySetting
    Friend Const RegAllowSelectLive As String = "AllowSelectLive" 'LegacySetting
    Friend Const RegAllowSelectLive2UAT As String = "AllowSelectLive2UAT"
    Friend Const RegConvertConfigBackwards As String = "ConvertConfigBackwards" 'LegacySetting
    Friend Const RegAllow3PhaseACSolarOnNonAMP As String = "Allow3PhaseACSolarOnNonAMP" 'LegacySetting
    Friend Const RegWorkerInequality As String = "WorkerInequality" 'LegacySetting
    Friend Const RegDavesGui As String = "DisplayGuiEnhancements" 'LegacySetting
    Friend Const RegEnableEmulatedInductance As String = "EnableEmulatedInductance" 'LegacySetting
    Friend Const RegEnableActivePowerDisconnect As String = "EnableActivePowerDisconnect" 'LegacySetting
    Friend Const RegShowBatteryDischargeSurgeInUI As String = "ShowBatteryDischargeSurgeInUI" 'LegacySetting
    Friend Const RegFixPM2Defaults As String = "AutofixPM2" 'LegacySetting

    Friend Const RegAlwaysAllowSystemScheduler As String = "AlwaysAllowSystemScheduler"
    Friend Const RegLastPasscodeTimeout As String = "LastPasscodeTimeout"
    Friend Const RegIPScanDelay As String = "IPScanWaitTime"
    Friend Const RegLoadLastSiteOnStartup As String = "LoadLastSiteOnStartup"
    Friend Const RegDisableHighlight As String = "DisableConfigHighlights"

    ''' <summary>
    ''' There is one value name per connection type, so each link type can keep its own maximum
    ''' round-trip wait.
    ''' </summary>
    Friend Const RegMaxRoundTripWaitDirect As String = "MaxRoundTripWaitDirect"
    Friend Const RegMaxRoundTripWaitUSB As String = "MaxRoundTripWaitUSB"
    Friend Const RegMaxRoundTripWaitModem As String = "MaxRoundTripWaitModem"
    Friend Const RegMaxRoundTripWaitNetwork As String = "MaxRoundTripWaitNetwork"
    Friend Const RegMaxRoundTripWaitSelectLive As String = "MaxRoundTripWaitSelectLive"
    Friend Const RegMaxRoundTripWaitWireless As String = "MaxRoundTripWaitWireless"
    Friend Const RegMaxRoundTripWaitProxy As String = "MaxRoundTripWaitWelrivikProxy"

    Friend Const RegAllowNativeUSB As String = "AllowNativeUSB"
    Friend Const RegAllowWelrivikProxy As String = "AllowWelrivikProxy"

    Friend Const RegSubkeyWindowState As String = "WindowState"

    Friend Const RegAllowHighSpeedComms As String = "EnableFastComms"
    Friend Const RegNoPing As String = "DoNotPing"

    Friend Const RegRefreshRate As String = "RefreshRate"

    Friend Const RegDisplayCommsPerformanceWindow As String = "DisplayCommsPerformanceWindow"

    Friend Const RegSampleReadingsByWallTime As String = "SampleReadingsByWallTime"
    Friend Const RegSnapLoadVoltageInSync As String = "SnapLoadVoltageInSync"

    ''' <summary>
    ''' Returns the integer stored under RegName, or DefaultRegValue when the key or value is
    ''' missing or CInt cannot convert the stored data. For example, a string value "250" comes back
    ''' as 250. Text that is not a number makes CInt throw, and the default is returned because
    ''' RegValueToReturn was never overwritten.
    ''' </summary>
    Friend Function GetRegistryValueDWord(ByVal RegName As String, ByVal DefaultRegValue As Integer, Optional ByVal Subkey As String = "") As Integer
        Dim RegValueToReturn As Integer = DefaultRegValue
        Dim RegKey As RegistryKey


        ' An empty Subkey addresses the base key itself. Otherwise the subkey name is appended to
        ' the base path after a separator prefix; the other helpers below do the same.
        If Subkey <> "" Then
            'if we are using a subkey - adjust the string to set that up.
            Subkey = "\\" & Subkey
        End If

        Try
            ' The key is opened read-only. OpenSubKey returns Nothing for a missing key instead of
            ' throwing. GetValue also returns DefaultRegValue for a missing name, so the default
            ' covers both cases.
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(mGLOBALS.RegistryPathUser & Subkey)
            If RegKey IsNot Nothing Then
                RegValueToReturn = CInt(RegKey.GetValue(RegName, DefaultRegValue))
                RegKey.Close()
            End If
            RegKey = Nothing
        Catch ex As Exception
        End Try

        Return RegValueToReturn
    End Function

    ''' <summary>
    ''' Works like GetRegistryValueDWord, with the same path and fallback rules. CStr turns a stored
    ''' DWORD into its decimal text, so a stored 3 comes back as "3".
    ''' </summary>
    Friend Function GetRegistryValueString(ByVal RegName As String, ByVal DefaultRegValue As String, Optional ByVal Subkey As String = "") As String
        Dim RegValueToReturn As String = DefaultRegValue
        Dim RegKey As RegistryKey
        If Subkey <> "" Then
            'if we are using a subkey - adjust the string to set that up.
            Subkey = "\\" & Subkey
        End If

        Try
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(mGLOBALS.RegistryPathUser & Subkey)
            If RegKey IsNot Nothing Then
                RegValueToReturn = CStr(RegKey.GetValue(RegName, DefaultRegValue))
                RegKey.Close()
            End If
            RegKey = Nothing
        Catch ex As Exception
        End Try

        Return RegValueToReturn
    End Function

    ''' <summary>
    ''' Stores RegValue as an Integer, which RegistryKey.SetValue writes as a REG_DWORD. If the key
    ''' path does not exist yet, it is created first.
    ''' </summary>
    Friend Sub SetRegistryDWORD(ByVal RegName As String, ByVal RegValue As Integer, Optional ByVal Subkey As String = "")
        Dim RegKey As RegistryKey
        If Subkey <> "" Then
            'if we are using a subkey - adjust the string to set that up.
            Subkey = "\\" & Subkey
        End If

        Try
            ' True opens the key writable, which SetValue needs.
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(mGLOBALS.RegistryPathUser & Subkey, True)
            If RegKey Is Nothing Then
                ' CreateSubKey creates every missing key along the path, so the first save on a
                ' fresh profile still has somewhere to go.
                RegKey = My.Computer.Registry.CurrentUser.CreateSubKey((mGLOBALS.RegistryPathUser & Subkey))
            End If
            If RegKey IsNot Nothing Then
                RegKey.SetValue(RegName, RegValue)
            End If
            RegKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes any object, so SetValue infers the registry type from its runtime type. For example, a
    ''' String is stored as REG_SZ and an Integer as REG_DWORD.
    ''' </summary>
    Friend Sub SetRegistryValue(ByVal RegName As String, ByVal RegValue As Object, Optional ByVal Subkey As String = "")
        Dim RegKey As RegistryKey
        If Subkey <> "" Then
            'if we are using a subkey - adjust the string to set that up.
            Subkey = "\\" & Subkey
        End If
        Try
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(mGLOBALS.RegistryPathUser & Subkey, True)
            If RegKey Is Nothing Then
                RegKey = My.Computer.Registry.CurrentUser.CreateSubKey((mGLOBALS.RegistryPathUser & Subkey))
            End If
            If RegKey IsNot Nothing Then
                RegKey.SetValue(RegName, RegValue)
            End If
            RegKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes one value. Passing False to DeleteValue makes a missing value a no-op instead of an
    ''' exception. The key is opened writable because deletion needs write access.
    ''' </summary>
    Friend Sub DeleteRegistryValue(ByVal RegName As String, Optional ByVal Subkey As String = "")
        Dim RegKey As RegistryKey
        If Subkey <> "" Then
            'if we are using a subkey - adjust the string to set that up.
            Subkey = "\\" & Subkey
        End If
        Try
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(mGLOBALS.RegistryPathUser & Subkey, True)
            If RegKey IsNot Nothing Then
                RegKey.DeleteValue(RegName, False)
            End If
            RegKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the child key SubkeyToDelete. DeleteSubKey with False ignores a child that is not
    ''' there, but it still throws when the child has subkeys of its own, and that exception is
    ''' swallowed here.
    ''' </summary>
    Friend Sub DeleteRegistrySubkey(ByVal SubkeyToDelete As String, Optional ByVal Subkey As String = "")
        Dim RegKey As RegistryKey
        Try
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(mGLOBALS.RegistryPathUser & Subkey, True)
            If RegKey IsNot Nothing Then
                RegKey.DeleteSubKey(SubkeyToDelete, False)
            End If
            RegKey.Close()
        Catch ex As Exception
        End Try
    End Sub

End Module
