Imports System.IO

''' <summary>
''' Start-up of the main window: the shared state that the modules read, the built-in tables, then
''' the site and configuration of last time (or the defaults) and the per-tab initialisation.
''' </summary>
Partial Public Class fclsMain

    Private Sub fclsMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        subInitialiseProgram(Environment.GetCommandLineArgs())
    End Sub

    ''' <summary>
    ''' Everything the main window needs before a user can work with it. The command line is
    ''' passed in so that a start with a site or config file on it is not a normal start.
    ''' </summary>
    Friend Sub subInitialiseProgram(ByVal CommandLine() As String)
        SoftwareMode = enSoftwareMode.Splash
        ' The program's folder (Application.StartupPath is the host's when another program
        ' loads this one).
        StartupPath = Path.GetDirectoryName(GetType(fclsMain).Assembly.Location)
        ResourceFolderPath = StartupPath & "\Resources\"
        HelpFile_NameAndPath = ResourceFolderPath & BELRAREXManual_DocID & ".pdf"
        RegistryPathUser = "Software\" & RegistryTitle
        FullSoftwareVersion = My.Application.Info.Version.ToString(3)
        SoftwareTitle = SoftwareName & " V" & FullSoftwareVersion

        TXBuffer = New clsSendBuffer
        msgboxOnNewThread = New clsMessageBoxOnNewThread
        subFillFCSLookUpTable()
        subLoadModelAndCardTables()
        subLoadColours()
        DefaultSettingsTemplate.LoadDefaultSettingsTemplates(StartupPath & "\Data\")

        subReadCommandLine(CommandLine)
        LoadLastSiteOnStartup = (GetRegistryValueDWord(RegLoadLastSiteOnStartup, 1, "") = 1)

        MyWelrivikEntry = New mMyWelrivik.MyWelrivik(Me)
        mruManager = New MRUManager(mnuSite, RegistryPathUser, AddressOf mnuRecentSite_Click)
        mnuSiteImport.Visible = AllowSPLWImport

        mFactory.CheckRAndDModeRegKey()
        subStartUpHelpAndLicence()
        If RAndDModeEnabled Then mFactory.EnableFactoryExtraFeatures()
        mFactory.ToggleFactoryModeGraphics(RAndDModeEnabled)
        subExtractEmbeddedImagesFromResources()
        mServiceTab.subInitServiceTab()
        mQuickView.subInitFrontPanelLeds()
        mSite.InitSite()
        mConfig.InitConfig()
        mDataDisplay.subMakeDataDispTextBoxesDisplayTheirName()
        ShowOrHideUnreleasedAMPFeatures()
        ChangeConnectionStatus(enConnectionStatus.Disconnected)

        If FoundCLI_QuickView Then MainTabControl.SelectTab(tabQuickView)
        SoftwareMode = enSoftwareMode.BelraRex_FullVersion
        If chkAutoConnect.Checked Then AutoConnectToInverter()
    End Sub

    ''' <summary>
    ''' The switches are the names of the FoundCLI_ flags that the modules read: /QuickView,
    ''' /Minimise, /TimeSync, /SiteFile and /ConfigFile. A site or config file given with
    ''' /SiteFile=path or /ConfigFile=path becomes the current one, and the start is then not a
    ''' normal start, so InitSite and InitConfig load it.
    ''' </summary>
    Private Sub subReadCommandLine(ByVal CommandLine() As String)
        NormalBelraRexStart = True
        For Each Argument As String In CommandLine.Skip(1)
            Dim Switch As String = Argument.TrimStart("/"c, "-"c)
            Dim Value As String = ""
            If Switch.Contains("=") Then
                Value = Switch.Substring(Switch.IndexOf("="c) + 1)
                Switch = Switch.Substring(0, Switch.IndexOf("="c))
            End If
            Select Case Switch.ToLowerInvariant
                Case "quickview"
                    FoundCLI_QuickView = True
                Case "minimise"
                    FoundCLI_Minimise = True
                Case "timesync"
                    FoundCLI_TimeSync = True
                Case "sitefile"
                    FoundCLI_SiteFile = True
                    NormalBelraRexStart = False
                    SetRegistryValue(RegCurrentSite, Value, "")
                Case "configfile"
                    FoundCLI_ConfigFile = True
                    NormalBelraRexStart = False
                    SetRegistryValue(RegCurrentConfig, Value, "")
            End Select
        Next
    End Sub

    ''' <summary>
    ''' CRC-16/KERMIT: the reflected form of polynomial &amp;H1021, as CalculateCRC walks it.
    ''' </summary>
    Private Sub subFillFCSLookUpTable()
        ReDim FCSLookUpTable(255)
        For Index As Integer = 0 To 255
            Dim Crc As Integer = Index
            For Bit As Integer = 0 To 7
                If (Crc And 1) = 1 Then
                    Crc = (Crc >> 1) Xor &H8408
                Else
                    Crc = Crc >> 1
                End If
            Next
            FCSLookUpTable(Index) = Crc
        Next
    End Sub

    ''' <summary>
    ''' Model order follows the unit's model code (the low byte at &amp;HA05D) and the per-index
    ''' tables in mGlobals. Expansion cards are (name, embedded picture) rows; row 4 is the card of
    ''' the 24 V and 48 V models and row 5 that of the 120 V models.
    ''' </summary>
    Private Sub subLoadModelAndCardTables()
        SP_PRO_ModelNumbers = New String() {"SPMC482", "SPMC481", "SPMC241", "SPLC1202", "SPMC1201", "SPMC240", "SPLC1201", "SPLC1200", "SPMC480"}
        SP_PRO_ModelDescriptionsRev1to10 = New String(SP_PRO_ModelNumbers.Length - 1) {}
        SP_PRO_ModelDescriptions_Rev11AndHigher = New String(SP_PRO_ModelNumbers.Length - 1) {}
        For Index As Integer = 0 To SP_PRO_ModelNumbers.Length - 1
            Dim Model As String = SP_PRO_ModelNumbers(Index)
            SP_PRO_ModelDescriptionsRev1to10(Index) = InverterName & " " & Model & " (" & GetInvertersNominalBatteryVoltage(Model) & " V)"
            SP_PRO_ModelDescriptions_Rev11AndHigher(Index) = SP_PRO_ModelDescriptionsRev1to10(Index)
        Next
        SP_PRO_ExpansionCardTypes = New String(,) {
            {"No Expansion Card", "WiringDiagram.jpg"},
            {"Shunt Card", "ExpansionCardShunt.png"},
            {"Digital IO Card", "ExpansionCardDigitalIO.png"},
            {"Analogue IO Card", "ExpansionCardAnalogueIO.png"},
            {"Standard 48V Expansion Card", "ExpansionCard48V.png"},
            {"Standard 120V Expansion Card", "ExpansionCard120V.png"}}
        cbExpansionCardType.Items.Clear()
        For Row As Integer = 0 To SP_PRO_ExpansionCardTypes.GetLength(0) - 1
            cbExpansionCardType.Items.Add(SP_PRO_ExpansionCardTypes(Row, 0))
        Next
        LoadInverterModelsToInverterModelCombobox(False)
    End Sub

    Private Sub subLoadColours()
        Colour_DisplayTextBackNormal = SystemColors.Window
        Colour_DisplayTextBackWarning = Color.Khaki
        Colour_DisplayTextWarning = Color.DarkRed
        Colour_DisplayGroupboxBackNormal = SystemColors.Control
        Colour_DarkBlue = Color.FromArgb(0, 51, 102)
        Colour_LightBlue = Color.FromArgb(153, 204, 255)
        Colour_Orange = Color.FromArgb(255, 153, 51)
        Colour_SPPROGO_Blue = Color.FromArgb(0, 112, 192)
        Colour_ConfigHighlight = Color.Yellow
        Colour_ConfigHighlightFeatureDropped = Color.LightSalmon
    End Sub

    ''' <summary>R&amp;D mode only: shows or hides the factory tabs and controls.</summary>
    Private Sub mnuHelpToggleFactoryModeTabs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpToggleFactoryModeTabs.Click
        mFactory.ToggleFactoryModeGraphics(Not RAndDModeEnabled)
    End Sub

End Class
