Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EasyStart))
        Me.lblSiteWiz = New System.Windows.Forms.Label()
        Me.lblOpenSite = New System.Windows.Forms.Label()
        Me.lblRecentSites = New System.Windows.Forms.Label()
        Me.SiteFile0 = New System.Windows.Forms.Label()
        Me.lblHeading = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gbModel = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rbUSBConfig = New System.Windows.Forms.RadioButton()
        Me.lblDCMustBeOn = New System.Windows.Forms.Label()
        Me.lblSpproModel = New System.Windows.Forms.Label()
        Me.cbUSBdevices = New System.Windows.Forms.ComboBox()
        Me.cbInverterModels = New System.Windows.Forms.ComboBox()
        Me.lblDetectedUSB = New System.Windows.Forms.Label()
        Me.rbManualConfig = New System.Windows.Forms.RadioButton()
        Me.gbMultiPhase = New System.Windows.Forms.GroupBox()
        Me.chkGridIsSinglePhase = New System.Windows.Forms.CheckBox()
        Me.lblInvertersPerPhase = New System.Windows.Forms.Label()
        Me.nudInvertersPerPhase = New System.Windows.Forms.NumericUpDown()
        Me.rbMultiPhase = New System.Windows.Forms.RadioButton()
        Me.rbSingle = New System.Windows.Forms.RadioButton()
        Me.cbMultiPhase = New System.Windows.Forms.ComboBox()
        Me.tbSiteName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblStep1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.gbSoC = New System.Windows.Forms.GroupBox()
        Me.tbShutdownCapacity = New System.Windows.Forms.TextBox()
        Me.tbSupportCapacity = New System.Windows.Forms.TextBox()
        Me.lblShutdownCapacity = New System.Windows.Forms.Label()
        Me.lblSupportCapacity = New System.Windows.Forms.Label()
        Me.lblSupportSoC = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.lblShutdownSoC = New System.Windows.Forms.Label()
        Me.nudSupportSoC = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.nudShutdownSoC = New System.Windows.Forms.NumericUpDown()
        Me.gbBatteryConfig = New System.Windows.Forms.GroupBox()
        Me.lblBatteryQty = New System.Windows.Forms.Label()
        Me.nudBatteryCount = New System.Windows.Forms.NumericUpDown()
        Me.lblMinBatteryWarningBatt = New System.Windows.Forms.Label()
        Me.rbMyGrid = New System.Windows.Forms.RadioButton()
        Me.PanelBatteryType = New System.Windows.Forms.Panel()
        Me.ckBatteryUseMidpoint = New System.Windows.Forms.CheckBox()
        Me.PanelBatteryConfig = New System.Windows.Forms.Panel()
        Me.lblBatteryCapacity = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tbBattCapacityKWH = New System.Windows.Forms.TextBox()
        Me.tbChargeAmps = New System.Windows.Forms.TextBox()
        Me.nudBattCapacity = New System.Windows.Forms.NumericUpDown()
        Me.nudChargePercent = New System.Windows.Forms.NumericUpDown()
        Me.lblMaxChargeA = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.rbSealed = New System.Windows.Forms.RadioButton()
        Me.lblMidpointPrechargeNotice = New System.Windows.Forms.Label()
        Me.rbLithium = New System.Windows.Forms.RadioButton()
        Me.rbFlooded = New System.Windows.Forms.RadioButton()
        Me.lblMatch = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cbMyGridModel = New System.Windows.Forms.ComboBox()
        Me.rbCustom = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblStep2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblMaxDCManaged = New System.Windows.Forms.Label()
        Me.lblMaxDC = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.rbACGeneric = New System.Windows.Forms.RadioButton()
        Me.lblDCShuntV = New System.Windows.Forms.Label()
        Me.lblDCShuntA = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblNoOfMppt = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.nudDCShuntVolts = New System.Windows.Forms.NumericUpDown()
        Me.nudDCShuntAmps = New System.Windows.Forms.NumericUpDown()
        Me.rbNoRenew = New System.Windows.Forms.RadioButton()
        Me.nudMpptNumber = New System.Windows.Forms.NumericUpDown()
        Me.rbDC = New System.Windows.Forms.RadioButton()
        Me.rbACManaged = New System.Windows.Forms.RadioButton()
        Me.lblMaxGeneric = New System.Windows.Forms.Label()
        Me.rbDCManaged = New System.Windows.Forms.RadioButton()
        Me.lblStep3 = New System.Windows.Forms.Label()
        Me.lblAcManagedPhaseError = New System.Windows.Forms.Label()
        Me.rbACSelectSun = New System.Windows.Forms.RadioButton()
        Me.rbACFronius = New System.Windows.Forms.RadioButton()
        Me.rbACKaco = New System.Windows.Forms.RadioButton()
        Me.rbACAbb = New System.Windows.Forms.RadioButton()
        Me.nudNoKacos = New System.Windows.Forms.NumericUpDown()
        Me.lblMaxACManaged = New System.Windows.Forms.Label()
        Me.SiteFile1 = New System.Windows.Forms.Label()
        Me.SiteFile2 = New System.Windows.Forms.Label()
        Me.SiteFile3 = New System.Windows.Forms.Label()
        Me.SiteFile4 = New System.Windows.Forms.Label()
        Me.SiteFriendly0 = New System.Windows.Forms.Label()
        Me.SiteFriendly1 = New System.Windows.Forms.Label()
        Me.SiteFriendly2 = New System.Windows.Forms.Label()
        Me.SiteFriendly3 = New System.Windows.Forms.Label()
        Me.SiteFriendly4 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.chkWeeklyRecharge = New System.Windows.Forms.CheckBox()
        Me.lblSelfConsumeNotice = New System.Windows.Forms.Label()
        Me.lblBackupPowerNotice = New System.Windows.Forms.Label()
        Me.lblMinBatteryWarningApplication = New System.Windows.Forms.Label()
        Me.lblOffGridNotice = New System.Windows.Forms.Label()
        Me.dtpRechargeTime = New System.Windows.Forms.DateTimePicker()
        Me.lblStep5 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbRechargeDay = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblBackupPower = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.rbSelfConsume = New System.Windows.Forms.RadioButton()
        Me.rbBackupPower = New System.Windows.Forms.RadioButton()
        Me.lblMaxSupport = New System.Windows.Forms.Label()
        Me.rbOffGrid = New System.Windows.Forms.RadioButton()
        Me.rbPeakDemandLimit = New System.Windows.Forms.RadioButton()
        Me.lblAcLoadSupportkW = New System.Windows.Forms.Label()
        Me.nudMaxSupport = New System.Windows.Forms.NumericUpDown()
        Me.lblAcSourceLimitNotice = New System.Windows.Forms.Label()
        Me.lblGridInputLimit = New System.Windows.Forms.Label()
        Me.lblGridInputLimitkW = New System.Windows.Forms.Label()
        Me.nudGridInputLimit = New System.Windows.Forms.NumericUpDown()
        Me.lblGenSize = New System.Windows.Forms.Label()
        Me.lblGenSizekVA = New System.Windows.Forms.Label()
        Me.nudGenSize = New System.Windows.Forms.NumericUpDown()
        Me.lblAdvancedSite = New System.Windows.Forms.Label()
        Me.cbDontDisplay = New System.Windows.Forms.CheckBox()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Panel0 = New System.Windows.Forms.Panel()
        Me.lblFirmwareUpdate = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tmrRefreshUSB = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelCC = New System.Windows.Forms.Panel()
        Me.lblUserAccessPassword = New System.Windows.Forms.Label()
        Me.tbUserAccessPassword = New System.Windows.Forms.TextBox()
        Me.btnConnectSend = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblStepCC = New System.Windows.Forms.Label()
        Me.lblSaveSite = New System.Windows.Forms.Label()
        Me.lblConnectNonUSB = New System.Windows.Forms.Label()
        Me.lblConnectUSB = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblConnection = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rtbNextAction = New System.Windows.Forms.RichTextBox()
        Me.lblStep10 = New System.Windows.Forms.Label()
        Me.lblMinConfigRequired = New System.Windows.Forms.Label()
        Me.PanelFU = New System.Windows.Forms.Panel()
        Me.lblDCMustBeOnFU = New System.Windows.Forms.Label()
        Me.cbUSBDevicesFU = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblUserAccessPasswordFU = New System.Windows.Forms.Label()
        Me.tbUserAccessPasswordFU = New System.Windows.Forms.TextBox()
        Me.btnConnectAndUpdate = New System.Windows.Forms.Button()
        Me.lblStepFU = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.gbACGridInvertersPerPhase = New System.Windows.Forms.GroupBox()
        Me.nudNoKacosL4 = New System.Windows.Forms.NumericUpDown()
        Me.nudNoKacosL3 = New System.Windows.Forms.NumericUpDown()
        Me.nudNoKacosL2 = New System.Windows.Forms.NumericUpDown()
        Me.lblNoKacosL4 = New System.Windows.Forms.Label()
        Me.lblNoKacosL3 = New System.Windows.Forms.Label()
        Me.lblNoKacosL2 = New System.Windows.Forms.Label()
        Me.lblNoKacosL1 = New System.Windows.Forms.Label()
        Me.gbACGridPhases = New System.Windows.Forms.GroupBox()
        Me.lblACPhaseThree = New System.Windows.Forms.Label()
        Me.rbACPhaseSingle = New System.Windows.Forms.RadioButton()
        Me.rbACPhaseThree = New System.Windows.Forms.RadioButton()
        Me.gbACGridInverterFamily = New System.Windows.Forms.GroupBox()
        Me.gbACKacoYearOfManufacture = New System.Windows.Forms.GroupBox()
        Me.rbACKaco2014 = New System.Windows.Forms.RadioButton()
        Me.rbACKaco2013 = New System.Windows.Forms.RadioButton()
        Me.gbACAbb = New System.Windows.Forms.GroupBox()
        Me.rbACAbbUno = New System.Windows.Forms.RadioButton()
        Me.rbACAbbPvi = New System.Windows.Forms.RadioButton()
        Me.rbACGen24 = New System.Windows.Forms.RadioButton()
        Me.lblStep4 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.chkBMSBatteryDischargeSurge = New System.Windows.Forms.CheckBox()
        Me.lblStorm = New System.Windows.Forms.Label()
        Me.chkStorm = New System.Windows.Forms.CheckBox()
        Me.chkAcSourceLimit = New System.Windows.Forms.CheckBox()
        Me.lblExtCTRatio = New System.Windows.Forms.Label()
        Me.nudExtCTRatio = New System.Windows.Forms.NumericUpDown()
        Me.lblAcSourceLimitDesc = New System.Windows.Forms.Label()
        Me.lblExtCTNotice = New System.Windows.Forms.Label()
        Me.lblGridExportLimitNotice = New System.Windows.Forms.Label()
        Me.lblExtCTDesc = New System.Windows.Forms.Label()
        Me.lblExtCT_A5A = New System.Windows.Forms.Label()
        Me.lblGFGB = New System.Windows.Forms.Label()
        Me.chkGFGB = New System.Windows.Forms.CheckBox()
        Me.chkExtCT = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblGridExportLimit = New System.Windows.Forms.Label()
        Me.lblStep6 = New System.Windows.Forms.Label()
        Me.nudGridExportLimit = New System.Windows.Forms.NumericUpDown()
        Me.lblGridExportLimitkW = New System.Windows.Forms.Label()
        Me.rbGenNone = New System.Windows.Forms.RadioButton()
        Me.rbGenManual = New System.Windows.Forms.RadioButton()
        Me.rbGenAuto = New System.Windows.Forms.RadioButton()
        Me.nudGenStartSoC = New System.Windows.Forms.NumericUpDown()
        Me.nudGenStopSoC = New System.Windows.Forms.NumericUpDown()
        Me.gbGenLockout = New System.Windows.Forms.GroupBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.nudGenLockoutOverrideStartSoC = New System.Windows.Forms.NumericUpDown()
        Me.dtpGenLockoutStopHour = New System.Windows.Forms.DateTimePicker()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.dtpGenLockoutStartHour = New System.Windows.Forms.DateTimePicker()
        Me.nudGen_LowBatteryToStartGenNoLoad = New System.Windows.Forms.NumericUpDown()
        Me.nudGenLockoutOverrideStopSoC = New System.Windows.Forms.NumericUpDown()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.nudGen_LowBatteryToStartGenFullLoad = New System.Windows.Forms.NumericUpDown()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.chkGenLockout = New System.Windows.Forms.CheckBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.lblDisclaimer = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rtbSummary = New System.Windows.Forms.RichTextBox()
        Me.lblStep9 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblGeneratorIsSinglePhase = New System.Windows.Forms.Label()
        Me.chkGeneratorIsSinglePhase = New System.Windows.Forms.CheckBox()
        Me.lblAcCoupledPowerReductionFromAcSourceDesc = New System.Windows.Forms.Label()
        Me.nudAcCoupledPowerReductionFromAcSource = New System.Windows.Forms.NumericUpDown()
        Me.lblAcCoupledPowerReductionFromAcSource = New System.Windows.Forms.Label()
        Me.lblGeneratorUndersize = New System.Windows.Forms.Label()
        Me.lblGenRecommendedOffGrid = New System.Windows.Forms.Label()
        Me.lblAcCoupledPowerReductionFromAcSourceKW = New System.Windows.Forms.Label()
        Me.lblStep7 = New System.Windows.Forms.Label()
        Me.lblGenRecommendedSize = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.lblGen4 = New System.Windows.Forms.Label()
        Me.lblGen1 = New System.Windows.Forms.Label()
        Me.lblGen2 = New System.Windows.Forms.Label()
        Me.lblGen3 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.gbPeriodicCharge = New System.Windows.Forms.GroupBox()
        Me.rbPeriodicChargeEqualise = New System.Windows.Forms.RadioButton()
        Me.rbPeriodicChargeFloat = New System.Windows.Forms.RadioButton()
        Me.lblPeriodicChargeDays = New System.Windows.Forms.Label()
        Me.nudPeriodicChargeDays = New System.Windows.Forms.NumericUpDown()
        Me.lblPeriodicCharge2 = New System.Windows.Forms.Label()
        Me.lblPeriodicCharge = New System.Windows.Forms.Label()
        Me.chkPeriodicCharge = New System.Windows.Forms.CheckBox()
        Me.lblStep8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel5A = New System.Windows.Forms.Panel()
        Me.rbSolarHybrid = New System.Windows.Forms.RadioButton()
        Me.cbRegion = New System.Windows.Forms.ComboBox()
        Me.lblRegion = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblStandalone = New System.Windows.Forms.Label()
        Me.rbStandalone = New System.Windows.Forms.RadioButton()
        Me.lblStep5A = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.gbModel.SuspendLayout()
        Me.gbMultiPhase.SuspendLayout()
        CType(Me.nudInvertersPerPhase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.gbSoC.SuspendLayout()
        CType(Me.nudSupportSoC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudShutdownSoC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBatteryConfig.SuspendLayout()
        CType(Me.nudBatteryCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBatteryType.SuspendLayout()
        Me.PanelBatteryConfig.SuspendLayout()
        CType(Me.nudBattCapacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudChargePercent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.nudDCShuntVolts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDCShuntAmps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMpptNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNoKacos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.nudMaxSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridInputLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGenSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel0.SuspendLayout()
        Me.PanelCC.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.PanelFU.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.gbACGridInvertersPerPhase.SuspendLayout()
        CType(Me.nudNoKacosL4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNoKacosL3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNoKacosL2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbACGridPhases.SuspendLayout()
        Me.gbACGridInverterFamily.SuspendLayout()
        Me.gbACKacoYearOfManufacture.SuspendLayout()
        Me.gbACAbb.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.nudExtCTRatio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridExportLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGenStartSoC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGenStopSoC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGenLockout.SuspendLayout()
        CType(Me.nudGenLockoutOverrideStartSoC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGen_LowBatteryToStartGenNoLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGenLockoutOverrideStopSoC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGen_LowBatteryToStartGenFullLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.nudAcCoupledPowerReductionFromAcSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.gbPeriodicCharge.SuspendLayout()
        CType(Me.nudPeriodicChargeDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5A.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSiteWiz
        '
        Me.lblSiteWiz.AutoSize = True
        Me.lblSiteWiz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiteWiz.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblSiteWiz.Location = New System.Drawing.Point(10, 10)
        Me.lblSiteWiz.Name = "lblSiteWiz"
        Me.lblSiteWiz.Size = New System.Drawing.Size(194, 16)
        Me.lblSiteWiz.TabIndex = 0
        Me.lblSiteWiz.Text = "Site Configuration Wizard..."
        '
        'lblOpenSite
        '
        Me.lblOpenSite.AutoSize = True
        Me.lblOpenSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenSite.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblOpenSite.Location = New System.Drawing.Point(10, 55)
        Me.lblOpenSite.Name = "lblOpenSite"
        Me.lblOpenSite.Size = New System.Drawing.Size(176, 16)
        Me.lblOpenSite.TabIndex = 1
        Me.lblOpenSite.Text = "Open Existing Site File..."
        '
        'lblRecentSites
        '
        Me.lblRecentSites.AutoSize = True
        Me.lblRecentSites.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecentSites.Location = New System.Drawing.Point(10, 190)
        Me.lblRecentSites.Name = "lblRecentSites"
        Me.lblRecentSites.Size = New System.Drawing.Size(105, 20)
        Me.lblRecentSites.TabIndex = 2
        Me.lblRecentSites.Text = "Recent Sites:"
        '
        'SiteFile0
        '
        Me.SiteFile0.AutoSize = True
        Me.SiteFile0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFile0.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SiteFile0.Location = New System.Drawing.Point(45, 240)
        Me.SiteFile0.Name = "SiteFile0"
        Me.SiteFile0.Size = New System.Drawing.Size(36, 13)
        Me.SiteFile0.TabIndex = 3
        Me.SiteFile0.Text = "Site0"
        '
        'lblHeading
        '
        Me.lblHeading.AutoSize = True
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Location = New System.Drawing.Point(42, 9)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(321, 31)
        Me.lblHeading.TabIndex = 4
        Me.lblHeading.Text = "Site Configuration Wizard"
        Me.lblHeading.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.gbModel)
        Me.Panel1.Controls.Add(Me.gbMultiPhase)
        Me.Panel1.Controls.Add(Me.tbSiteName)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblStep1)
        Me.Panel1.Location = New System.Drawing.Point(454, PylonUS_MaxDevices)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 450)
        Me.Panel1.TabIndex = 3
        '
        'gbModel
        '
        Me.gbModel.Controls.Add(Me.Label13)
        Me.gbModel.Controls.Add(Me.rbUSBConfig)
        Me.gbModel.Controls.Add(Me.lblDCMustBeOn)
        Me.gbModel.Controls.Add(Me.lblSpproModel)
        Me.gbModel.Controls.Add(Me.cbUSBdevices)
        Me.gbModel.Controls.Add(Me.cbInverterModels)
        Me.gbModel.Controls.Add(Me.lblDetectedUSB)
        Me.gbModel.Controls.Add(Me.rbManualConfig)
        Me.gbModel.Location = New System.Drawing.Point(10, 230)
        Me.gbModel.Name = "gbModel"
        Me.gbModel.Size = New System.Drawing.Size(380, 204)
        Me.gbModel.TabIndex = 14
        Me.gbModel.TabStop = False
        Me.gbModel.Text = "Model"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(7, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(355, 26)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Plug the inverter into the computer via the provided USB lead, or continue" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to set up a " & _
            "configuration manually and connect to the inverter later."
        '
        'rbUSBConfig
        '
        Me.rbUSBConfig.AutoSize = True
        Me.rbUSBConfig.Checked = True
        Me.rbUSBConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUSBConfig.Location = New System.Drawing.Point(10, 59)
        Me.rbUSBConfig.Name = "rbUSBConfig"
        Me.rbUSBConfig.Size = New System.Drawing.Size(199, 17)
        Me.rbUSBConfig.TabIndex = 4
        Me.rbUSBConfig.TabStop = True
        Me.rbUSBConfig.Text = "Select a detected USB Device"
        Me.rbUSBConfig.UseVisualStyleBackColor = True
        '
        'lblDCMustBeOn
        '
        Me.lblDCMustBeOn.AutoSize = True
        Me.lblDCMustBeOn.ForeColor = System.Drawing.Color.Red
        Me.lblDCMustBeOn.Location = New System.Drawing.Point(240, PylonUSC_MaxDevices)
        Me.lblDCMustBeOn.Name = "lblDCMustBeOn"
        Me.lblDCMustBeOn.Size = New System.Drawing.Size(136, 26)
        Me.lblDCMustBeOn.TabIndex = 10
        Me.lblDCMustBeOn.Text = "DC supply must be on for" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "USB device to be detected"
        Me.lblDCMustBeOn.Visible = False
        '
        'lblSpproModel
        '
        Me.lblSpproModel.AutoSize = True
        Me.lblSpproModel.Location = New System.Drawing.Point(31, 159)
        Me.lblSpproModel.Name = "lblSpproModel"
        Me.lblSpproModel.Size = New System.Drawing.Size(79, 13)
        Me.lblSpproModel.TabIndex = 1
        Me.lblSpproModel.Text = "SP PRO Model"
        '
        'cbUSBdevices
        '
        Me.cbUSBdevices.FormattingEnabled = True
        Me.cbUSBdevices.Location = New System.Drawing.Point(34, 97)
        Me.cbUSBdevices.Name = "cbUSBdevices"
        Me.cbUSBdevices.Size = New System.Drawing.Size(203, 21)
        Me.cbUSBdevices.TabIndex = 5
        Me.cbUSBdevices.Text = NoDevicesText
        '
        'cbInverterModels
        '
        Me.cbInverterModels.FormattingEnabled = True
        Me.cbInverterModels.Items.AddRange(New Object() {"SPLC1200", "SPLC1202", "SPMC1201", "SPMC240", "SPMC241", "SPMC480", "SPMC481", "SPMC482"})
        Me.cbInverterModels.Location = New System.Drawing.Point(116, 156)
        Me.cbInverterModels.Name = "cbInverterModels"
        Me.cbInverterModels.Size = New System.Drawing.Size(GenZ_MaxDevices, 21)
        Me.cbInverterModels.TabIndex = 7
        Me.cbInverterModels.Text = ComboSelectText
        '
        'lblDetectedUSB
        '
        Me.lblDetectedUSB.AutoSize = True
        Me.lblDetectedUSB.Location = New System.Drawing.Point(31, 79)
        Me.lblDetectedUSB.Name = "lblDetectedUSB"
        Me.lblDetectedUSB.Size = New System.Drawing.Size(282, 13)
        Me.lblDetectedUSB.TabIndex = 3
        Me.lblDetectedUSB.Text = "The following devices have been detected on a USB port:"
        '
        'rbManualConfig
        '
        Me.rbManualConfig.AutoSize = True
        Me.rbManualConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbManualConfig.Location = New System.Drawing.Point(10, 134)
        Me.rbManualConfig.Name = "rbManualConfig"
        Me.rbManualConfig.Size = New System.Drawing.Size(145, 17)
        Me.rbManualConfig.TabIndex = 6
        Me.rbManualConfig.Text = "Manual Configuration"
        Me.rbManualConfig.UseVisualStyleBackColor = True
        '
        'gbMultiPhase
        '
        Me.gbMultiPhase.Controls.Add(Me.chkGridIsSinglePhase)
        Me.gbMultiPhase.Controls.Add(Me.lblInvertersPerPhase)
        Me.gbMultiPhase.Controls.Add(Me.nudInvertersPerPhase)
        Me.gbMultiPhase.Controls.Add(Me.rbMultiPhase)
        Me.gbMultiPhase.Controls.Add(Me.rbSingle)
        Me.gbMultiPhase.Controls.Add(Me.cbMultiPhase)
        Me.gbMultiPhase.Location = New System.Drawing.Point(10, GenZ_MaxDevices)
        Me.gbMultiPhase.Name = "gbMultiPhase"
        Me.gbMultiPhase.Size = New System.Drawing.Size(380, 125)
        Me.gbMultiPhase.TabIndex = 13
        Me.gbMultiPhase.TabStop = False
        Me.gbMultiPhase.Text = "Single or Multi Phase system"
        '
        'chkGridIsSinglePhase
        '
        Me.chkGridIsSinglePhase.AutoSize = True
        Me.chkGridIsSinglePhase.Location = New System.Drawing.Point(34, 103)
        Me.chkGridIsSinglePhase.Name = "chkGridIsSinglePhase"
        Me.chkGridIsSinglePhase.Size = New System.Drawing.Size(234, 17)
        Me.chkGridIsSinglePhase.TabIndex = 6
        Me.chkGridIsSinglePhase.Text = "AC Source is a single phase grid connection"
        Me.chkGridIsSinglePhase.UseVisualStyleBackColor = True
        '
        'lblInvertersPerPhase
        '
        Me.lblInvertersPerPhase.AutoSize = True
        Me.lblInvertersPerPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvertersPerPhase.Location = New System.Drawing.Point(245, 54)
        Me.lblInvertersPerPhase.Name = "lblInvertersPerPhase"
        Me.lblInvertersPerPhase.Size = New System.Drawing.Size(117, 13)
        Me.lblInvertersPerPhase.TabIndex = 5
        Me.lblInvertersPerPhase.Text = "Inverters per phase"
        Me.lblInvertersPerPhase.Visible = False
        '
        'nudInvertersPerPhase
        '
        Me.nudInvertersPerPhase.Location = New System.Drawing.Point(248, 75)
        Me.nudInvertersPerPhase.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nudInvertersPerPhase.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInvertersPerPhase.Name = "nudInvertersPerPhase"
        Me.nudInvertersPerPhase.Size = New System.Drawing.Size(54, 20)
        Me.nudInvertersPerPhase.TabIndex = 4
        Me.nudInvertersPerPhase.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInvertersPerPhase.Visible = False
        '
        'rbMultiPhase
        '
        Me.rbMultiPhase.AutoSize = True
        Me.rbMultiPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbMultiPhase.Location = New System.Drawing.Point(10, 52)
        Me.rbMultiPhase.Name = "rbMultiPhase"
        Me.rbMultiPhase.Size = New System.Drawing.Size(135, 17)
        Me.rbMultiPhase.TabIndex = 2
        Me.rbMultiPhase.Text = "Powerchain System"
        Me.rbMultiPhase.UseVisualStyleBackColor = True
        '
        'rbSingle
        '
        Me.rbSingle.AutoSize = True
        Me.rbSingle.Checked = True
        Me.rbSingle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSingle.Location = New System.Drawing.Point(10, 19)
        Me.rbSingle.Name = "rbSingle"
        Me.rbSingle.Size = New System.Drawing.Size(108, 17)
        Me.rbSingle.TabIndex = 1
        Me.rbSingle.TabStop = True
        Me.rbSingle.Text = "Single Inverter"
        Me.rbSingle.UseVisualStyleBackColor = True
        '
        'cbMultiPhase
        '
        Me.cbMultiPhase.Enabled = False
        Me.cbMultiPhase.FormattingEnabled = True
        Me.cbMultiPhase.Items.AddRange(New Object() {"Three Phase", "Split Phase (180°)"})
        Me.cbMultiPhase.Location = New System.Drawing.Point(34, 75)
        Me.cbMultiPhase.Name = "cbMultiPhase"
        Me.cbMultiPhase.Size = New System.Drawing.Size(151, 21)
        Me.cbMultiPhase.TabIndex = 3
        Me.cbMultiPhase.Text = ComboSelectText
        '
        'tbSiteName
        '
        Me.tbSiteName.Location = New System.Drawing.Point(13, 69)
        Me.tbSiteName.MaxLength = 40
        Me.tbSiteName.Name = "tbSiteName"
        Me.tbSiteName.Size = New System.Drawing.Size(257, 20)
        Me.tbSiteName.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, PylonUS_MaxDevices)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(142, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Give the site a unique name."
        '
        'lblStep1
        '
        Me.lblStep1.AutoSize = True
        Me.lblStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1.Location = New System.Drawing.Point(3, 10)
        Me.lblStep1.Name = "lblStep1"
        Me.lblStep1.Size = New System.Drawing.Size(210, 20)
        Me.lblStep1.TabIndex = 2
        Me.lblStep1.Text = "New Site Connection Details"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.gbSoC)
        Me.Panel2.Controls.Add(Me.gbBatteryConfig)
        Me.Panel2.Controls.Add(Me.lblStep2)
        Me.Panel2.Location = New System.Drawing.Point(860, PylonUS_MaxDevices)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(400, 450)
        Me.Panel2.TabIndex = 5
        '
        'gbSoC
        '
        Me.gbSoC.Controls.Add(Me.tbShutdownCapacity)
        Me.gbSoC.Controls.Add(Me.tbSupportCapacity)
        Me.gbSoC.Controls.Add(Me.lblShutdownCapacity)
        Me.gbSoC.Controls.Add(Me.lblSupportCapacity)
        Me.gbSoC.Controls.Add(Me.lblSupportSoC)
        Me.gbSoC.Controls.Add(Me.Label34)
        Me.gbSoC.Controls.Add(Me.lblShutdownSoC)
        Me.gbSoC.Controls.Add(Me.nudSupportSoC)
        Me.gbSoC.Controls.Add(Me.Label31)
        Me.gbSoC.Controls.Add(Me.nudShutdownSoC)
        Me.gbSoC.Location = New System.Drawing.Point(10, 314)
        Me.gbSoC.Name = "gbSoC"
        Me.gbSoC.Size = New System.Drawing.Size(380, 120)
        Me.gbSoC.TabIndex = 11
        Me.gbSoC.TabStop = False
        Me.gbSoC.Text = "State Of Charge"
        '
        'tbShutdownCapacity
        '
        Me.tbShutdownCapacity.Location = New System.Drawing.Point(125, 87)
        Me.tbShutdownCapacity.Name = "tbShutdownCapacity"
        Me.tbShutdownCapacity.ReadOnly = True
        Me.tbShutdownCapacity.Size = New System.Drawing.Size(69, 20)
        Me.tbShutdownCapacity.TabIndex = 8
        Me.tbShutdownCapacity.Text = "0 kWh"
        '
        'tbSupportCapacity
        '
        Me.tbSupportCapacity.Location = New System.Drawing.Point(125, 37)
        Me.tbSupportCapacity.Name = "tbSupportCapacity"
        Me.tbSupportCapacity.ReadOnly = True
        Me.tbSupportCapacity.Size = New System.Drawing.Size(69, 20)
        Me.tbSupportCapacity.TabIndex = 8
        Me.tbSupportCapacity.Text = "0 kWh"
        '
        'lblShutdownCapacity
        '
        Me.lblShutdownCapacity.AutoSize = True
        Me.lblShutdownCapacity.Location = New System.Drawing.Point(MaxChargePercentLithium, 90)
        Me.lblShutdownCapacity.Name = "lblShutdownCapacity"
        Me.lblShutdownCapacity.Size = New System.Drawing.Size(151, 13)
        Me.lblShutdownCapacity.TabIndex = 3
        Me.lblShutdownCapacity.Text = "Extra Backup Battery Capacity"
        Me.ToolTip1.SetToolTip(Me.lblShutdownCapacity, "Extra backup battery capacity during a grid outage or when the generator fails to " & _
                "start.")
        '
        'lblSupportCapacity
        '
        Me.lblSupportCapacity.AutoSize = True
        Me.lblSupportCapacity.Location = New System.Drawing.Point(MaxChargePercentLithium, 40)
        Me.lblSupportCapacity.Name = "lblSupportCapacity"
        Me.lblSupportCapacity.Size = New System.Drawing.Size(124, 13)
        Me.lblSupportCapacity.TabIndex = 3
        Me.lblSupportCapacity.Text = "Support Battery Capacity"
        '
        'lblSupportSoC
        '
        Me.lblSupportSoC.AutoSize = True
        Me.lblSupportSoC.Location = New System.Drawing.Point(26, 20)
        Me.lblSupportSoC.Name = "lblSupportSoC"
        Me.lblSupportSoC.Size = New System.Drawing.Size(249, 13)
        Me.lblSupportSoC.TabIndex = 3
        Me.lblSupportSoC.Text = "SoC Support Limit (Generator Start SoC for Off Grid)"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(88, 89)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(15, 13)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "%"
        '
        'lblShutdownSoC
        '
        Me.lblShutdownSoC.AutoSize = True
        Me.lblShutdownSoC.Location = New System.Drawing.Point(26, 69)
        Me.lblShutdownSoC.Name = "lblShutdownSoC"
        Me.lblShutdownSoC.Size = New System.Drawing.Size(117, 13)
        Me.lblShutdownSoC.TabIndex = 6
        Me.lblShutdownSoC.Text = "Inverter Shutdown SoC"
        '
        'nudSupportSoC
        '
        Me.nudSupportSoC.Location = New System.Drawing.Point(29, 37)
        Me.nudSupportSoC.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.nudSupportSoC.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudSupportSoC.Name = "nudSupportSoC"
        Me.nudSupportSoC.Size = New System.Drawing.Size(54, 20)
        Me.nudSupportSoC.TabIndex = 1
        Me.nudSupportSoC.Value = New Decimal(New Integer() {MaxChargePercentLead, 0, 0, 0})
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(89, 39)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(15, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "%"
        '
        'nudShutdownSoC
        '
        Me.nudShutdownSoC.Location = New System.Drawing.Point(29, 87)
        Me.nudShutdownSoC.Maximum = New Decimal(New Integer() {MaxFilenameDisplayLength, 0, 0, 0})
        Me.nudShutdownSoC.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudShutdownSoC.Name = "nudShutdownSoC"
        Me.nudShutdownSoC.Size = New System.Drawing.Size(54, 20)
        Me.nudShutdownSoC.TabIndex = 2
        Me.nudShutdownSoC.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'gbBatteryConfig
        '
        Me.gbBatteryConfig.Controls.Add(Me.lblBatteryQty)
        Me.gbBatteryConfig.Controls.Add(Me.nudBatteryCount)
        Me.gbBatteryConfig.Controls.Add(Me.lblMinBatteryWarningBatt)
        Me.gbBatteryConfig.Controls.Add(Me.rbMyGrid)
        Me.gbBatteryConfig.Controls.Add(Me.PanelBatteryType)
        Me.gbBatteryConfig.Controls.Add(Me.lblMatch)
        Me.gbBatteryConfig.Controls.Add(Me.Label24)
        Me.gbBatteryConfig.Controls.Add(Me.cbMyGridModel)
        Me.gbBatteryConfig.Controls.Add(Me.rbCustom)
        Me.gbBatteryConfig.Controls.Add(Me.Label16)
        Me.gbBatteryConfig.Location = New System.Drawing.Point(10, 40)
        Me.gbBatteryConfig.Name = "gbBatteryConfig"
        Me.gbBatteryConfig.Size = New System.Drawing.Size(380, 268)
        Me.gbBatteryConfig.TabIndex = 10
        Me.gbBatteryConfig.TabStop = False
        Me.gbBatteryConfig.Text = "Battery Configuration"
        '
        'lblBatteryQty
        '
        Me.lblBatteryQty.AutoSize = True
        Me.lblBatteryQty.Location = New System.Drawing.Point(300, 52)
        Me.lblBatteryQty.Name = "lblBatteryQty"
        Me.lblBatteryQty.Size = New System.Drawing.Size(23, 13)
        Me.lblBatteryQty.TabIndex = 1
        Me.lblBatteryQty.Text = "Qty"
        '
        'nudBatteryCount
        '
        Me.nudBatteryCount.Location = New System.Drawing.Point(329, 49)
        Me.nudBatteryCount.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBatteryCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBatteryCount.Name = "nudBatteryCount"
        Me.nudBatteryCount.Size = New System.Drawing.Size(43, 20)
        Me.nudBatteryCount.TabIndex = 10
        Me.nudBatteryCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBatteryCount.Visible = False
        '
        'lblMinBatteryWarningBatt
        '
        Me.lblMinBatteryWarningBatt.AutoSize = True
        Me.lblMinBatteryWarningBatt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinBatteryWarningBatt.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblMinBatteryWarningBatt.Location = New System.Drawing.Point(26, 73)
        Me.lblMinBatteryWarningBatt.Name = "lblMinBatteryWarningBatt"
        Me.lblMinBatteryWarningBatt.Size = New System.Drawing.Size(320, 16)
        Me.lblMinBatteryWarningBatt.TabIndex = 10
        Me.lblMinBatteryWarningBatt.Text = "At least x battery modules are recommended."
        Me.lblMinBatteryWarningBatt.Visible = False
        '
        'rbMyGrid
        '
        Me.rbMyGrid.AutoSize = True
        Me.rbMyGrid.Checked = True
        Me.rbMyGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbMyGrid.Location = New System.Drawing.Point(10, 20)
        Me.rbMyGrid.Name = "rbMyGrid"
        Me.rbMyGrid.Size = New System.Drawing.Size(296, 17)
        Me.rbMyGrid.TabIndex = 1
        Me.rbMyGrid.TabStop = True
        Me.rbMyGrid.Text = "Standard Battery Configurations and myGrid kits"
        Me.rbMyGrid.UseVisualStyleBackColor = True
        '
        'PanelBatteryType
        '
        Me.PanelBatteryType.Controls.Add(Me.ckBatteryUseMidpoint)
        Me.PanelBatteryType.Controls.Add(Me.PanelBatteryConfig)
        Me.PanelBatteryType.Controls.Add(Me.rbSealed)
        Me.PanelBatteryType.Controls.Add(Me.lblMidpointPrechargeNotice)
        Me.PanelBatteryType.Controls.Add(Me.rbLithium)
        Me.PanelBatteryType.Controls.Add(Me.rbFlooded)
        Me.PanelBatteryType.Location = New System.Drawing.Point(26, 127)
        Me.PanelBatteryType.Name = "PanelBatteryType"
        Me.PanelBatteryType.Size = New System.Drawing.Size(348, 135)
        Me.PanelBatteryType.TabIndex = 2
        '
        'ckBatteryUseMidpoint
        '
        Me.ckBatteryUseMidpoint.AutoSize = True
        Me.ckBatteryUseMidpoint.Location = New System.Drawing.Point(12, 98)
        Me.ckBatteryUseMidpoint.Name = "ckBatteryUseMidpoint"
        Me.ckBatteryUseMidpoint.Size = New System.Drawing.Size(143, 17)
        Me.ckBatteryUseMidpoint.TabIndex = 12
        Me.ckBatteryUseMidpoint.Text = "With Midpoint Monitoring"
        Me.ckBatteryUseMidpoint.UseVisualStyleBackColor = True
        '
        'PanelBatteryConfig
        '
        Me.PanelBatteryConfig.Controls.Add(Me.lblBatteryCapacity)
        Me.PanelBatteryConfig.Controls.Add(Me.Label28)
        Me.PanelBatteryConfig.Controls.Add(Me.tbBattCapacityKWH)
        Me.PanelBatteryConfig.Controls.Add(Me.tbChargeAmps)
        Me.PanelBatteryConfig.Controls.Add(Me.nudBattCapacity)
        Me.PanelBatteryConfig.Controls.Add(Me.nudChargePercent)
        Me.PanelBatteryConfig.Controls.Add(Me.lblMaxChargeA)
        Me.PanelBatteryConfig.Controls.Add(Me.Label27)
        Me.PanelBatteryConfig.Location = New System.Drawing.Point(158, 10)
        Me.PanelBatteryConfig.Name = "PanelBatteryConfig"
        Me.PanelBatteryConfig.Size = New System.Drawing.Size(177, 101)
        Me.PanelBatteryConfig.TabIndex = 8
        '
        'lblBatteryCapacity
        '
        Me.lblBatteryCapacity.AutoSize = True
        Me.lblBatteryCapacity.Location = New System.Drawing.Point(3, 4)
        Me.lblBatteryCapacity.Name = "lblBatteryCapacity"
        Me.lblBatteryCapacity.Size = New System.Drawing.Size(123, 13)
        Me.lblBatteryCapacity.TabIndex = 3
        Me.lblBatteryCapacity.Text = "Battery Capacity at C/10"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(66, 68)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(15, 13)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "%"
        '
        'tbBattCapacityKWH
        '
        Me.tbBattCapacityKWH.Location = New System.Drawing.Point(92, 21)
        Me.tbBattCapacityKWH.Name = "tbBattCapacityKWH"
        Me.tbBattCapacityKWH.ReadOnly = True
        Me.tbBattCapacityKWH.Size = New System.Drawing.Size(69, 20)
        Me.tbBattCapacityKWH.TabIndex = 0
        Me.tbBattCapacityKWH.Text = "14.4 kWh"
        '
        'tbChargeAmps
        '
        Me.tbChargeAmps.Location = New System.Drawing.Point(90, 68)
        Me.tbChargeAmps.Name = "tbChargeAmps"
        Me.tbChargeAmps.ReadOnly = True
        Me.tbChargeAmps.Size = New System.Drawing.Size(71, 20)
        Me.tbChargeAmps.TabIndex = 0
        Me.tbChargeAmps.Text = "120 A"
        '
        'nudBattCapacity
        '
        Me.nudBattCapacity.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBattCapacity.Location = New System.Drawing.Point(6, 22)
        Me.nudBattCapacity.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudBattCapacity.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudBattCapacity.Name = "nudBattCapacity"
        Me.nudBattCapacity.Size = New System.Drawing.Size(54, 20)
        Me.nudBattCapacity.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.nudBattCapacity, "The capacity of the battery, based on the average discharge rate of the system." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If this is unknown, enter capacity" & _
                " at the C10 rate.")
        Me.nudBattCapacity.Value = New Decimal(New Integer() {600, 0, 0, 0})
        '
        'nudChargePercent
        '
        Me.nudChargePercent.DecimalPlaces = 1
        Me.nudChargePercent.Location = New System.Drawing.Point(6, 68)
        Me.nudChargePercent.Maximum = New Decimal(New Integer() {MaxChargePercentLead, 0, 0, 0})
        Me.nudChargePercent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudChargePercent.Name = "nudChargePercent"
        Me.nudChargePercent.Size = New System.Drawing.Size(54, 20)
        Me.nudChargePercent.TabIndex = 1
        Me.nudChargePercent.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblMaxChargeA
        '
        Me.lblMaxChargeA.AutoSize = True
        Me.lblMaxChargeA.Location = New System.Drawing.Point(3, MaxFilenameDisplayLength)
        Me.lblMaxChargeA.Name = "lblMaxChargeA"
        Me.lblMaxChargeA.Size = New System.Drawing.Size(101, 13)
        Me.lblMaxChargeA.TabIndex = 3
        Me.lblMaxChargeA.Text = "Max Charge Current"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(66, 23)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(20, 13)
        Me.Label27.TabIndex = 6
        Me.Label27.Text = "Ah"
        '
        'rbSealed
        '
        Me.rbSealed.AutoSize = True
        Me.rbSealed.Checked = True
        Me.rbSealed.Location = New System.Drawing.Point(12, 6)
        Me.rbSealed.Name = "rbSealed"
        Me.rbSealed.Size = New System.Drawing.Size(109, 17)
        Me.rbSealed.TabIndex = 0
        Me.rbSealed.TabStop = True
        Me.rbSealed.Text = "Sealed Lead Acid"
        Me.rbSealed.UseVisualStyleBackColor = True
        '
        'lblMidpointPrechargeNotice
        '
        Me.lblMidpointPrechargeNotice.AutoSize = True
        Me.lblMidpointPrechargeNotice.Location = New System.Drawing.Point(28, 114)
        Me.lblMidpointPrechargeNotice.Name = "lblMidpointPrechargeNotice"
        Me.lblMidpointPrechargeNotice.Size = New System.Drawing.Size(284, 13)
        Me.lblMidpointPrechargeNotice.TabIndex = 3
        Me.lblMidpointPrechargeNotice.Text = "(All three precharge / battery sense wires must be installed)"
        '
        'rbLithium
        '
        Me.rbLithium.AutoSize = True
        Me.rbLithium.Location = New System.Drawing.Point(12, 52)
        Me.rbLithium.Name = "rbLithium"
        Me.rbLithium.Size = New System.Drawing.Size(102, 17)
        Me.rbLithium.TabIndex = 2
        Me.rbLithium.Text = "Lithium LiFePO4"
        Me.rbLithium.UseVisualStyleBackColor = True
        '
        'rbFlooded
        '
        Me.rbFlooded.AutoSize = True
        Me.rbFlooded.Location = New System.Drawing.Point(12, 29)
        Me.rbFlooded.Name = "rbFlooded"
        Me.rbFlooded.Size = New System.Drawing.Size(114, 17)
        Me.rbFlooded.TabIndex = 1
        Me.rbFlooded.Text = "Flooded Lead Acid"
        Me.rbFlooded.UseVisualStyleBackColor = True
        '
        'lblMatch
        '
        Me.lblMatch.AutoSize = True
        Me.lblMatch.ForeColor = System.Drawing.Color.Red
        Me.lblMatch.Location = New System.Drawing.Point(300, 47)
        Me.lblMatch.Name = "lblMatch"
        Me.lblMatch.Size = New System.Drawing.Size(77, 26)
        Me.lblMatch.TabIndex = 9
        Me.lblMatch.Text = "Does not" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "match inverter!"
        Me.lblMatch.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(26, 112)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(307, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Is the battery a sealed or flooded type? If unsure, select Sealed."
        '
        'cbMyGridModel
        '
        Me.cbMyGridModel.FormattingEnabled = True
        Me.cbMyGridModel.Items.AddRange(New Object() {"MG0240A", "MG0240A-1", "MG0240B", "MG0240B-1", "MG0241A", "MG0241A-1", "MG0241B", "MG0241B-1", "MG0481A", "MG0481A-1", "MG0481B", "MG0481B-1", "MG0482A", "MG0482A-1", "MG0482B", "MG0482B-1", "MG1201A", "MG1201B", "MG1202A", "MG1202B", "MG1202C"})
        Me.cbMyGridModel.Location = New System.Drawing.Point(80, 49)
        Me.cbMyGridModel.Name = "cbMyGridModel"
        Me.cbMyGridModel.Size = New System.Drawing.Size(217, 21)
        Me.cbMyGridModel.TabIndex = 1
        Me.cbMyGridModel.Text = ComboSelectText
        '
        'rbCustom
        '
        Me.rbCustom.AutoSize = True
        Me.rbCustom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCustom.Location = New System.Drawing.Point(10, 90)
        Me.rbCustom.Name = "rbCustom"
        Me.rbCustom.Size = New System.Drawing.Size(189, 17)
        Me.rbCustom.TabIndex = 2
        Me.rbCustom.Text = "Custom Battery Configuration"
        Me.rbCustom.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(26, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Model No"
        '
        'lblStep2
        '
        Me.lblStep2.AutoSize = True
        Me.lblStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2.Location = New System.Drawing.Point(3, 10)
        Me.lblStep2.Name = "lblStep2"
        Me.lblStep2.Size = New System.Drawing.Size(208, 20)
        Me.lblStep2.TabIndex = 2
        Me.lblStep2.Text = "Select Battery Configuration"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.lblMaxDCManaged)
        Me.Panel3.Controls.Add(Me.lblMaxDC)
        Me.Panel3.Controls.Add(Me.Label35)
        Me.Panel3.Controls.Add(Me.rbACGeneric)
        Me.Panel3.Controls.Add(Me.lblDCShuntV)
        Me.Panel3.Controls.Add(Me.lblDCShuntA)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.lblNoOfMppt)
        Me.Panel3.Controls.Add(Me.Label37)
        Me.Panel3.Controls.Add(Me.nudDCShuntVolts)
        Me.Panel3.Controls.Add(Me.nudDCShuntAmps)
        Me.Panel3.Controls.Add(Me.rbNoRenew)
        Me.Panel3.Controls.Add(Me.nudMpptNumber)
        Me.Panel3.Controls.Add(Me.rbDC)
        Me.Panel3.Controls.Add(Me.rbACManaged)
        Me.Panel3.Controls.Add(Me.lblMaxGeneric)
        Me.Panel3.Controls.Add(Me.rbDCManaged)
        Me.Panel3.Controls.Add(Me.lblStep3)
        Me.Panel3.Location = New System.Drawing.Point(1266, PylonUS_MaxDevices)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(400, 450)
        Me.Panel3.TabIndex = 5
        '
        'lblMaxDCManaged
        '
        Me.lblMaxDCManaged.AutoSize = True
        Me.lblMaxDCManaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxDCManaged.ForeColor = System.Drawing.Color.Blue
        Me.lblMaxDCManaged.Location = New System.Drawing.Point(26, 261)
        Me.lblMaxDCManaged.Name = "lblMaxDCManaged"
        Me.lblMaxDCManaged.Size = New System.Drawing.Size(341, 32)
        Me.lblMaxDCManaged.TabIndex = 10
        Me.lblMaxDCManaged.Text = "Maximum usable PV solar: x kW." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Limited by XX XXX capacity plus ch" & _
            "arge current)"
        Me.lblMaxDCManaged.Visible = False
        '
        'lblMaxDC
        '
        Me.lblMaxDC.AutoSize = True
        Me.lblMaxDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxDC.ForeColor = System.Drawing.Color.Blue
        Me.lblMaxDC.Location = New System.Drawing.Point(26, 361)
        Me.lblMaxDC.Name = "lblMaxDC"
        Me.lblMaxDC.Size = New System.Drawing.Size(323, 32)
        Me.lblMaxDC.TabIndex = 10
        Me.lblMaxDC.Text = "Maximum allowable PV solar array size: x kW." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Limited by charge current)"
        Me.lblMaxDC.Visible = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(192, 338)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(22, 13)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "mV"
        '
        'rbACGeneric
        '
        Me.rbACGeneric.AutoSize = True
        Me.rbACGeneric.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACGeneric.Location = New System.Drawing.Point(10, 115)
        Me.rbACGeneric.Name = "rbACGeneric"
        Me.rbACGeneric.Size = New System.Drawing.Size(280, 17)
        Me.rbACGeneric.TabIndex = 2
        Me.rbACGeneric.Text = "Generic AC Coupled Solar (Solar Hybrid only)"
        Me.rbACGeneric.UseVisualStyleBackColor = True
        '
        'lblDCShuntV
        '
        Me.lblDCShuntV.AutoSize = True
        Me.lblDCShuntV.Location = New System.Drawing.Point(128, 320)
        Me.lblDCShuntV.Name = "lblDCShuntV"
        Me.lblDCShuntV.Size = New System.Drawing.Size(92, 13)
        Me.lblDCShuntV.TabIndex = 7
        Me.lblDCShuntV.Text = "DC Shunt Voltage"
        '
        'lblDCShuntA
        '
        Me.lblDCShuntA.AutoSize = True
        Me.lblDCShuntA.Location = New System.Drawing.Point(26, 320)
        Me.lblDCShuntA.Name = "lblDCShuntA"
        Me.lblDCShuntA.Size = New System.Drawing.Size(90, 13)
        Me.lblDCShuntA.TabIndex = 7
        Me.lblDCShuntA.Text = "DC Shunt Current"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(26, 80)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(188, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Details will be entered in the next step."
        '
        'lblNoOfMppt
        '
        Me.lblNoOfMppt.AutoSize = True
        Me.lblNoOfMppt.Location = New System.Drawing.Point(26, 220)
        Me.lblNoOfMppt.Name = "lblNoOfMppt"
        Me.lblNoOfMppt.Size = New System.Drawing.Size(PylonUSC_MaxDevices, 13)
        Me.lblNoOfMppt.TabIndex = 7
        Me.lblNoOfMppt.Text = "Number of devices"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(92, 338)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(33, 13)
        Me.Label37.TabIndex = 6
        Me.Label37.Text = "Amps"
        '
        'nudDCShuntVolts
        '
        Me.nudDCShuntVolts.Increment = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudDCShuntVolts.Location = New System.Drawing.Point(131, 336)
        Me.nudDCShuntVolts.Minimum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudDCShuntVolts.Name = "nudDCShuntVolts"
        Me.nudDCShuntVolts.Size = New System.Drawing.Size(54, 20)
        Me.nudDCShuntVolts.TabIndex = 3
        Me.nudDCShuntVolts.Value = New Decimal(New Integer() {75, 0, 0, 0})
        '
        'nudDCShuntAmps
        '
        Me.nudDCShuntAmps.Increment = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudDCShuntAmps.Location = New System.Drawing.Point(29, 336)
        Me.nudDCShuntAmps.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudDCShuntAmps.Minimum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudDCShuntAmps.Name = "nudDCShuntAmps"
        Me.nudDCShuntAmps.Size = New System.Drawing.Size(54, 20)
        Me.nudDCShuntAmps.TabIndex = 3
        Me.nudDCShuntAmps.Value = New Decimal(New Integer() {MaxChargePercentLithium, 0, 0, 0})
        '
        'rbNoRenew
        '
        Me.rbNoRenew.AutoSize = True
        Me.rbNoRenew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbNoRenew.Location = New System.Drawing.Point(10, 400)
        Me.rbNoRenew.Name = "rbNoRenew"
        Me.rbNoRenew.Size = New System.Drawing.Size(114, 17)
        Me.rbNoRenew.TabIndex = 6
        Me.rbNoRenew.Text = "No Renewables"
        Me.rbNoRenew.UseVisualStyleBackColor = True
        '
        'nudMpptNumber
        '
        Me.nudMpptNumber.Location = New System.Drawing.Point(29, 236)
        Me.nudMpptNumber.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudMpptNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMpptNumber.Name = "nudMpptNumber"
        Me.nudMpptNumber.Size = New System.Drawing.Size(54, 20)
        Me.nudMpptNumber.TabIndex = 3
        Me.nudMpptNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbDC
        '
        Me.rbDC.AutoSize = True
        Me.rbDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDC.Location = New System.Drawing.Point(10, 295)
        Me.rbDC.Name = "rbDC"
        Me.rbDC.Size = New System.Drawing.Size(163, 17)
        Me.rbDC.TabIndex = 3
        Me.rbDC.Text = "Unmanaged DC Coupled"
        Me.rbDC.UseVisualStyleBackColor = True
        '
        'rbACManaged
        '
        Me.rbACManaged.AutoSize = True
        Me.rbACManaged.Checked = True
        Me.rbACManaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACManaged.Location = New System.Drawing.Point(10, 55)
        Me.rbACManaged.Name = "rbACManaged"
        Me.rbACManaged.Size = New System.Drawing.Size(234, 17)
        Me.rbACManaged.TabIndex = 1
        Me.rbACManaged.TabStop = True
        Me.rbACManaged.Text = "Managed AC Coupled Solar Inverters"
        Me.rbACManaged.UseVisualStyleBackColor = True
        '
        'lblMaxGeneric
        '
        Me.lblMaxGeneric.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxGeneric.ForeColor = System.Drawing.Color.Blue
        Me.lblMaxGeneric.Location = New System.Drawing.Point(26, 135)
        Me.lblMaxGeneric.Name = "lblMaxGeneric"
        Me.lblMaxGeneric.Size = New System.Drawing.Size(353, MaxFilenameDisplayLength)
        Me.lblMaxGeneric.TabIndex = 3
        Me.lblMaxGeneric.Text = "The total rated AC power output of these inverters must not exceed xx kW." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Limited" & _
            " by)"
        Me.lblMaxGeneric.Visible = False
        '
        'rbDCManaged
        '
        Me.rbDCManaged.AutoSize = True
        Me.rbDCManaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDCManaged.Location = New System.Drawing.Point(10, 195)
        Me.rbDCManaged.Name = "rbDCManaged"
        Me.rbDCManaged.Size = New System.Drawing.Size(148, 17)
        Me.rbDCManaged.TabIndex = 3
        Me.rbDCManaged.Text = "Managed DC Coupled"
        Me.rbDCManaged.UseVisualStyleBackColor = True
        '
        'lblStep3
        '
        Me.lblStep3.AutoSize = True
        Me.lblStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep3.Location = New System.Drawing.Point(3, 10)
        Me.lblStep3.Name = "lblStep3"
        Me.lblStep3.Size = New System.Drawing.Size(170, 20)
        Me.lblStep3.TabIndex = 2
        Me.lblStep3.Text = "Source of Renewables"
        '
        'lblAcManagedPhaseError
        '
        Me.lblAcManagedPhaseError.AutoSize = True
        Me.lblAcManagedPhaseError.ForeColor = System.Drawing.Color.Red
        Me.lblAcManagedPhaseError.Location = New System.Drawing.Point(24, 122)
        Me.lblAcManagedPhaseError.Name = "lblAcManagedPhaseError"
        Me.lblAcManagedPhaseError.Size = New System.Drawing.Size(115, 39)
        Me.lblAcManagedPhaseError.TabIndex = 7
        Me.lblAcManagedPhaseError.Text = "There must be at least" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "one solar inverter on at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "least one phase."
        Me.lblAcManagedPhaseError.Visible = False
        '
        'rbACSelectSun
        '
        Me.rbACSelectSun.AutoSize = True
        Me.rbACSelectSun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACSelectSun.Location = New System.Drawing.Point(10, 261)
        Me.rbACSelectSun.Name = "rbACSelectSun"
        Me.rbACSelectSun.Size = New System.Drawing.Size(83, 17)
        Me.rbACSelectSun.TabIndex = 1
        Me.rbACSelectSun.Text = "SelectSun"
        Me.rbACSelectSun.UseVisualStyleBackColor = True
        '
        'rbACFronius
        '
        Me.rbACFronius.AutoSize = True
        Me.rbACFronius.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACFronius.Location = New System.Drawing.Point(10, 117)
        Me.rbACFronius.Name = "rbACFronius"
        Me.rbACFronius.Size = New System.Drawing.Size(145, 17)
        Me.rbACFronius.TabIndex = 1
        Me.rbACFronius.Text = "Fronius SnapINverter"
        Me.rbACFronius.UseVisualStyleBackColor = True
        '
        'rbACKaco
        '
        Me.rbACKaco.AutoSize = True
        Me.rbACKaco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACKaco.Location = New System.Drawing.Point(10, 163)
        Me.rbACKaco.Name = "rbACKaco"
        Me.rbACKaco.Size = New System.Drawing.Size(111, 17)
        Me.rbACKaco.TabIndex = 1
        Me.rbACKaco.Text = "KACO Powador"
        Me.rbACKaco.UseVisualStyleBackColor = True
        '
        'rbACAbb
        '
        Me.rbACAbb.AutoSize = True
        Me.rbACAbb.Checked = True
        Me.rbACAbb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACAbb.Location = New System.Drawing.Point(10, 19)
        Me.rbACAbb.Name = "rbACAbb"
        Me.rbACAbb.Size = New System.Drawing.Size(101, 17)
        Me.rbACAbb.TabIndex = 1
        Me.rbACAbb.TabStop = True
        Me.rbACAbb.Text = "ABB / FIMER"
        Me.rbACAbb.UseVisualStyleBackColor = True
        '
        'nudNoKacos
        '
        Me.nudNoKacos.Location = New System.Drawing.Point(59, 18)
        Me.nudNoKacos.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudNoKacos.Name = "nudNoKacos"
        Me.nudNoKacos.Size = New System.Drawing.Size(54, 20)
        Me.nudNoKacos.TabIndex = 1
        Me.nudNoKacos.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblMaxACManaged
        '
        Me.lblMaxACManaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxACManaged.ForeColor = System.Drawing.Color.Blue
        Me.lblMaxACManaged.Location = New System.Drawing.Point(26, 339)
        Me.lblMaxACManaged.Name = "lblMaxACManaged"
        Me.lblMaxACManaged.Size = New System.Drawing.Size(353, PylonUSC_MaxDevices)
        Me.lblMaxACManaged.TabIndex = 9
        Me.lblMaxACManaged.Text = resources.GetString("lblMaxACManaged.Text")
        Me.lblMaxACManaged.Visible = False
        '
        'SiteFile1
        '
        Me.SiteFile1.AutoSize = True
        Me.SiteFile1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFile1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SiteFile1.Location = New System.Drawing.Point(45, 285)
        Me.SiteFile1.Name = "SiteFile1"
        Me.SiteFile1.Size = New System.Drawing.Size(36, 13)
        Me.SiteFile1.TabIndex = 4
        Me.SiteFile1.Text = "Site1"
        '
        'SiteFile2
        '
        Me.SiteFile2.AutoSize = True
        Me.SiteFile2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFile2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SiteFile2.Location = New System.Drawing.Point(45, 330)
        Me.SiteFile2.Name = "SiteFile2"
        Me.SiteFile2.Size = New System.Drawing.Size(36, 13)
        Me.SiteFile2.TabIndex = 5
        Me.SiteFile2.Text = "Site2"
        '
        'SiteFile3
        '
        Me.SiteFile3.AutoSize = True
        Me.SiteFile3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFile3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SiteFile3.Location = New System.Drawing.Point(45, 375)
        Me.SiteFile3.Name = "SiteFile3"
        Me.SiteFile3.Size = New System.Drawing.Size(36, 13)
        Me.SiteFile3.TabIndex = 6
        Me.SiteFile3.Text = "Site3"
        '
        'SiteFile4
        '
        Me.SiteFile4.AutoSize = True
        Me.SiteFile4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFile4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SiteFile4.Location = New System.Drawing.Point(45, 420)
        Me.SiteFile4.Name = "SiteFile4"
        Me.SiteFile4.Size = New System.Drawing.Size(36, 13)
        Me.SiteFile4.TabIndex = 7
        Me.SiteFile4.Text = "Site4"
        '
        'SiteFriendly0
        '
        Me.SiteFriendly0.AutoSize = True
        Me.SiteFriendly0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFriendly0.Location = New System.Drawing.Point(30, 220)
        Me.SiteFriendly0.Name = "SiteFriendly0"
        Me.SiteFriendly0.Size = New System.Drawing.Size(132, 16)
        Me.SiteFriendly0.TabIndex = 2
        Me.SiteFriendly0.Text = "Site 0 Friendly Name"
        '
        'SiteFriendly1
        '
        Me.SiteFriendly1.AutoSize = True
        Me.SiteFriendly1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFriendly1.Location = New System.Drawing.Point(30, 265)
        Me.SiteFriendly1.Name = "SiteFriendly1"
        Me.SiteFriendly1.Size = New System.Drawing.Size(132, 16)
        Me.SiteFriendly1.TabIndex = 3
        Me.SiteFriendly1.Text = "Site 1 Friendly Name"
        '
        'SiteFriendly2
        '
        Me.SiteFriendly2.AutoSize = True
        Me.SiteFriendly2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFriendly2.Location = New System.Drawing.Point(30, 310)
        Me.SiteFriendly2.Name = "SiteFriendly2"
        Me.SiteFriendly2.Size = New System.Drawing.Size(132, 16)
        Me.SiteFriendly2.TabIndex = 4
        Me.SiteFriendly2.Text = "Site 2 Friendly Name"
        '
        'SiteFriendly3
        '
        Me.SiteFriendly3.AutoSize = True
        Me.SiteFriendly3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFriendly3.Location = New System.Drawing.Point(30, 355)
        Me.SiteFriendly3.Name = "SiteFriendly3"
        Me.SiteFriendly3.Size = New System.Drawing.Size(129, 16)
        Me.SiteFriendly3.TabIndex = 5
        Me.SiteFriendly3.Text = "Site3 Friendly Name"
        '
        'SiteFriendly4
        '
        Me.SiteFriendly4.AutoSize = True
        Me.SiteFriendly4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFriendly4.Location = New System.Drawing.Point(30, 400)
        Me.SiteFriendly4.Name = "SiteFriendly4"
        Me.SiteFriendly4.Size = New System.Drawing.Size(129, 16)
        Me.SiteFriendly4.TabIndex = 6
        Me.SiteFriendly4.Text = "Site4 Friendly Name"
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.chkWeeklyRecharge)
        Me.Panel5.Controls.Add(Me.lblSelfConsumeNotice)
        Me.Panel5.Controls.Add(Me.lblBackupPowerNotice)
        Me.Panel5.Controls.Add(Me.lblMinBatteryWarningApplication)
        Me.Panel5.Controls.Add(Me.lblOffGridNotice)
        Me.Panel5.Controls.Add(Me.dtpRechargeTime)
        Me.Panel5.Controls.Add(Me.lblStep5)
        Me.Panel5.Controls.Add(Me.Label11)
        Me.Panel5.Controls.Add(Me.cbRechargeDay)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.lblBackupPower)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Controls.Add(Me.rbSelfConsume)
        Me.Panel5.Controls.Add(Me.rbBackupPower)
        Me.Panel5.Controls.Add(Me.lblMaxSupport)
        Me.Panel5.Controls.Add(Me.rbOffGrid)
        Me.Panel5.Controls.Add(Me.rbPeakDemandLimit)
        Me.Panel5.Controls.Add(Me.lblAcLoadSupportkW)
        Me.Panel5.Controls.Add(Me.nudMaxSupport)
        Me.Panel5.Location = New System.Drawing.Point(2078, PylonUS_MaxDevices)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(400, 450)
        Me.Panel5.TabIndex = 5
        '
        'chkWeeklyRecharge
        '
        Me.chkWeeklyRecharge.AutoSize = True
        Me.chkWeeklyRecharge.Location = New System.Drawing.Point(213, 113)
        Me.chkWeeklyRecharge.Name = "chkWeeklyRecharge"
        Me.chkWeeklyRecharge.Size = New System.Drawing.Size(141, 17)
        Me.chkWeeklyRecharge.TabIndex = 11
        Me.chkWeeklyRecharge.Text = "Weekly 100% Recharge"
        Me.chkWeeklyRecharge.UseVisualStyleBackColor = True
        '
        'lblSelfConsumeNotice
        '
        Me.lblSelfConsumeNotice.AutoSize = True
        Me.lblSelfConsumeNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelfConsumeNotice.ForeColor = System.Drawing.Color.Blue
        Me.lblSelfConsumeNotice.Location = New System.Drawing.Point(26, 160)
        Me.lblSelfConsumeNotice.Name = "lblSelfConsumeNotice"
        Me.lblSelfConsumeNotice.Size = New System.Drawing.Size(333, 16)
        Me.lblSelfConsumeNotice.TabIndex = 10
        Me.lblSelfConsumeNotice.Text = "Default support limit based on battery capacity."
        Me.lblSelfConsumeNotice.Visible = False
        '
        'lblBackupPowerNotice
        '
        Me.lblBackupPowerNotice.AutoSize = True
        Me.lblBackupPowerNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackupPowerNotice.ForeColor = System.Drawing.Color.Blue
        Me.lblBackupPowerNotice.Location = New System.Drawing.Point(26, 240)
        Me.lblBackupPowerNotice.Name = "lblBackupPowerNotice"
        Me.lblBackupPowerNotice.Size = New System.Drawing.Size(237, 16)
        Me.lblBackupPowerNotice.TabIndex = 10
        Me.lblBackupPowerNotice.Text = "Total backup capacity is xx.x kW."
        Me.lblBackupPowerNotice.Visible = False
        '
        'lblMinBatteryWarningApplication
        '
        Me.lblMinBatteryWarningApplication.AutoSize = True
        Me.lblMinBatteryWarningApplication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinBatteryWarningApplication.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblMinBatteryWarningApplication.Location = New System.Drawing.Point(27, 419)
        Me.lblMinBatteryWarningApplication.Name = "lblMinBatteryWarningApplication"
        Me.lblMinBatteryWarningApplication.Size = New System.Drawing.Size(320, 16)
        Me.lblMinBatteryWarningApplication.TabIndex = 10
        Me.lblMinBatteryWarningApplication.Text = "At least x battery modules are recommended."
        Me.lblMinBatteryWarningApplication.Visible = False
        '
        'lblOffGridNotice
        '
        Me.lblOffGridNotice.AutoSize = True
        Me.lblOffGridNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffGridNotice.ForeColor = System.Drawing.Color.Blue
        Me.lblOffGridNotice.Location = New System.Drawing.Point(27, 397)
        Me.lblOffGridNotice.Name = "lblOffGridNotice"
        Me.lblOffGridNotice.Size = New System.Drawing.Size(290, 16)
        Me.lblOffGridNotice.TabIndex = 10
        Me.lblOffGridNotice.Text = "Maximum AC Solar output will be xx.x kW."
        Me.lblOffGridNotice.Visible = False
        '
        'dtpRechargeTime
        '
        Me.dtpRechargeTime.CustomFormat = "h:mm tt"
        Me.dtpRechargeTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRechargeTime.Location = New System.Drawing.Point(303, 134)
        Me.dtpRechargeTime.Name = "dtpRechargeTime"
        Me.dtpRechargeTime.ShowUpDown = True
        Me.dtpRechargeTime.Size = New System.Drawing.Size(73, 20)
        Me.dtpRechargeTime.TabIndex = 3
        Me.dtpRechargeTime.Value = New Date(2014, 4, 22, 16, 0, 0, 0)
        '
        'lblStep5
        '
        Me.lblStep5.AutoSize = True
        Me.lblStep5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5.Location = New System.Drawing.Point(3, 10)
        Me.lblStep5.Name = "lblStep5"
        Me.lblStep5.Size = New System.Drawing.Size(169, 20)
        Me.lblStep5.TabIndex = 2
        Me.lblStep5.Text = "Select Unit Application"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(27, 380)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(227, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Generator details will be entered in a later step."
        '
        'cbRechargeDay
        '
        Me.cbRechargeDay.FormattingEnabled = True
        Me.cbRechargeDay.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cbRechargeDay.Location = New System.Drawing.Point(213, 134)
        Me.cbRechargeDay.Name = "cbRechargeDay"
        Me.cbRechargeDay.Size = New System.Drawing.Size(84, 21)
        Me.cbRechargeDay.TabIndex = 5
        Me.cbRechargeDay.Text = "Sunday"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(26, 290)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(343, 47)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Used to avoid peak supply charges or limit the power drawn from a weak grid." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The value will be entered in a l" & _
            "ater step."
        '
        'lblBackupPower
        '
        Me.lblBackupPower.Location = New System.Drawing.Point(26, 210)
        Me.lblBackupPower.Name = "lblBackupPower"
        Me.lblBackupPower.Size = New System.Drawing.Size(343, 30)
        Me.lblBackupPower.TabIndex = 3
        Me.lblBackupPower.Text = "Keeps battery at 100% to give maximum support during grid failure. Battery is char" & _
            "ged from all available sources."
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(26, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(359, 30)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Uses direct and stored power from renewable sources first, to minimise power take" & _
            "n from the grid."
        '
        'rbSelfConsume
        '
        Me.rbSelfConsume.AutoSize = True
        Me.rbSelfConsume.Checked = True
        Me.rbSelfConsume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSelfConsume.Location = New System.Drawing.Point(10, MaxChargePercentLead)
        Me.rbSelfConsume.Name = "rbSelfConsume"
        Me.rbSelfConsume.Size = New System.Drawing.Size(205, 17)
        Me.rbSelfConsume.TabIndex = 0
        Me.rbSelfConsume.TabStop = True
        Me.rbSelfConsume.Text = "Self-consumption of renewables"
        Me.rbSelfConsume.UseVisualStyleBackColor = True
        '
        'rbBackupPower
        '
        Me.rbBackupPower.AutoSize = True
        Me.rbBackupPower.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbBackupPower.Location = New System.Drawing.Point(10, 190)
        Me.rbBackupPower.Name = "rbBackupPower"
        Me.rbBackupPower.Size = New System.Drawing.Size(106, 17)
        Me.rbBackupPower.TabIndex = 1
        Me.rbBackupPower.Text = "Backup power"
        Me.rbBackupPower.UseVisualStyleBackColor = True
        '
        'lblMaxSupport
        '
        Me.lblMaxSupport.AutoSize = True
        Me.lblMaxSupport.Location = New System.Drawing.Point(26, 116)
        Me.lblMaxSupport.Name = "lblMaxSupport"
        Me.lblMaxSupport.Size = New System.Drawing.Size(174, 13)
        Me.lblMaxSupport.TabIndex = 7
        Me.lblMaxSupport.Text = "AC Load Support Limit, from Battery"
        '
        'rbOffGrid
        '
        Me.rbOffGrid.AutoSize = True
        Me.rbOffGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOffGrid.Location = New System.Drawing.Point(10, 360)
        Me.rbOffGrid.Name = "rbOffGrid"
        Me.rbOffGrid.Size = New System.Drawing.Size(175, 17)
        Me.rbOffGrid.TabIndex = 3
        Me.rbOffGrid.Text = "Off Grid (no grid available)"
        Me.rbOffGrid.UseVisualStyleBackColor = True
        '
        'rbPeakDemandLimit
        '
        Me.rbPeakDemandLimit.AutoSize = True
        Me.rbPeakDemandLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPeakDemandLimit.Location = New System.Drawing.Point(10, 270)
        Me.rbPeakDemandLimit.Name = "rbPeakDemandLimit"
        Me.rbPeakDemandLimit.Size = New System.Drawing.Size(128, 17)
        Me.rbPeakDemandLimit.TabIndex = 2
        Me.rbPeakDemandLimit.Text = "Peak demand limit"
        Me.rbPeakDemandLimit.UseVisualStyleBackColor = True
        '
        'lblAcLoadSupportkW
        '
        Me.lblAcLoadSupportkW.AutoSize = True
        Me.lblAcLoadSupportkW.Location = New System.Drawing.Point(89, 137)
        Me.lblAcLoadSupportkW.Name = "lblAcLoadSupportkW"
        Me.lblAcLoadSupportkW.Size = New System.Drawing.Size(74, 13)
        Me.lblAcLoadSupportkW.TabIndex = 6
        Me.lblAcLoadSupportkW.Text = "kW per phase"
        '
        'nudMaxSupport
        '
        Me.nudMaxSupport.DecimalPlaces = 1
        Me.nudMaxSupport.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudMaxSupport.Location = New System.Drawing.Point(29, 134)
        Me.nudMaxSupport.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudMaxSupport.Name = "nudMaxSupport"
        Me.nudMaxSupport.Size = New System.Drawing.Size(54, 20)
        Me.nudMaxSupport.TabIndex = 4
        Me.nudMaxSupport.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblAcSourceLimitNotice
        '
        Me.lblAcSourceLimitNotice.AutoSize = True
        Me.lblAcSourceLimitNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAcSourceLimitNotice.ForeColor = System.Drawing.Color.Blue
        Me.lblAcSourceLimitNotice.Location = New System.Drawing.Point(30, 390)
        Me.lblAcSourceLimitNotice.Name = "lblAcSourceLimitNotice"
        Me.lblAcSourceLimitNotice.Size = New System.Drawing.Size(272, 16)
        Me.lblAcSourceLimitNotice.TabIndex = 10
        Me.lblAcSourceLimitNotice.Text = "Load power must be less than xx.x kW."
        Me.lblAcSourceLimitNotice.Visible = False
        '
        'lblGridInputLimit
        '
        Me.lblGridInputLimit.AutoSize = True
        Me.lblGridInputLimit.Location = New System.Drawing.Point(30, 344)
        Me.lblGridInputLimit.Name = "lblGridInputLimit"
        Me.lblGridInputLimit.Size = New System.Drawing.Size(109, 13)
        Me.lblGridInputLimit.TabIndex = 7
        Me.lblGridInputLimit.Text = "Max Grid Input Power"
        '
        'lblGridInputLimitkW
        '
        Me.lblGridInputLimitkW.AutoSize = True
        Me.lblGridInputLimitkW.Location = New System.Drawing.Point(225, 343)
        Me.lblGridInputLimitkW.Name = "lblGridInputLimitkW"
        Me.lblGridInputLimitkW.Size = New System.Drawing.Size(74, 13)
        Me.lblGridInputLimitkW.TabIndex = 6
        Me.lblGridInputLimitkW.Text = "kW per phase"
        '
        'nudGridInputLimit
        '
        Me.nudGridInputLimit.DecimalPlaces = 1
        Me.nudGridInputLimit.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGridInputLimit.Location = New System.Drawing.Point(165, 341)
        Me.nudGridInputLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGridInputLimit.Name = "nudGridInputLimit"
        Me.nudGridInputLimit.Size = New System.Drawing.Size(54, 20)
        Me.nudGridInputLimit.TabIndex = 6
        Me.nudGridInputLimit.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'lblGenSize
        '
        Me.lblGenSize.AutoSize = True
        Me.lblGenSize.Location = New System.Drawing.Point(10, 206)
        Me.lblGenSize.Name = "lblGenSize"
        Me.lblGenSize.Size = New System.Drawing.Size(80, 13)
        Me.lblGenSize.TabIndex = 7
        Me.lblGenSize.Text = "Generator Size:"
        '
        'lblGenSizekVA
        '
        Me.lblGenSizekVA.AutoSize = True
        Me.lblGenSizekVA.Location = New System.Drawing.Point(156, 206)
        Me.lblGenSizekVA.Name = "lblGenSizekVA"
        Me.lblGenSizekVA.Size = New System.Drawing.Size(97, 13)
        Me.lblGenSizekVA.TabIndex = 6
        Me.lblGenSizekVA.Text = "kVA [Three Phase]"
        '
        'nudGenSize
        '
        Me.nudGenSize.DecimalPlaces = 1
        Me.nudGenSize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGenSize.Location = New System.Drawing.Point(PylonUSC_MaxDevices, 203)
        Me.nudGenSize.Minimum = New Decimal(New Integer() {2, 0, 0, 65536})
        Me.nudGenSize.Name = "nudGenSize"
        Me.nudGenSize.Size = New System.Drawing.Size(54, 20)
        Me.nudGenSize.TabIndex = 8
        Me.nudGenSize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblAdvancedSite
        '
        Me.lblAdvancedSite.AutoSize = True
        Me.lblAdvancedSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdvancedSite.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblAdvancedSite.Location = New System.Drawing.Point(10, GenZ_MaxDevices)
        Me.lblAdvancedSite.Name = "lblAdvancedSite"
        Me.lblAdvancedSite.Size = New System.Drawing.Size(173, 16)
        Me.lblAdvancedSite.TabIndex = 2
        Me.lblAdvancedSite.Text = "Advanced Configuration"
        '
        'cbDontDisplay
        '
        Me.cbDontDisplay.AutoSize = True
        Me.cbDontDisplay.Location = New System.Drawing.Point(16, 521)
        Me.cbDontDisplay.Name = "cbDontDisplay"
        Me.cbDontDisplay.Size = New System.Drawing.Size(218, 17)
        Me.cbDontDisplay.TabIndex = 0
        Me.cbDontDisplay.Text = "Do not show Easy Start Guide on startup"
        Me.cbDontDisplay.UseVisualStyleBackColor = True
        '
        'btnPrev
        '
        Me.btnPrev.Location = New System.Drawing.Point(292, 509)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(75, 23)
        Me.btnPrev.TabIndex = 2
        Me.btnPrev.Text = "Previous"
        Me.btnPrev.UseVisualStyleBackColor = True
        Me.btnPrev.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(373, 509)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.Visible = False
        '
        'Panel0
        '
        Me.Panel0.Controls.Add(Me.lblFirmwareUpdate)
        Me.Panel0.Controls.Add(Me.Label17)
        Me.Panel0.Controls.Add(Me.lblSiteWiz)
        Me.Panel0.Controls.Add(Me.lblOpenSite)
        Me.Panel0.Controls.Add(Me.lblAdvancedSite)
        Me.Panel0.Controls.Add(Me.SiteFriendly4)
        Me.Panel0.Controls.Add(Me.lblRecentSites)
        Me.Panel0.Controls.Add(Me.SiteFriendly3)
        Me.Panel0.Controls.Add(Me.SiteFile0)
        Me.Panel0.Controls.Add(Me.SiteFriendly2)
        Me.Panel0.Controls.Add(Me.SiteFile1)
        Me.Panel0.Controls.Add(Me.Label18)
        Me.Panel0.Controls.Add(Me.Label2)
        Me.Panel0.Controls.Add(Me.Label1)
        Me.Panel0.Controls.Add(Me.SiteFriendly1)
        Me.Panel0.Controls.Add(Me.SiteFile2)
        Me.Panel0.Controls.Add(Me.SiteFriendly0)
        Me.Panel0.Controls.Add(Me.SiteFile3)
        Me.Panel0.Controls.Add(Me.SiteFile4)
        Me.Panel0.Location = New System.Drawing.Point(PylonUS_MaxDevices, PylonUS_MaxDevices)
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(400, 450)
        Me.Panel0.TabIndex = 5
        '
        'lblFirmwareUpdate
        '
        Me.lblFirmwareUpdate.AutoSize = True
        Me.lblFirmwareUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareUpdate.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblFirmwareUpdate.Location = New System.Drawing.Point(11, 145)
        Me.lblFirmwareUpdate.Name = "lblFirmwareUpdate"
        Me.lblFirmwareUpdate.Size = New System.Drawing.Size(138, 16)
        Me.lblFirmwareUpdate.TabIndex = 8
        Me.lblFirmwareUpdate.Text = "Firmware Update..."
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(31, 165)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(275, 13)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Quick connect via a USB cable, to update firmware only."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(30, 120)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(173, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "A new blank site and configuration."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(MaxChargePercentLithium, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "This will open in advanced configuration."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(339, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Creates a new site connection, helping you to configure basic settings."
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(211, 509)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False
        '
        'tmrRefreshUSB
        '
        Me.tmrRefreshUSB.Interval = 1000
        '
        'PanelCC
        '
        Me.PanelCC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelCC.Controls.Add(Me.lblUserAccessPassword)
        Me.PanelCC.Controls.Add(Me.tbUserAccessPassword)
        Me.PanelCC.Controls.Add(Me.btnConnectSend)
        Me.PanelCC.Controls.Add(Me.btnSave)
        Me.PanelCC.Controls.Add(Me.lblStepCC)
        Me.PanelCC.Controls.Add(Me.lblSaveSite)
        Me.PanelCC.Controls.Add(Me.lblConnectNonUSB)
        Me.PanelCC.Controls.Add(Me.lblConnectUSB)
        Me.PanelCC.Controls.Add(Me.Label7)
        Me.PanelCC.Controls.Add(Me.lblConnection)
        Me.PanelCC.Location = New System.Drawing.Point(2890, PylonUS_MaxDevices)
        Me.PanelCC.Name = "PanelCC"
        Me.PanelCC.Size = New System.Drawing.Size(400, 450)
        Me.PanelCC.TabIndex = 11
        '
        'lblUserAccessPassword
        '
        Me.lblUserAccessPassword.AutoSize = True
        Me.lblUserAccessPassword.Enabled = False
        Me.lblUserAccessPassword.Location = New System.Drawing.Point(33, 287)
        Me.lblUserAccessPassword.Name = "lblUserAccessPassword"
        Me.lblUserAccessPassword.Size = New System.Drawing.Size(119, 13)
        Me.lblUserAccessPassword.TabIndex = 5
        Me.lblUserAccessPassword.Text = "User Access Password:"
        '
        'tbUserAccessPassword
        '
        Me.tbUserAccessPassword.Enabled = False
        Me.tbUserAccessPassword.Location = New System.Drawing.Point(158, 284)
        Me.tbUserAccessPassword.Name = "tbUserAccessPassword"
        Me.tbUserAccessPassword.Size = New System.Drawing.Size(204, 20)
        Me.tbUserAccessPassword.TabIndex = 4
        '
        'btnConnectSend
        '
        Me.btnConnectSend.Enabled = False
        Me.btnConnectSend.Location = New System.Drawing.Point(36, 315)
        Me.btnConnectSend.Name = "btnConnectSend"
        Me.btnConnectSend.Size = New System.Drawing.Size(113, 23)
        Me.btnConnectSend.TabIndex = 3
        Me.btnConnectSend.Text = "Connect and Send"
        Me.btnConnectSend.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(36, 116)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 23)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblStepCC
        '
        Me.lblStepCC.AutoSize = True
        Me.lblStepCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepCC.Location = New System.Drawing.Point(3, 10)
        Me.lblStepCC.Name = "lblStepCC"
        Me.lblStepCC.Size = New System.Drawing.Size(177, 20)
        Me.lblStepCC.TabIndex = 2
        Me.lblStepCC.Text = "Connect and Configure:"
        '
        'lblSaveSite
        '
        Me.lblSaveSite.AutoSize = True
        Me.lblSaveSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveSite.Location = New System.Drawing.Point(13, MaxChargePercentLead)
        Me.lblSaveSite.Name = "lblSaveSite"
        Me.lblSaveSite.Size = New System.Drawing.Size(170, 13)
        Me.lblSaveSite.TabIndex = 3
        Me.lblSaveSite.Text = "Save Site and Configuration:"
        '
        'lblConnectNonUSB
        '
        Me.lblConnectNonUSB.Location = New System.Drawing.Point(33, 351)
        Me.lblConnectNonUSB.Name = "lblConnectNonUSB"
        Me.lblConnectNonUSB.Size = New System.Drawing.Size(343, 85)
        Me.lblConnectNonUSB.TabIndex = 3
        Me.lblConnectNonUSB.Text = resources.GetString("lblConnectNonUSB.Text")
        '
        'lblConnectUSB
        '
        Me.lblConnectUSB.Location = New System.Drawing.Point(33, 180)
        Me.lblConnectUSB.Name = "lblConnectUSB"
        Me.lblConnectUSB.Size = New System.Drawing.Size(343, 93)
        Me.lblConnectUSB.TabIndex = 3
        Me.lblConnectUSB.Text = resources.GetString("lblConnectUSB.Text")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(33, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(343, 26)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "The site folder must be saved on your computer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This gives you a place to keep con" & _
            "figurations and all downloaded data."
        '
        'lblConnection
        '
        Me.lblConnection.AutoSize = True
        Me.lblConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnection.Location = New System.Drawing.Point(13, 160)
        Me.lblConnection.Name = "lblConnection"
        Me.lblConnection.Size = New System.Drawing.Size(192, 13)
        Me.lblConnection.TabIndex = 3
        Me.lblConnection.Text = "Connect and send configuration:"
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.Label5)
        Me.Panel10.Controls.Add(Me.rtbNextAction)
        Me.Panel10.Controls.Add(Me.lblStep10)
        Me.Panel10.Location = New System.Drawing.Point(2078, 505)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(400, 450)
        Me.Panel10.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(355, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "A copy of Next Actions will be saved in the folder where you save the site."
        '
        'rtbNextAction
        '
        Me.rtbNextAction.BackColor = System.Drawing.Color.White
        Me.rtbNextAction.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbNextAction.Location = New System.Drawing.Point(0, MaxFilenameDisplayLength)
        Me.rtbNextAction.Name = "rtbNextAction"
        Me.rtbNextAction.ReadOnly = True
        Me.rtbNextAction.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbNextAction.Size = New System.Drawing.Size(399, 399)
        Me.rtbNextAction.TabIndex = 3
        Me.rtbNextAction.Text = ""
        '
        'lblStep10
        '
        Me.lblStep10.AutoSize = True
        Me.lblStep10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep10.Location = New System.Drawing.Point(3, 10)
        Me.lblStep10.Name = "lblStep10"
        Me.lblStep10.Size = New System.Drawing.Size(248, 20)
        Me.lblStep10.TabIndex = 2
        Me.lblStep10.Text = "Next actions after finishing wizard:"
        '
        'lblMinConfigRequired
        '
        Me.lblMinConfigRequired.AutoSize = True
        Me.lblMinConfigRequired.Location = New System.Drawing.Point(13, 505)
        Me.lblMinConfigRequired.Name = "lblMinConfigRequired"
        Me.lblMinConfigRequired.Size = New System.Drawing.Size(127, 13)
        Me.lblMinConfigRequired.TabIndex = 3
        Me.lblMinConfigRequired.Text = "Minimum Config Required"
        Me.lblMinConfigRequired.Visible = False
        '
        'PanelFU
        '
        Me.PanelFU.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelFU.Controls.Add(Me.lblDCMustBeOnFU)
        Me.PanelFU.Controls.Add(Me.cbUSBDevicesFU)
        Me.PanelFU.Controls.Add(Me.Label36)
        Me.PanelFU.Controls.Add(Me.lblUserAccessPasswordFU)
        Me.PanelFU.Controls.Add(Me.tbUserAccessPasswordFU)
        Me.PanelFU.Controls.Add(Me.btnConnectAndUpdate)
        Me.PanelFU.Controls.Add(Me.lblStepFU)
        Me.PanelFU.Controls.Add(Me.Label25)
        Me.PanelFU.Controls.Add(Me.Label32)
        Me.PanelFU.Location = New System.Drawing.Point(2484, 505)
        Me.PanelFU.Name = "PanelFU"
        Me.PanelFU.Size = New System.Drawing.Size(400, 450)
        Me.PanelFU.TabIndex = 12
        '
        'lblDCMustBeOnFU
        '
        Me.lblDCMustBeOnFU.AutoSize = True
        Me.lblDCMustBeOnFU.ForeColor = System.Drawing.Color.Red
        Me.lblDCMustBeOnFU.Location = New System.Drawing.Point(33, 127)
        Me.lblDCMustBeOnFU.Name = "lblDCMustBeOnFU"
        Me.lblDCMustBeOnFU.Size = New System.Drawing.Size(342, 13)
        Me.lblDCMustBeOnFU.TabIndex = 13
        Me.lblDCMustBeOnFU.Text = "The inverter's DC supply must be on for the USB device to be detected"
        Me.lblDCMustBeOnFU.Visible = False
        '
        'cbUSBDevicesFU
        '
        Me.cbUSBDevicesFU.FormattingEnabled = True
        Me.cbUSBDevicesFU.Location = New System.Drawing.Point(36, GenZ_MaxDevices)
        Me.cbUSBDevicesFU.Name = "cbUSBDevicesFU"
        Me.cbUSBDevicesFU.Size = New System.Drawing.Size(223, 21)
        Me.cbUSBDevicesFU.TabIndex = 11
        Me.cbUSBDevicesFU.Text = NoDevicesText
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(33, 80)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(290, 13)
        Me.Label36.TabIndex = 12
        Me.Label36.Text = "The following devices have been detected on a USB cable:"
        '
        'lblUserAccessPasswordFU
        '
        Me.lblUserAccessPasswordFU.AutoSize = True
        Me.lblUserAccessPasswordFU.Enabled = False
        Me.lblUserAccessPasswordFU.Location = New System.Drawing.Point(33, 287)
        Me.lblUserAccessPasswordFU.Name = "lblUserAccessPasswordFU"
        Me.lblUserAccessPasswordFU.Size = New System.Drawing.Size(119, 13)
        Me.lblUserAccessPasswordFU.TabIndex = 5
        Me.lblUserAccessPasswordFU.Text = "User Access Password:"
        '
        'tbUserAccessPasswordFU
        '
        Me.tbUserAccessPasswordFU.Enabled = False
        Me.tbUserAccessPasswordFU.Location = New System.Drawing.Point(158, 284)
        Me.tbUserAccessPasswordFU.Name = "tbUserAccessPasswordFU"
        Me.tbUserAccessPasswordFU.Size = New System.Drawing.Size(204, 20)
        Me.tbUserAccessPasswordFU.TabIndex = 4
        '
        'btnConnectAndUpdate
        '
        Me.btnConnectAndUpdate.Enabled = False
        Me.btnConnectAndUpdate.Location = New System.Drawing.Point(36, 315)
        Me.btnConnectAndUpdate.Name = "btnConnectAndUpdate"
        Me.btnConnectAndUpdate.Size = New System.Drawing.Size(113, 23)
        Me.btnConnectAndUpdate.TabIndex = 3
        Me.btnConnectAndUpdate.Text = "Connect"
        Me.btnConnectAndUpdate.UseVisualStyleBackColor = True
        '
        'lblStepFU
        '
        Me.lblStepFU.AutoSize = True
        Me.lblStepFU.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepFU.Location = New System.Drawing.Point(3, 10)
        Me.lblStepFU.Name = "lblStepFU"
        Me.lblStepFU.Size = New System.Drawing.Size(135, 20)
        Me.lblStepFU.TabIndex = 2
        Me.lblStepFU.Text = "Firmware Update:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(13, MaxChargePercentLead)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 13)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Select USB Device:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(13, 256)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(177, 13)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Connect and update firmware:"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.gbACGridInvertersPerPhase)
        Me.Panel4.Controls.Add(Me.gbACGridPhases)
        Me.Panel4.Controls.Add(Me.lblMaxACManaged)
        Me.Panel4.Controls.Add(Me.gbACGridInverterFamily)
        Me.Panel4.Controls.Add(Me.lblStep4)
        Me.Panel4.Location = New System.Drawing.Point(1672, PylonUS_MaxDevices)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(400, 450)
        Me.Panel4.TabIndex = 5
        '
        'gbACGridInvertersPerPhase
        '
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.lblAcManagedPhaseError)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.nudNoKacosL4)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.nudNoKacosL3)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.nudNoKacosL2)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.lblNoKacosL4)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.lblNoKacosL3)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.lblNoKacosL2)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.lblNoKacosL1)
        Me.gbACGridInvertersPerPhase.Controls.Add(Me.nudNoKacos)
        Me.gbACGridInvertersPerPhase.Location = New System.Drawing.Point(203, 158)
        Me.gbACGridInvertersPerPhase.Name = "gbACGridInvertersPerPhase"
        Me.gbACGridInvertersPerPhase.Size = New System.Drawing.Size(187, 175)
        Me.gbACGridInvertersPerPhase.TabIndex = 22
        Me.gbACGridInvertersPerPhase.TabStop = False
        Me.gbACGridInvertersPerPhase.Text = "Solar Inverters per phase"
        '
        'nudNoKacosL4
        '
        Me.nudNoKacosL4.Location = New System.Drawing.Point(59, 94)
        Me.nudNoKacosL4.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudNoKacosL4.Name = "nudNoKacosL4"
        Me.nudNoKacosL4.Size = New System.Drawing.Size(54, 20)
        Me.nudNoKacosL4.TabIndex = 18
        '
        'nudNoKacosL3
        '
        Me.nudNoKacosL3.Location = New System.Drawing.Point(59, 68)
        Me.nudNoKacosL3.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudNoKacosL3.Name = "nudNoKacosL3"
        Me.nudNoKacosL3.Size = New System.Drawing.Size(54, 20)
        Me.nudNoKacosL3.TabIndex = 18
        '
        'nudNoKacosL2
        '
        Me.nudNoKacosL2.Location = New System.Drawing.Point(59, 44)
        Me.nudNoKacosL2.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudNoKacosL2.Name = "nudNoKacosL2"
        Me.nudNoKacosL2.Size = New System.Drawing.Size(54, 20)
        Me.nudNoKacosL2.TabIndex = 18
        '
        'lblNoKacosL4
        '
        Me.lblNoKacosL4.AutoSize = True
        Me.lblNoKacosL4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoKacosL4.Location = New System.Drawing.Point(21, PylonUSC_MaxDevices)
        Me.lblNoKacosL4.Name = "lblNoKacosL4"
        Me.lblNoKacosL4.Size = New System.Drawing.Size(27, 13)
        Me.lblNoKacosL4.TabIndex = 19
        Me.lblNoKacosL4.Text = "Split"
        '
        'lblNoKacosL3
        '
        Me.lblNoKacosL3.AutoSize = True
        Me.lblNoKacosL3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoKacosL3.Location = New System.Drawing.Point(21, 70)
        Me.lblNoKacosL3.Name = "lblNoKacosL3"
        Me.lblNoKacosL3.Size = New System.Drawing.Size(19, 13)
        Me.lblNoKacosL3.TabIndex = 19
        Me.lblNoKacosL3.Text = "L3"
        '
        'lblNoKacosL2
        '
        Me.lblNoKacosL2.AutoSize = True
        Me.lblNoKacosL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoKacosL2.Location = New System.Drawing.Point(21, 46)
        Me.lblNoKacosL2.Name = "lblNoKacosL2"
        Me.lblNoKacosL2.Size = New System.Drawing.Size(19, 13)
        Me.lblNoKacosL2.TabIndex = 19
        Me.lblNoKacosL2.Text = "L2"
        '
        'lblNoKacosL1
        '
        Me.lblNoKacosL1.AutoSize = True
        Me.lblNoKacosL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoKacosL1.Location = New System.Drawing.Point(21, 20)
        Me.lblNoKacosL1.Name = "lblNoKacosL1"
        Me.lblNoKacosL1.Size = New System.Drawing.Size(19, 13)
        Me.lblNoKacosL1.TabIndex = 19
        Me.lblNoKacosL1.Text = "L1"
        '
        'gbACGridPhases
        '
        Me.gbACGridPhases.Controls.Add(Me.lblACPhaseThree)
        Me.gbACGridPhases.Controls.Add(Me.rbACPhaseSingle)
        Me.gbACGridPhases.Controls.Add(Me.rbACPhaseThree)
        Me.gbACGridPhases.Location = New System.Drawing.Point(203, 40)
        Me.gbACGridPhases.Name = "gbACGridPhases"
        Me.gbACGridPhases.Size = New System.Drawing.Size(187, 114)
        Me.gbACGridPhases.TabIndex = 22
        Me.gbACGridPhases.TabStop = False
        Me.gbACGridPhases.Text = "Solar Inverter number of phases"
        '
        'lblACPhaseThree
        '
        Me.lblACPhaseThree.AutoSize = True
        Me.lblACPhaseThree.Location = New System.Drawing.Point(24, 64)
        Me.lblACPhaseThree.Name = "lblACPhaseThree"
        Me.lblACPhaseThree.Size = New System.Drawing.Size(160, 39)
        Me.lblACPhaseThree.TabIndex = 2
        Me.lblACPhaseThree.Text = "Note: At least 1 Three Phase" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "solar inverter must be configured" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "on the L1 System Manager."
        '
        'rbACPhaseSingle
        '
        Me.rbACPhaseSingle.AutoSize = True
        Me.rbACPhaseSingle.Checked = True
        Me.rbACPhaseSingle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACPhaseSingle.Location = New System.Drawing.Point(6, 19)
        Me.rbACPhaseSingle.Name = "rbACPhaseSingle"
        Me.rbACPhaseSingle.Size = New System.Drawing.Size(87, 17)
        Me.rbACPhaseSingle.TabIndex = 1
        Me.rbACPhaseSingle.TabStop = True
        Me.rbACPhaseSingle.Text = "Single Phase"
        Me.rbACPhaseSingle.UseVisualStyleBackColor = True
        '
        'rbACPhaseThree
        '
        Me.rbACPhaseThree.AutoSize = True
        Me.rbACPhaseThree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACPhaseThree.Location = New System.Drawing.Point(6, 40)
        Me.rbACPhaseThree.Name = "rbACPhaseThree"
        Me.rbACPhaseThree.Size = New System.Drawing.Size(86, 17)
        Me.rbACPhaseThree.TabIndex = 1
        Me.rbACPhaseThree.Text = "Three Phase"
        Me.rbACPhaseThree.UseVisualStyleBackColor = True
        '
        'gbACGridInverterFamily
        '
        Me.gbACGridInverterFamily.Controls.Add(Me.gbACKacoYearOfManufacture)
        Me.gbACGridInverterFamily.Controls.Add(Me.gbACAbb)
        Me.gbACGridInverterFamily.Controls.Add(Me.rbACKaco)
        Me.gbACGridInverterFamily.Controls.Add(Me.rbACGen24)
        Me.gbACGridInverterFamily.Controls.Add(Me.rbACFronius)
        Me.gbACGridInverterFamily.Controls.Add(Me.rbACSelectSun)
        Me.gbACGridInverterFamily.Controls.Add(Me.rbACAbb)
        Me.gbACGridInverterFamily.Location = New System.Drawing.Point(10, 40)
        Me.gbACGridInverterFamily.Name = "gbACGridInverterFamily"
        Me.gbACGridInverterFamily.Size = New System.Drawing.Size(183, 293)
        Me.gbACGridInverterFamily.TabIndex = 17
        Me.gbACGridInverterFamily.TabStop = False
        Me.gbACGridInverterFamily.Text = "Solar Inverter Family"
        '
        'gbACKacoYearOfManufacture
        '
        Me.gbACKacoYearOfManufacture.Controls.Add(Me.rbACKaco2014)
        Me.gbACKacoYearOfManufacture.Controls.Add(Me.rbACKaco2013)
        Me.gbACKacoYearOfManufacture.Location = New System.Drawing.Point(22, 186)
        Me.gbACKacoYearOfManufacture.Name = "gbACKacoYearOfManufacture"
        Me.gbACKacoYearOfManufacture.Size = New System.Drawing.Size(150, 69)
        Me.gbACKacoYearOfManufacture.TabIndex = 15
        Me.gbACKacoYearOfManufacture.TabStop = False
        Me.gbACKacoYearOfManufacture.Text = "KACO Year of Manufacture"
        '
        'rbACKaco2014
        '
        Me.rbACKaco2014.AutoSize = True
        Me.rbACKaco2014.Checked = True
        Me.rbACKaco2014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACKaco2014.Location = New System.Drawing.Point(6, 42)
        Me.rbACKaco2014.Name = "rbACKaco2014"
        Me.rbACKaco2014.Size = New System.Drawing.Size(93, 17)
        Me.rbACKaco2014.TabIndex = 1
        Me.rbACKaco2014.TabStop = True
        Me.rbACKaco2014.Text = "2014 and later"
        Me.rbACKaco2014.UseVisualStyleBackColor = True
        '
        'rbACKaco2013
        '
        Me.rbACKaco2013.AutoSize = True
        Me.rbACKaco2013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACKaco2013.Location = New System.Drawing.Point(6, 19)
        Me.rbACKaco2013.Name = "rbACKaco2013"
        Me.rbACKaco2013.Size = New System.Drawing.Size(101, 17)
        Me.rbACKaco2013.TabIndex = 1
        Me.rbACKaco2013.Text = "2013 and earlier"
        Me.rbACKaco2013.UseVisualStyleBackColor = True
        '
        'gbACAbb
        '
        Me.gbACAbb.Controls.Add(Me.rbACAbbUno)
        Me.gbACAbb.Controls.Add(Me.rbACAbbPvi)
        Me.gbACAbb.Location = New System.Drawing.Point(22, 42)
        Me.gbACAbb.Name = "gbACAbb"
        Me.gbACAbb.Size = New System.Drawing.Size(150, 69)
        Me.gbACAbb.TabIndex = 15
        Me.gbACAbb.TabStop = False
        Me.gbACAbb.Text = "ABB / FIMER Model Series"
        '
        'rbACAbbUno
        '
        Me.rbACAbbUno.AutoSize = True
        Me.rbACAbbUno.Checked = True
        Me.rbACAbbUno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACAbbUno.Location = New System.Drawing.Point(6, 42)
        Me.rbACAbbUno.Name = "rbACAbbUno"
        Me.rbACAbbUno.Size = New System.Drawing.Size(141, 17)
        Me.rbACAbbUno.TabIndex = 1
        Me.rbACAbbUno.TabStop = True
        Me.rbACAbbUno.Text = "UNO DM-TL (PLUS / Q)"
        Me.rbACAbbUno.UseVisualStyleBackColor = True
        '
        'rbACAbbPvi
        '
        Me.rbACAbbPvi.AutoSize = True
        Me.rbACAbbPvi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACAbbPvi.Location = New System.Drawing.Point(6, 19)
        Me.rbACAbbPvi.Name = "rbACAbbPvi"
        Me.rbACAbbPvi.Size = New System.Drawing.Size(42, 17)
        Me.rbACAbbPvi.TabIndex = 1
        Me.rbACAbbPvi.Text = "PVI"
        Me.rbACAbbPvi.UseVisualStyleBackColor = True
        '
        'rbACGen24
        '
        Me.rbACGen24.AutoSize = True
        Me.rbACGen24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbACGen24.Location = New System.Drawing.Point(10, 140)
        Me.rbACGen24.Name = "rbACGen24"
        Me.rbACGen24.Size = New System.Drawing.Size(110, 17)
        Me.rbACGen24.TabIndex = 1
        Me.rbACGen24.Text = "Fronius GEN24"
        Me.rbACGen24.UseVisualStyleBackColor = True
        '
        'lblStep4
        '
        Me.lblStep4.AutoSize = True
        Me.lblStep4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep4.Location = New System.Drawing.Point(3, 10)
        Me.lblStep4.Name = "lblStep4"
        Me.lblStep4.Size = New System.Drawing.Size(272, 20)
        Me.lblStep4.TabIndex = 2
        Me.lblStep4.Text = "Managed AC Coupled Solar Inverters"
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.chkBMSBatteryDischargeSurge)
        Me.Panel6.Controls.Add(Me.lblStorm)
        Me.Panel6.Controls.Add(Me.chkStorm)
        Me.Panel6.Controls.Add(Me.chkAcSourceLimit)
        Me.Panel6.Controls.Add(Me.lblExtCTRatio)
        Me.Panel6.Controls.Add(Me.nudExtCTRatio)
        Me.Panel6.Controls.Add(Me.lblAcSourceLimitDesc)
        Me.Panel6.Controls.Add(Me.lblExtCTNotice)
        Me.Panel6.Controls.Add(Me.lblGridExportLimitNotice)
        Me.Panel6.Controls.Add(Me.lblAcSourceLimitNotice)
        Me.Panel6.Controls.Add(Me.lblExtCTDesc)
        Me.Panel6.Controls.Add(Me.lblExtCT_A5A)
        Me.Panel6.Controls.Add(Me.lblGFGB)
        Me.Panel6.Controls.Add(Me.chkGFGB)
        Me.Panel6.Controls.Add(Me.chkExtCT)
        Me.Panel6.Controls.Add(Me.Label33)
        Me.Panel6.Controls.Add(Me.lblGridExportLimit)
        Me.Panel6.Controls.Add(Me.lblStep6)
        Me.Panel6.Controls.Add(Me.nudGridExportLimit)
        Me.Panel6.Controls.Add(Me.lblGridInputLimit)
        Me.Panel6.Controls.Add(Me.lblGridExportLimitkW)
        Me.Panel6.Controls.Add(Me.nudGridInputLimit)
        Me.Panel6.Controls.Add(Me.lblGridInputLimitkW)
        Me.Panel6.Location = New System.Drawing.Point(454, 505)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(400, 450)
        Me.Panel6.TabIndex = 11
        '
        'chkBMSBatteryDischargeSurge
        '
        Me.chkBMSBatteryDischargeSurge.AutoSize = True
        Me.chkBMSBatteryDischargeSurge.Location = New System.Drawing.Point(13, 227)
        Me.chkBMSBatteryDischargeSurge.Name = "chkBMSBatteryDischargeSurge"
        Me.chkBMSBatteryDischargeSurge.Size = New System.Drawing.Size(258, 17)
        Me.chkBMSBatteryDischargeSurge.TabIndex = 16
        Me.chkBMSBatteryDischargeSurge.Text = "Enable Battery Discharge Surge (Expert use only)"
        Me.chkBMSBatteryDischargeSurge.UseVisualStyleBackColor = True
        '
        'lblStorm
        '
        Me.lblStorm.AutoSize = True
        Me.lblStorm.Location = New System.Drawing.Point(33, 270)
        Me.lblStorm.Name = "lblStorm"
        Me.lblStorm.Size = New System.Drawing.Size(325, 26)
        Me.lblStorm.TabIndex = 15
        Me.lblStorm.Text = "Rapidly charge battery when severe weather threatens grid stability." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The control will be" & _
            " assigned to Digital Input 1."
        '
        'chkStorm
        '
        Me.chkStorm.AutoSize = True
        Me.chkStorm.Location = New System.Drawing.Point(13, 250)
        Me.chkStorm.Name = "chkStorm"
        Me.chkStorm.Size = New System.Drawing.Size(118, 17)
        Me.chkStorm.TabIndex = 14
        Me.chkStorm.Text = "Storm Mode Switch"
        Me.chkStorm.UseVisualStyleBackColor = True
        '
        'chkAcSourceLimit
        '
        Me.chkAcSourceLimit.AutoSize = True
        Me.chkAcSourceLimit.Location = New System.Drawing.Point(13, 300)
        Me.chkAcSourceLimit.Name = "chkAcSourceLimit"
        Me.chkAcSourceLimit.Size = New System.Drawing.Size(101, 17)
        Me.chkAcSourceLimit.TabIndex = 13
        Me.chkAcSourceLimit.Text = "AC Source Limit"
        Me.chkAcSourceLimit.UseVisualStyleBackColor = True
        '
        'lblExtCTRatio
        '
        Me.lblExtCTRatio.AutoSize = True
        Me.lblExtCTRatio.Location = New System.Drawing.Point(30, 119)
        Me.lblExtCTRatio.Name = "lblExtCTRatio"
        Me.lblExtCTRatio.Size = New System.Drawing.Size(128, 13)
        Me.lblExtCTRatio.TabIndex = 7
        Me.lblExtCTRatio.Text = "Current Transformer Ratio"
        '
        'nudExtCTRatio
        '
        Me.nudExtCTRatio.Location = New System.Drawing.Point(165, 116)
        Me.nudExtCTRatio.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudExtCTRatio.Minimum = New Decimal(New Integer() {MaxFilenameDisplayLength, 0, 0, 0})
        Me.nudExtCTRatio.Name = "nudExtCTRatio"
        Me.nudExtCTRatio.Size = New System.Drawing.Size(54, 20)
        Me.nudExtCTRatio.TabIndex = 8
        Me.nudExtCTRatio.Value = New Decimal(New Integer() {MaxChargePercentLithium, 0, 0, 0})
        '
        'lblAcSourceLimitDesc
        '
        Me.lblAcSourceLimitDesc.AutoSize = True
        Me.lblAcSourceLimitDesc.Location = New System.Drawing.Point(30, 320)
        Me.lblAcSourceLimitDesc.Name = "lblAcSourceLimitDesc"
        Me.lblAcSourceLimitDesc.Size = New System.Drawing.Size(251, 13)
        Me.lblAcSourceLimitDesc.TabIndex = 12
        Me.lblAcSourceLimitDesc.Text = "Limit the power drawn from and exported to the grid."
        '
        'lblExtCTNotice
        '
        Me.lblExtCTNotice.AutoSize = True
        Me.lblExtCTNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtCTNotice.ForeColor = System.Drawing.Color.Blue
        Me.lblExtCTNotice.Location = New System.Drawing.Point(30, 139)
        Me.lblExtCTNotice.Name = "lblExtCTNotice"
        Me.lblExtCTNotice.Size = New System.Drawing.Size(238, 16)
        Me.lblExtCTNotice.TabIndex = 10
        Me.lblExtCTNotice.Text = "An External Contactor is required."
        Me.lblExtCTNotice.Visible = False
        '
        'lblGridExportLimitNotice
        '
        Me.lblGridExportLimitNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGridExportLimitNotice.ForeColor = System.Drawing.Color.Blue
        Me.lblGridExportLimitNotice.Location = New System.Drawing.Point(30, 410)
        Me.lblGridExportLimitNotice.Name = "lblGridExportLimitNotice"
        Me.lblGridExportLimitNotice.Size = New System.Drawing.Size(342, 33)
        Me.lblGridExportLimitNotice.TabIndex = 10
        Me.lblGridExportLimitNotice.Text = "Max Grid Export Power cannot be used with Generic AC Solar."
        Me.lblGridExportLimitNotice.Visible = False
        '
        'lblExtCTDesc
        '
        Me.lblExtCTDesc.AutoSize = True
        Me.lblExtCTDesc.Location = New System.Drawing.Point(30, 95)
        Me.lblExtCTDesc.Name = "lblExtCTDesc"
        Me.lblExtCTDesc.Size = New System.Drawing.Size(240, 13)
        Me.lblExtCTDesc.TabIndex = 12
        Me.lblExtCTDesc.Text = "The contactor will be assigned to Relay Output 2."
        '
        'lblExtCT_A5A
        '
        Me.lblExtCT_A5A.AutoSize = True
        Me.lblExtCT_A5A.Location = New System.Drawing.Point(225, 119)
        Me.lblExtCT_A5A.Name = "lblExtCT_A5A"
        Me.lblExtCT_A5A.Size = New System.Drawing.Size(36, 13)
        Me.lblExtCT_A5A.TabIndex = 6
        Me.lblExtCT_A5A.Text = "A : 5A"
        '
        'lblGFGB
        '
        Me.lblGFGB.AutoSize = True
        Me.lblGFGB.Location = New System.Drawing.Point(30, 180)
        Me.lblGFGB.Name = "lblGFGB"
        Me.lblGFGB.Size = New System.Drawing.Size(300, 39)
        Me.lblGFGB.TabIndex = 12
        Me.lblGFGB.Text = "An Auto Start generator is required." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Generator Start control will be assigne" & _
            "d to Relay Output 1." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The changeover contactor will be assigned to Relay Output 3."
        '
        'chkGFGB
        '
        Me.chkGFGB.AutoSize = True
        Me.chkGFGB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGFGB.Location = New System.Drawing.Point(13, 160)
        Me.chkGFGB.Name = "chkGFGB"
        Me.chkGFGB.Size = New System.Drawing.Size(168, 17)
        Me.chkGFGB.TabIndex = 4
        Me.chkGFGB.Text = "Grid Fail Generator Backup kit"
        Me.chkGFGB.UseVisualStyleBackColor = True
        '
        'chkExtCT
        '
        Me.chkExtCT.AutoSize = True
        Me.chkExtCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExtCT.Location = New System.Drawing.Point(13, 75)
        Me.chkExtCT.Name = "chkExtCT"
        Me.chkExtCT.Size = New System.Drawing.Size(167, 17)
        Me.chkExtCT.TabIndex = 4
        Me.chkExtCT.Text = "External AC Source Contactor"
        Me.chkExtCT.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, MaxFilenameDisplayLength)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(228, 13)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "Are any of the following options to be installed?"
        '
        'lblGridExportLimit
        '
        Me.lblGridExportLimit.AutoSize = True
        Me.lblGridExportLimit.Location = New System.Drawing.Point(30, 370)
        Me.lblGridExportLimit.Name = "lblGridExportLimit"
        Me.lblGridExportLimit.Size = New System.Drawing.Size(115, 13)
        Me.lblGridExportLimit.TabIndex = 7
        Me.lblGridExportLimit.Text = "Max Grid Export Power"
        '
        'lblStep6
        '
        Me.lblStep6.AutoSize = True
        Me.lblStep6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep6.Location = New System.Drawing.Point(3, 10)
        Me.lblStep6.Name = "lblStep6"
        Me.lblStep6.Size = New System.Drawing.Size(109, 20)
        Me.lblStep6.TabIndex = 2
        Me.lblStep6.Text = "Extra Options:"
        '
        'nudGridExportLimit
        '
        Me.nudGridExportLimit.DecimalPlaces = 1
        Me.nudGridExportLimit.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGridExportLimit.Location = New System.Drawing.Point(165, 367)
        Me.nudGridExportLimit.Name = "nudGridExportLimit"
        Me.nudGridExportLimit.Size = New System.Drawing.Size(54, 20)
        Me.nudGridExportLimit.TabIndex = 6
        Me.nudGridExportLimit.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'lblGridExportLimitkW
        '
        Me.lblGridExportLimitkW.AutoSize = True
        Me.lblGridExportLimitkW.Location = New System.Drawing.Point(225, 369)
        Me.lblGridExportLimitkW.Name = "lblGridExportLimitkW"
        Me.lblGridExportLimitkW.Size = New System.Drawing.Size(74, 13)
        Me.lblGridExportLimitkW.TabIndex = 6
        Me.lblGridExportLimitkW.Text = "kW per phase"
        '
        'rbGenNone
        '
        Me.rbGenNone.AutoSize = True
        Me.rbGenNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbGenNone.Location = New System.Drawing.Point(13, 68)
        Me.rbGenNone.Name = "rbGenNone"
        Me.rbGenNone.Size = New System.Drawing.Size(101, 17)
        Me.rbGenNone.TabIndex = 15
        Me.rbGenNone.Text = "No Generator"
        Me.rbGenNone.UseVisualStyleBackColor = True
        '
        'rbGenManual
        '
        Me.rbGenManual.AutoSize = True
        Me.rbGenManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbGenManual.Location = New System.Drawing.Point(13, 110)
        Me.rbGenManual.Name = "rbGenManual"
        Me.rbGenManual.Size = New System.Drawing.Size(97, 17)
        Me.rbGenManual.TabIndex = 15
        Me.rbGenManual.Text = "Manual Start"
        Me.rbGenManual.UseVisualStyleBackColor = True
        '
        'rbGenAuto
        '
        Me.rbGenAuto.AutoSize = True
        Me.rbGenAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbGenAuto.Location = New System.Drawing.Point(13, 89)
        Me.rbGenAuto.Name = "rbGenAuto"
        Me.rbGenAuto.Size = New System.Drawing.Size(82, 17)
        Me.rbGenAuto.TabIndex = 15
        Me.rbGenAuto.Text = "Auto Start"
        Me.rbGenAuto.UseVisualStyleBackColor = True
        '
        'nudGenStartSoC
        '
        Me.nudGenStartSoC.Location = New System.Drawing.Point(170, 72)
        Me.nudGenStartSoC.Maximum = New Decimal(New Integer() {97, 0, 0, 0})
        Me.nudGenStartSoC.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudGenStartSoC.Name = "nudGenStartSoC"
        Me.nudGenStartSoC.Size = New System.Drawing.Size(54, 20)
        Me.nudGenStartSoC.TabIndex = 9
        Me.nudGenStartSoC.Value = New Decimal(New Integer() {MaxChargePercentLead, 0, 0, 0})
        '
        'nudGenStopSoC
        '
        Me.nudGenStopSoC.Location = New System.Drawing.Point(296, 72)
        Me.nudGenStopSoC.Minimum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.nudGenStopSoC.Name = "nudGenStopSoC"
        Me.nudGenStopSoC.Size = New System.Drawing.Size(54, 20)
        Me.nudGenStopSoC.TabIndex = 9
        Me.nudGenStopSoC.Value = New Decimal(New Integer() {85, 0, 0, 0})
        '
        'gbGenLockout
        '
        Me.gbGenLockout.Controls.Add(Me.Label73)
        Me.gbGenLockout.Controls.Add(Me.Label26)
        Me.gbGenLockout.Controls.Add(Me.Label45)
        Me.gbGenLockout.Controls.Add(Me.Label15)
        Me.gbGenLockout.Controls.Add(Me.Label50)
        Me.gbGenLockout.Controls.Add(Me.Label29)
        Me.gbGenLockout.Controls.Add(Me.nudGenLockoutOverrideStartSoC)
        Me.gbGenLockout.Controls.Add(Me.dtpGenLockoutStopHour)
        Me.gbGenLockout.Controls.Add(Me.Label46)
        Me.gbGenLockout.Controls.Add(Me.dtpGenLockoutStartHour)
        Me.gbGenLockout.Controls.Add(Me.nudGen_LowBatteryToStartGenNoLoad)
        Me.gbGenLockout.Controls.Add(Me.nudGenLockoutOverrideStopSoC)
        Me.gbGenLockout.Controls.Add(Me.Label43)
        Me.gbGenLockout.Controls.Add(Me.nudGen_LowBatteryToStartGenFullLoad)
        Me.gbGenLockout.Controls.Add(Me.Label47)
        Me.gbGenLockout.Controls.Add(Me.Label48)
        Me.gbGenLockout.Enabled = False
        Me.gbGenLockout.Location = New System.Drawing.Point(10, 287)
        Me.gbGenLockout.Name = "gbGenLockout"
        Me.gbGenLockout.Size = New System.Drawing.Size(380, 147)
        Me.gbGenLockout.TabIndex = 5
        Me.gbGenLockout.TabStop = False
        Me.gbGenLockout.Text = "Lockout Period"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(6, 22)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(182, 13)
        Me.Label73.TabIndex = 12
        Me.Label73.Text = "Avoid running the generator between"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, PylonUS_MaxDevices)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(177, 13)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "The lockout period will be ignored if:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(6, 95)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(119, 13)
        Me.Label45.TabIndex = 12
        Me.Label45.Text = "Battery voltage drops to"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(109, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "or"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(187, 95)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(67, 13)
        Me.Label50.TabIndex = 12
        Me.Label50.Text = "V at no load,"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 70)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(68, 13)
        Me.Label29.TabIndex = 14
        Me.Label29.Text = "SoC drops to"
        '
        'nudGenLockoutOverrideStartSoC
        '
        Me.nudGenLockoutOverrideStartSoC.Location = New System.Drawing.Point(78, 68)
        Me.nudGenLockoutOverrideStartSoC.Maximum = New Decimal(New Integer() {97, 0, 0, 0})
        Me.nudGenLockoutOverrideStartSoC.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGenLockoutOverrideStartSoC.Name = "nudGenLockoutOverrideStartSoC"
        Me.nudGenLockoutOverrideStartSoC.Size = New System.Drawing.Size(54, 20)
        Me.nudGenLockoutOverrideStartSoC.TabIndex = 9
        Me.nudGenLockoutOverrideStartSoC.Value = New Decimal(New Integer() {Discover_MaxDevices, 0, 0, 0})
        '
        'dtpGenLockoutStopHour
        '
        Me.dtpGenLockoutStopHour.CustomFormat = "HH:mm"
        Me.dtpGenLockoutStopHour.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGenLockoutStopHour.Location = New System.Drawing.Point(279, 20)
        Me.dtpGenLockoutStopHour.Name = "dtpGenLockoutStopHour"
        Me.dtpGenLockoutStopHour.ShowUpDown = True
        Me.dtpGenLockoutStopHour.Size = New System.Drawing.Size(54, 20)
        Me.dtpGenLockoutStopHour.TabIndex = 8
        Me.dtpGenLockoutStopHour.Value = New Date(2018, 8, 31, 7, 0, 0, 0)
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(136, 70)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(143, 13)
        Me.Label46.TabIndex = 12
        Me.Label46.Text = "% then run until SoC reaches"
        '
        'dtpGenLockoutStartHour
        '
        Me.dtpGenLockoutStartHour.CustomFormat = "HH:mm"
        Me.dtpGenLockoutStartHour.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGenLockoutStartHour.Location = New System.Drawing.Point(192, 20)
        Me.dtpGenLockoutStartHour.Name = "dtpGenLockoutStartHour"
        Me.dtpGenLockoutStartHour.ShowUpDown = True
        Me.dtpGenLockoutStartHour.Size = New System.Drawing.Size(54, 20)
        Me.dtpGenLockoutStartHour.TabIndex = 8
        Me.dtpGenLockoutStartHour.Value = New Date(2018, 8, 31, 22, 0, 0, 0)
        '
        'nudGen_LowBatteryToStartGenNoLoad
        '
        Me.nudGen_LowBatteryToStartGenNoLoad.DecimalPlaces = 1
        Me.nudGen_LowBatteryToStartGenNoLoad.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGen_LowBatteryToStartGenNoLoad.Location = New System.Drawing.Point(129, 93)
        Me.nudGen_LowBatteryToStartGenNoLoad.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGen_LowBatteryToStartGenNoLoad.Name = "nudGen_LowBatteryToStartGenNoLoad"
        Me.nudGen_LowBatteryToStartGenNoLoad.Size = New System.Drawing.Size(54, 20)
        Me.nudGen_LowBatteryToStartGenNoLoad.TabIndex = 9
        Me.nudGen_LowBatteryToStartGenNoLoad.Value = New Decimal(New Integer() {MaxFilenameDisplayLength, 0, 0, 0})
        '
        'nudGenLockoutOverrideStopSoC
        '
        Me.nudGenLockoutOverrideStopSoC.Location = New System.Drawing.Point(283, 68)
        Me.nudGenLockoutOverrideStopSoC.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGenLockoutOverrideStopSoC.Name = "nudGenLockoutOverrideStopSoC"
        Me.nudGenLockoutOverrideStopSoC.Size = New System.Drawing.Size(54, 20)
        Me.nudGenLockoutOverrideStopSoC.TabIndex = 9
        Me.nudGenLockoutOverrideStopSoC.Value = New Decimal(New Integer() {MaxFilenameDisplayLength, 0, 0, 0})
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(250, 22)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(25, 13)
        Me.Label43.TabIndex = 6
        Me.Label43.Text = "and"
        '
        'nudGen_LowBatteryToStartGenFullLoad
        '
        Me.nudGen_LowBatteryToStartGenFullLoad.DecimalPlaces = 1
        Me.nudGen_LowBatteryToStartGenFullLoad.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGen_LowBatteryToStartGenFullLoad.Location = New System.Drawing.Point(129, 118)
        Me.nudGen_LowBatteryToStartGenFullLoad.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGen_LowBatteryToStartGenFullLoad.Name = "nudGen_LowBatteryToStartGenFullLoad"
        Me.nudGen_LowBatteryToStartGenFullLoad.Size = New System.Drawing.Size(54, 20)
        Me.nudGen_LowBatteryToStartGenFullLoad.TabIndex = 9
        Me.nudGen_LowBatteryToStartGenFullLoad.Value = New Decimal(New Integer() {PylonUS_MaxDevices, 0, 0, 0})
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(340, 70)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(15, 13)
        Me.Label47.TabIndex = 11
        Me.Label47.Text = "%"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(187, 120)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(65, 13)
        Me.Label48.TabIndex = 11
        Me.Label48.Text = "V at full load"
        '
        'chkGenLockout
        '
        Me.chkGenLockout.AutoSize = True
        Me.chkGenLockout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenLockout.Location = New System.Drawing.Point(13, 267)
        Me.chkGenLockout.Name = "chkGenLockout"
        Me.chkGenLockout.Size = New System.Drawing.Size(151, 17)
        Me.chkGenLockout.TabIndex = 4
        Me.chkGenLockout.Text = "Enable Generator Lockout"
        Me.chkGenLockout.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.lblDisclaimer)
        Me.Panel9.Controls.Add(Me.Label4)
        Me.Panel9.Controls.Add(Me.rtbSummary)
        Me.Panel9.Controls.Add(Me.lblStep9)
        Me.Panel9.Location = New System.Drawing.Point(1672, 505)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(400, 450)
        Me.Panel9.TabIndex = 11
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.Location = New System.Drawing.Point(6, 36)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Size = New System.Drawing.Size(389, 70)
        Me.lblDisclaimer.TabIndex = 5
        Me.lblDisclaimer.Text = resources.GetString("lblDisclaimer.Text")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(379, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "A copy of Settings Summary will be saved in the folder where you save the site."
        '
        'rtbSummary
        '
        Me.rtbSummary.BackColor = System.Drawing.Color.White
        Me.rtbSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbSummary.Location = New System.Drawing.Point(0, 124)
        Me.rtbSummary.Name = "rtbSummary"
        Me.rtbSummary.ReadOnly = True
        Me.rtbSummary.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbSummary.Size = New System.Drawing.Size(399, 325)
        Me.rtbSummary.TabIndex = 3
        Me.rtbSummary.Text = ""
        '
        'lblStep9
        '
        Me.lblStep9.AutoSize = True
        Me.lblStep9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep9.Location = New System.Drawing.Point(3, 10)
        Me.lblStep9.Name = "lblStep9"
        Me.lblStep9.Size = New System.Drawing.Size(158, 20)
        Me.lblStep9.TabIndex = 2
        Me.lblStep9.Text = "Summary of settings:"
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.lblGeneratorIsSinglePhase)
        Me.Panel7.Controls.Add(Me.chkGeneratorIsSinglePhase)
        Me.Panel7.Controls.Add(Me.lblAcCoupledPowerReductionFromAcSourceDesc)
        Me.Panel7.Controls.Add(Me.nudAcCoupledPowerReductionFromAcSource)
        Me.Panel7.Controls.Add(Me.lblAcCoupledPowerReductionFromAcSource)
        Me.Panel7.Controls.Add(Me.rbGenNone)
        Me.Panel7.Controls.Add(Me.rbGenManual)
        Me.Panel7.Controls.Add(Me.lblGeneratorUndersize)
        Me.Panel7.Controls.Add(Me.lblGenRecommendedOffGrid)
        Me.Panel7.Controls.Add(Me.rbGenAuto)
        Me.Panel7.Controls.Add(Me.lblAcCoupledPowerReductionFromAcSourceKW)
        Me.Panel7.Controls.Add(Me.lblGenSizekVA)
        Me.Panel7.Controls.Add(Me.lblGenSize)
        Me.Panel7.Controls.Add(Me.nudGenSize)
        Me.Panel7.Controls.Add(Me.lblStep7)
        Me.Panel7.Controls.Add(Me.lblGenRecommendedSize)
        Me.Panel7.Controls.Add(Me.Label84)
        Me.Panel7.Location = New System.Drawing.Point(860, 505)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(400, 450)
        Me.Panel7.TabIndex = 11
        '
        'lblGeneratorIsSinglePhase
        '
        Me.lblGeneratorIsSinglePhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeneratorIsSinglePhase.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblGeneratorIsSinglePhase.Location = New System.Drawing.Point(10, 370)
        Me.lblGeneratorIsSinglePhase.Name = "lblGeneratorIsSinglePhase"
        Me.lblGeneratorIsSinglePhase.Size = New System.Drawing.Size(380, 68)
        Me.lblGeneratorIsSinglePhase.TabIndex = 20
        Me.lblGeneratorIsSinglePhase.Text = "Installer Only Service Settings, Sync L1 Phase Only must be set to 'Enabled xx Xx" & _
            "xxxx Xxxxxx'." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "For Off Grid operation, this generator configurati" & _
            "on is not recommended."
        Me.lblGeneratorIsSinglePhase.Visible = False
        '
        'chkGeneratorIsSinglePhase
        '
        Me.chkGeneratorIsSinglePhase.AutoSize = True
        Me.chkGeneratorIsSinglePhase.Location = New System.Drawing.Point(13, 175)
        Me.chkGeneratorIsSinglePhase.Name = "chkGeneratorIsSinglePhase"
        Me.chkGeneratorIsSinglePhase.Size = New System.Drawing.Size(145, 17)
        Me.chkGeneratorIsSinglePhase.TabIndex = 19
        Me.chkGeneratorIsSinglePhase.Text = "Generator is single phase"
        Me.chkGeneratorIsSinglePhase.UseVisualStyleBackColor = True
        '
        'lblAcCoupledPowerReductionFromAcSourceDesc
        '
        Me.lblAcCoupledPowerReductionFromAcSourceDesc.Location = New System.Drawing.Point(10, 299)
        Me.lblAcCoupledPowerReductionFromAcSourceDesc.Name = "lblAcCoupledPowerReductionFromAcSourceDesc"
        Me.lblAcCoupledPowerReductionFromAcSourceDesc.Size = New System.Drawing.Size(380, 42)
        Me.lblAcCoupledPowerReductionFromAcSourceDesc.TabIndex = 18
        Me.lblAcCoupledPowerReductionFromAcSourceDesc.Text = "The generator may have a minimum load power requirement." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Generator load power" & _
            " will not be reduced below this level by Managed AC Coupled Solar."
        '
        'nudAcCoupledPowerReductionFromAcSource
        '
        Me.nudAcCoupledPowerReductionFromAcSource.DecimalPlaces = 1
        Me.nudAcCoupledPowerReductionFromAcSource.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudAcCoupledPowerReductionFromAcSource.Location = New System.Drawing.Point(217, 343)
        Me.nudAcCoupledPowerReductionFromAcSource.Name = "nudAcCoupledPowerReductionFromAcSource"
        Me.nudAcCoupledPowerReductionFromAcSource.Size = New System.Drawing.Size(54, 20)
        Me.nudAcCoupledPowerReductionFromAcSource.TabIndex = 17
        Me.nudAcCoupledPowerReductionFromAcSource.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAcCoupledPowerReductionFromAcSource
        '
        Me.lblAcCoupledPowerReductionFromAcSource.AutoSize = True
        Me.lblAcCoupledPowerReductionFromAcSource.Location = New System.Drawing.Point(10, 346)
        Me.lblAcCoupledPowerReductionFromAcSource.Name = "lblAcCoupledPowerReductionFromAcSource"
        Me.lblAcCoupledPowerReductionFromAcSource.Size = New System.Drawing.Size(201, 13)
        Me.lblAcCoupledPowerReductionFromAcSource.TabIndex = 16
        Me.lblAcCoupledPowerReductionFromAcSource.Text = "Solar Backoff Generator Minimum Power:"
        '
        'lblGeneratorUndersize
        '
        Me.lblGeneratorUndersize.AutoSize = True
        Me.lblGeneratorUndersize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeneratorUndersize.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblGeneratorUndersize.Location = New System.Drawing.Point(10, 277)
        Me.lblGeneratorUndersize.Name = "lblGeneratorUndersize"
        Me.lblGeneratorUndersize.Size = New System.Drawing.Size(349, 16)
        Me.lblGeneratorUndersize.TabIndex = 10
        Me.lblGeneratorUndersize.Text = "The generator is undersized for this configuration."
        Me.lblGeneratorUndersize.Visible = False
        '
        'lblGenRecommendedOffGrid
        '
        Me.lblGenRecommendedOffGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGenRecommendedOffGrid.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblGenRecommendedOffGrid.Location = New System.Drawing.Point(10, 135)
        Me.lblGenRecommendedOffGrid.Name = "lblGenRecommendedOffGrid"
        Me.lblGenRecommendedOffGrid.Size = New System.Drawing.Size(380, 32)
        Me.lblGenRecommendedOffGrid.TabIndex = 10
        Me.lblGenRecommendedOffGrid.Text = "For Off-Grid operation, an auto-start generator is recommended to avoid loss of p" & _
            "ower."
        Me.lblGenRecommendedOffGrid.Visible = False
        '
        'lblAcCoupledPowerReductionFromAcSourceKW
        '
        Me.lblAcCoupledPowerReductionFromAcSourceKW.AutoSize = True
        Me.lblAcCoupledPowerReductionFromAcSourceKW.Location = New System.Drawing.Point(277, 346)
        Me.lblAcCoupledPowerReductionFromAcSourceKW.Name = "lblAcCoupledPowerReductionFromAcSourceKW"
        Me.lblAcCoupledPowerReductionFromAcSourceKW.Size = New System.Drawing.Size(24, 13)
        Me.lblAcCoupledPowerReductionFromAcSourceKW.TabIndex = 6
        Me.lblAcCoupledPowerReductionFromAcSourceKW.Text = "kW"
        '
        'lblStep7
        '
        Me.lblStep7.AutoSize = True
        Me.lblStep7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep7.Location = New System.Drawing.Point(3, 10)
        Me.lblStep7.Name = "lblStep7"
        Me.lblStep7.Size = New System.Drawing.Size(86, 20)
        Me.lblStep7.TabIndex = 2
        Me.lblStep7.Text = "Generator:"
        '
        'lblGenRecommendedSize
        '
        Me.lblGenRecommendedSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGenRecommendedSize.ForeColor = System.Drawing.Color.Blue
        Me.lblGenRecommendedSize.Location = New System.Drawing.Point(10, 227)
        Me.lblGenRecommendedSize.Name = "lblGenRecommendedSize"
        Me.lblGenRecommendedSize.Size = New System.Drawing.Size(380, MaxFilenameDisplayLength)
        Me.lblGenRecommendedSize.TabIndex = 12
        Me.lblGenRecommendedSize.Text = "For a SPXXXX [in three phase], the suggested" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "generator size is around XXX kVA." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This will r" & _
            "equire a suibly sized external contactor."
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(10, MaxFilenameDisplayLength)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(213, 13)
        Me.Label84.TabIndex = 12
        Me.Label84.Text = "Will this system have a generator attached?"
        '
        'lblGen4
        '
        Me.lblGen4.Location = New System.Drawing.Point(10, 234)
        Me.lblGen4.Name = "lblGen4"
        Me.lblGen4.Size = New System.Drawing.Size(380, 26)
        Me.lblGen4.TabIndex = 12
        Me.lblGen4.Text = "You may set a Generator Lockout period, if you prefer that the generator should no" & _
            "t nomally run during certain hours, e.g. at night."
        '
        'lblGen1
        '
        Me.lblGen1.AutoSize = True
        Me.lblGen1.Location = New System.Drawing.Point(10, 75)
        Me.lblGen1.Name = "lblGen1"
        Me.lblGen1.Size = New System.Drawing.Size(157, 13)
        Me.lblGen1.TabIndex = 12
        Me.lblGen1.Text = "Start when battery SoC drops to"
        '
        'lblGen2
        '
        Me.lblGen2.AutoSize = True
        Me.lblGen2.Location = New System.Drawing.Point(230, 75)
        Me.lblGen2.Name = "lblGen2"
        Me.lblGen2.Size = New System.Drawing.Size(63, 13)
        Me.lblGen2.TabIndex = 12
        Me.lblGen2.Text = "%. Run until"
        '
        'lblGen3
        '
        Me.lblGen3.AutoSize = True
        Me.lblGen3.Location = New System.Drawing.Point(356, 75)
        Me.lblGen3.Name = "lblGen3"
        Me.lblGen3.Size = New System.Drawing.Size(15, 13)
        Me.lblGen3.TabIndex = 11
        Me.lblGen3.Text = "%"
        '
        'Panel8
        '
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.gbPeriodicCharge)
        Me.Panel8.Controls.Add(Me.chkPeriodicCharge)
        Me.Panel8.Controls.Add(Me.gbGenLockout)
        Me.Panel8.Controls.Add(Me.lblStep8)
        Me.Panel8.Controls.Add(Me.Label3)
        Me.Panel8.Controls.Add(Me.nudGenStartSoC)
        Me.Panel8.Controls.Add(Me.lblGen1)
        Me.Panel8.Controls.Add(Me.nudGenStopSoC)
        Me.Panel8.Controls.Add(Me.lblGen3)
        Me.Panel8.Controls.Add(Me.chkGenLockout)
        Me.Panel8.Controls.Add(Me.lblGen2)
        Me.Panel8.Controls.Add(Me.lblGen4)
        Me.Panel8.Location = New System.Drawing.Point(1266, 505)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(400, 450)
        Me.Panel8.TabIndex = 13
        '
        'gbPeriodicCharge
        '
        Me.gbPeriodicCharge.Controls.Add(Me.rbPeriodicChargeEqualise)
        Me.gbPeriodicCharge.Controls.Add(Me.rbPeriodicChargeFloat)
        Me.gbPeriodicCharge.Controls.Add(Me.lblPeriodicChargeDays)
        Me.gbPeriodicCharge.Controls.Add(Me.nudPeriodicChargeDays)
        Me.gbPeriodicCharge.Controls.Add(Me.lblPeriodicCharge2)
        Me.gbPeriodicCharge.Controls.Add(Me.lblPeriodicCharge)
        Me.gbPeriodicCharge.Enabled = False
        Me.gbPeriodicCharge.Location = New System.Drawing.Point(10, 123)
        Me.gbPeriodicCharge.Name = "gbPeriodicCharge"
        Me.gbPeriodicCharge.Size = New System.Drawing.Size(380, 104)
        Me.gbPeriodicCharge.TabIndex = 14
        Me.gbPeriodicCharge.TabStop = False
        Me.gbPeriodicCharge.Text = "Periodic Charge"
        '
        'rbPeriodicChargeEqualise
        '
        Me.rbPeriodicChargeEqualise.AutoSize = True
        Me.rbPeriodicChargeEqualise.Checked = True
        Me.rbPeriodicChargeEqualise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPeriodicChargeEqualise.Location = New System.Drawing.Point(10, 42)
        Me.rbPeriodicChargeEqualise.Name = "rbPeriodicChargeEqualise"
        Me.rbPeriodicChargeEqualise.Size = New System.Drawing.Size(116, 17)
        Me.rbPeriodicChargeEqualise.TabIndex = 20
        Me.rbPeriodicChargeEqualise.TabStop = True
        Me.rbPeriodicChargeEqualise.Text = "Equalise charge"
        Me.rbPeriodicChargeEqualise.UseVisualStyleBackColor = True
        '
        'rbPeriodicChargeFloat
        '
        Me.rbPeriodicChargeFloat.AutoSize = True
        Me.rbPeriodicChargeFloat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPeriodicChargeFloat.Location = New System.Drawing.Point(10, 19)
        Me.rbPeriodicChargeFloat.Name = "rbPeriodicChargeFloat"
        Me.rbPeriodicChargeFloat.Size = New System.Drawing.Size(112, 17)
        Me.rbPeriodicChargeFloat.TabIndex = 19
        Me.rbPeriodicChargeFloat.Text = "Charge to Float"
        Me.rbPeriodicChargeFloat.UseVisualStyleBackColor = True
        '
        'lblPeriodicChargeDays
        '
        Me.lblPeriodicChargeDays.AutoSize = True
        Me.lblPeriodicChargeDays.Location = New System.Drawing.Point(153, 65)
        Me.lblPeriodicChargeDays.Name = "lblPeriodicChargeDays"
        Me.lblPeriodicChargeDays.Size = New System.Drawing.Size(204, 13)
        Me.lblPeriodicChargeDays.TabIndex = 16
        Me.lblPeriodicChargeDays.Text = "days after the previous one. If renewables"
        '
        'nudPeriodicChargeDays
        '
        Me.nudPeriodicChargeDays.Location = New System.Drawing.Point(93, 61)
        Me.nudPeriodicChargeDays.Name = "nudPeriodicChargeDays"
        Me.nudPeriodicChargeDays.Size = New System.Drawing.Size(54, 20)
        Me.nudPeriodicChargeDays.TabIndex = 18
        Me.nudPeriodicChargeDays.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblPeriodicCharge2
        '
        Me.lblPeriodicCharge2.AutoSize = True
        Me.lblPeriodicCharge2.Location = New System.Drawing.Point(6, 84)
        Me.lblPeriodicCharge2.Name = "lblPeriodicCharge2"
        Me.lblPeriodicCharge2.Size = New System.Drawing.Size(346, 13)
        Me.lblPeriodicCharge2.TabIndex = 16
        Me.lblPeriodicCharge2.Text = "have not completed the charge after 2 more days, the generator will run."
        '
        'lblPeriodicCharge
        '
        Me.lblPeriodicCharge.AutoSize = True
        Me.lblPeriodicCharge.Location = New System.Drawing.Point(6, 66)
        Me.lblPeriodicCharge.Name = "lblPeriodicCharge"
        Me.lblPeriodicCharge.Size = New System.Drawing.Size(81, 13)
        Me.lblPeriodicCharge.TabIndex = 15
        Me.lblPeriodicCharge.Text = "Schedule every"
        '
        'chkPeriodicCharge
        '
        Me.chkPeriodicCharge.AutoSize = True
        Me.chkPeriodicCharge.Location = New System.Drawing.Point(13, 103)
        Me.chkPeriodicCharge.Name = "chkPeriodicCharge"
        Me.chkPeriodicCharge.Size = New System.Drawing.Size(265, 17)
        Me.chkPeriodicCharge.TabIndex = 17
        Me.chkPeriodicCharge.Text = "Schedule the generator to assist a Periodic Charge"
        Me.chkPeriodicCharge.UseVisualStyleBackColor = True
        '
        'lblStep8
        '
        Me.lblStep8.AutoSize = True
        Me.lblStep8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep8.Location = New System.Drawing.Point(3, 10)
        Me.lblStep8.Name = "lblStep8"
        Me.lblStep8.Size = New System.Drawing.Size(171, 20)
        Me.lblStep8.TabIndex = 2
        Me.lblStep8.Text = "Generator Start / Stop:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, MaxFilenameDisplayLength)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(239, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "When will the generator be started automatically?"
        '
        'Panel5A
        '
        Me.Panel5A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5A.Controls.Add(Me.rbSolarHybrid)
        Me.Panel5A.Controls.Add(Me.cbRegion)
        Me.Panel5A.Controls.Add(Me.lblRegion)
        Me.Panel5A.Controls.Add(Me.Label9)
        Me.Panel5A.Controls.Add(Me.lblStandalone)
        Me.Panel5A.Controls.Add(Me.rbStandalone)
        Me.Panel5A.Controls.Add(Me.lblStep5A)
        Me.Panel5A.Location = New System.Drawing.Point(2484, PylonUS_MaxDevices)
        Me.Panel5A.Name = "Panel5A"
        Me.Panel5A.Size = New System.Drawing.Size(400, 450)
        Me.Panel5A.TabIndex = 11
        '
        'rbSolarHybrid
        '
        Me.rbSolarHybrid.AutoSize = True
        Me.rbSolarHybrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSolarHybrid.Location = New System.Drawing.Point(10, 190)
        Me.rbSolarHybrid.Name = "rbSolarHybrid"
        Me.rbSolarHybrid.Size = New System.Drawing.Size(149, 17)
        Me.rbSolarHybrid.TabIndex = 7
        Me.rbSolarHybrid.Text = "Solar Hybrid (On Grid)"
        Me.rbSolarHybrid.UseVisualStyleBackColor = True
        '
        'cbRegion
        '
        Me.cbRegion.FormattingEnabled = True
        Me.cbRegion.Items.AddRange(New Object() {"Australia A", "Australia B", "Australia C", "New Zealand"})
        Me.cbRegion.Location = New System.Drawing.Point(28, 141)
        Me.cbRegion.Name = "cbRegion"
        Me.cbRegion.Size = New System.Drawing.Size(121, 21)
        Me.cbRegion.TabIndex = 6
        Me.cbRegion.Text = "Australia A"
        '
        'lblRegion
        '
        Me.lblRegion.AutoSize = True
        Me.lblRegion.Location = New System.Drawing.Point(26, 125)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Size = New System.Drawing.Size(41, 13)
        Me.lblRegion.TabIndex = 5
        Me.lblRegion.Text = "Region"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 210)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(262, 39)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "AS/NZS 4777.2:2015" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This option is obsolete and must not be selected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for grid connected sys" & _
            "tems installed after 18/12/2021."
        '
        'lblStandalone
        '
        Me.lblStandalone.AutoSize = True
        Me.lblStandalone.Location = New System.Drawing.Point(26, 80)
        Me.lblStandalone.Name = "lblStandalone"
        Me.lblStandalone.Size = New System.Drawing.Size(118, 26)
        Me.lblStandalone.TabIndex = 4
        Me.lblStandalone.Text = "AS/NZS 4777.2:2020" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "For all new installations."
        '
        'rbStandalone
        '
        Me.rbStandalone.AutoSize = True
        Me.rbStandalone.Checked = True
        Me.rbStandalone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbStandalone.Location = New System.Drawing.Point(10, MaxChargePercentLead)
        Me.rbStandalone.Name = "rbStandalone"
        Me.rbStandalone.Size = New System.Drawing.Size(193, 17)
        Me.rbStandalone.TabIndex = 3
        Me.rbStandalone.TabStop = True
        Me.rbStandalone.Text = "Solar Hybrid (AS4777.2:2020)"
        Me.rbStandalone.UseVisualStyleBackColor = True
        '
        'lblStep5A
        '
        Me.lblStep5A.AutoSize = True
        Me.lblStep5A.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5A.Location = New System.Drawing.Point(3, 10)
        Me.lblStep5A.Name = "lblStep5A"
        Me.lblStep5A.Size = New System.Drawing.Size(207, 20)
        Me.lblStep5A.TabIndex = 2
        Me.lblStep5A.Text = "AS/NZS 4777.2 Compliance"
        '
        'EasyStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(3305, 971)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.PanelFU)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.PanelCC)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel5A)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.cbDontDisplay)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblMinConfigRequired)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblHeading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EasyStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Start Guide"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gbModel.ResumeLayout(False)
        Me.gbModel.PerformLayout()
        Me.gbMultiPhase.ResumeLayout(False)
        Me.gbMultiPhase.PerformLayout()
        CType(Me.nudInvertersPerPhase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.gbSoC.ResumeLayout(False)
        Me.gbSoC.PerformLayout()
        CType(Me.nudSupportSoC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudShutdownSoC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBatteryConfig.ResumeLayout(False)
        Me.gbBatteryConfig.PerformLayout()
        CType(Me.nudBatteryCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBatteryType.ResumeLayout(False)
        Me.PanelBatteryType.PerformLayout()
        Me.PanelBatteryConfig.ResumeLayout(False)
        Me.PanelBatteryConfig.PerformLayout()
        CType(Me.nudBattCapacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudChargePercent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.nudDCShuntVolts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDCShuntAmps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMpptNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNoKacos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.nudMaxSupport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridInputLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGenSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel0.ResumeLayout(False)
        Me.Panel0.PerformLayout()
        Me.PanelCC.ResumeLayout(False)
        Me.PanelCC.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.PanelFU.ResumeLayout(False)
        Me.PanelFU.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.gbACGridInvertersPerPhase.ResumeLayout(False)
        Me.gbACGridInvertersPerPhase.PerformLayout()
        CType(Me.nudNoKacosL4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNoKacosL3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNoKacosL2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbACGridPhases.ResumeLayout(False)
        Me.gbACGridPhases.PerformLayout()
        Me.gbACGridInverterFamily.ResumeLayout(False)
        Me.gbACGridInverterFamily.PerformLayout()
        Me.gbACKacoYearOfManufacture.ResumeLayout(False)
        Me.gbACKacoYearOfManufacture.PerformLayout()
        Me.gbACAbb.ResumeLayout(False)
        Me.gbACAbb.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.nudExtCTRatio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridExportLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGenStartSoC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGenStopSoC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGenLockout.ResumeLayout(False)
        Me.gbGenLockout.PerformLayout()
        CType(Me.nudGenLockoutOverrideStartSoC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGen_LowBatteryToStartGenNoLoad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGenLockoutOverrideStopSoC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGen_LowBatteryToStartGenFullLoad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.nudAcCoupledPowerReductionFromAcSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.gbPeriodicCharge.ResumeLayout(False)
        Me.gbPeriodicCharge.PerformLayout()
        CType(Me.nudPeriodicChargeDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5A.ResumeLayout(False)
        Me.Panel5A.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
