Partial Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsFirmwareUpdate))
        Me.btnOpenSPPROFlashFile = New System.Windows.Forms.Button()
        Me.btnProgramSPPRO = New System.Windows.Forms.Button()
        Me.pbFirmwareProgress = New System.Windows.Forms.ProgressBar()
        Me.btnResetInverterNow = New System.Windows.Forms.Button()
        Me.dtpFirmwareResetTime = New System.Windows.Forms.DateTimePicker()
        Me.lblFirmwareResetTime = New System.Windows.Forms.Label()
        Me.lblFirmwareResetTimeRange = New System.Windows.Forms.Label()
        Me.lblFirmwareStep2 = New System.Windows.Forms.Label()
        Me.lblFirmwareStep3 = New System.Windows.Forms.Label()
        Me.btnResetInverterScheduled = New System.Windows.Forms.Button()
        Me.lblFirmwareFileName = New System.Windows.Forms.Label()
        Me.lblFirmwareStatus = New System.Windows.Forms.Label()
        Me.lblTransferPercent = New System.Windows.Forms.Label()
        Me.lblVersionInfo = New System.Windows.Forms.Label()
        Me.lblModelInfo = New System.Windows.Forms.Label()
        Me.lblSerialInfo = New System.Windows.Forms.Label()
        Me.lblModelHeading = New System.Windows.Forms.Label()
        Me.lblVersionHeading = New System.Windows.Forms.Label()
        Me.lblSerialHeading = New System.Windows.Forms.Label()
        Me.lblOldControlPCASeriallHeading = New System.Windows.Forms.Label()
        Me.lblOldVersionHeading = New System.Windows.Forms.Label()
        Me.lblOldModelHeading = New System.Windows.Forms.Label()
        Me.lblOldControlPCASerialInfo = New System.Windows.Forms.Label()
        Me.lblOldModelInfo = New System.Windows.Forms.Label()
        Me.lblOldVersionInfo = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SerialPort_FU = New System.IO.Ports.SerialPort(Me.components)
        Me.btnProgramZmodem = New System.Windows.Forms.Button()
        Me.lblResetWarning = New System.Windows.Forms.Label()
        Me.gbStatus = New System.Windows.Forms.GroupBox()
        Me.tmrKeepCommsAliveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblStep3Or = New System.Windows.Forms.Label()
        Me.rbOpenSPPROFlashEmbedded = New System.Windows.Forms.RadioButton()
        Me.rbOpenSPPROFlashFile = New System.Windows.Forms.RadioButton()
        Me.chkAutoReset = New System.Windows.Forms.CheckBox()
        Me.lblOldSisHeading = New System.Windows.Forms.Label()
        Me.lblOldCommsVersionHeading = New System.Windows.Forms.Label()
        Me.lblOldCommsSerialHeading = New System.Windows.Forms.Label()
        Me.lblOldSisInfo = New System.Windows.Forms.Label()
        Me.lblOldCommsVersionInfo = New System.Windows.Forms.Label()
        Me.lblOldCommsSerialInfo = New System.Windows.Forms.Label()
        Me.lblSisInfo = New System.Windows.Forms.Label()
        Me.lblCommsVersionInfo = New System.Windows.Forms.Label()
        Me.lblCommsSerialInfo = New System.Windows.Forms.Label()
        Me.lblSisHeading = New System.Windows.Forms.Label()
        Me.lblCommsVersionHeading = New System.Windows.Forms.Label()
        Me.lblCommsSerialHeading = New System.Windows.Forms.Label()
        Me.gbOldFirmwareDetails = New System.Windows.Forms.GroupBox()
        Me.lblOldUnitSerialInfo = New System.Windows.Forms.Label()
        Me.lblOldUnitSerialHeading = New System.Windows.Forms.Label()
        Me.gbFirmwareDetails = New System.Windows.Forms.GroupBox()
        Me.lblAdvanced = New System.Windows.Forms.Label()
        Me.gbStringInverterSupport = New System.Windows.Forms.GroupBox()
        Me.rbPowador = New System.Windows.Forms.RadioButton()
        Me.rbSelectSun = New System.Windows.Forms.RadioButton()
        Me.rbFronius = New System.Windows.Forms.RadioButton()
        Me.lblEmbeddedSisLocked = New System.Windows.Forms.Label()
        Me.rbABB = New System.Windows.Forms.RadioButton()
        Me.lblFirmwareStep1 = New System.Windows.Forms.Label()
        Me.chkUpdateSPPRO = New System.Windows.Forms.CheckBox()
        Me.chkUpdateACC = New System.Windows.Forms.CheckBox()
        Me.tmrRestartTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnResetJustOneNow = New System.Windows.Forms.Button()
        Me.chkSimulate = New System.Windows.Forms.CheckBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.tbThisIndex = New System.Windows.Forms.TextBox()
        Me.tbTotalCount = New System.Windows.Forms.TextBox()
        Me.lblOf = New System.Windows.Forms.Label()
        Me.gbSelectMultiPhase = New System.Windows.Forms.GroupBox()
        Me.lblPhaseLabel = New System.Windows.Forms.Label()
        Me.btnIdentify = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkSendToAll = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkDoNotVerify = New System.Windows.Forms.CheckBox()
        Me.btnMakeAllSpproNeedUpdate = New System.Windows.Forms.Button()
        Me.btnMakeAllAccNeedUpdate = New System.Windows.Forms.Button()
        Me.chkSprayAndPray = New System.Windows.Forms.CheckBox()
        Me.lblSelectAlternateFirmware = New System.Windows.Forms.Label()
        Me.cbSelectAlternateFirmware = New BELRAREX.AntiScrollComboBox(Me.components)
        Me.gbStatus.SuspendLayout()
        Me.gbOldFirmwareDetails.SuspendLayout()
        Me.gbFirmwareDetails.SuspendLayout()
        Me.gbStringInverterSupport.SuspendLayout()
        Me.gbSelectMultiPhase.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOpenSPPROFlashFile
        '
        Me.btnOpenSPPROFlashFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenSPPROFlashFile.Location = New System.Drawing.Point(180, 133)
        Me.btnOpenSPPROFlashFile.Name = "btnOpenSPPROFlashFile"
        Me.btnOpenSPPROFlashFile.Size = New System.Drawing.Size(68, 23)
        Me.btnOpenSPPROFlashFile.TabIndex = 2
        Me.btnOpenSPPROFlashFile.Text = "Browse..."
        Me.btnOpenSPPROFlashFile.UseVisualStyleBackColor = True
        '
        'btnProgramSPPRO
        '
        Me.btnProgramSPPRO.Location = New System.Drawing.Point(34, 235)
        Me.btnProgramSPPRO.Name = "btnProgramSPPRO"
        Me.btnProgramSPPRO.Size = New System.Drawing.Size(140, 30)
        Me.btnProgramSPPRO.TabIndex = 3
        Me.btnProgramSPPRO.Text = PROGRAM_TEXT_ADVANCED
        Me.btnProgramSPPRO.UseVisualStyleBackColor = True
        '
        'pbFirmwareProgress
        '
        Me.pbFirmwareProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbFirmwareProgress.Location = New System.Drawing.Point(646, 515)
        Me.pbFirmwareProgress.Name = "pbFirmwareProgress"
        Me.pbFirmwareProgress.Size = New System.Drawing.Size(100, 16)
        Me.pbFirmwareProgress.TabIndex = 7
        '
        'btnResetInverterNow
        '
        Me.btnResetInverterNow.Location = New System.Drawing.Point(34, 440)
        Me.btnResetInverterNow.Name = "btnResetInverterNow"
        Me.btnResetInverterNow.Size = New System.Drawing.Size(140, 30)
        Me.btnResetInverterNow.TabIndex = 5
        Me.btnResetInverterNow.Text = RESET_TEXT
        Me.btnResetInverterNow.UseVisualStyleBackColor = True
        '
        'dtpFirmwareResetTime
        '
        Me.dtpFirmwareResetTime.CustomFormat = "HH:mm"
        Me.dtpFirmwareResetTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFirmwareResetTime.Location = New System.Drawing.Point(224, 414)
        Me.dtpFirmwareResetTime.Name = "dtpFirmwareResetTime"
        Me.dtpFirmwareResetTime.ShowUpDown = True
        Me.dtpFirmwareResetTime.Size = New System.Drawing.Size(140, 20)
        Me.dtpFirmwareResetTime.TabIndex = 6
        '
        'lblFirmwareResetTime
        '
        Me.lblFirmwareResetTime.AutoSize = True
        Me.lblFirmwareResetTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareResetTime.Location = New System.Drawing.Point(221, 384)
        Me.lblFirmwareResetTime.Name = "lblFirmwareResetTime"
        Me.lblFirmwareResetTime.Size = New System.Drawing.Size(143, 13)
        Me.lblFirmwareResetTime.TabIndex = 92
        Me.lblFirmwareResetTime.Text = "Scheduled Restart Time"
        '
        'lblFirmwareResetTimeRange
        '
        Me.lblFirmwareResetTimeRange.AutoSize = True
        Me.lblFirmwareResetTimeRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareResetTimeRange.Location = New System.Drawing.Point(221, 398)
        Me.lblFirmwareResetTimeRange.Name = "lblFirmwareResetTimeRange"
        Me.lblFirmwareResetTimeRange.Size = New System.Drawing.Size(76, 13)
        Me.lblFirmwareResetTimeRange.TabIndex = 93
        Me.lblFirmwareResetTimeRange.Text = "[00:00 - 23:59]"
        '
        'lblFirmwareStep2
        '
        Me.lblFirmwareStep2.AutoSize = True
        Me.lblFirmwareStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareStep2.Location = New System.Drawing.Point(18, 210)
        Me.lblFirmwareStep2.Name = "lblFirmwareStep2"
        Me.lblFirmwareStep2.Size = New System.Drawing.Size(178, 13)
        Me.lblFirmwareStep2.TabIndex = 95
        Me.lblFirmwareStep2.Text = "Step 2: Program InverterName"
        '
        'lblFirmwareStep3
        '
        Me.lblFirmwareStep3.AutoSize = True
        Me.lblFirmwareStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareStep3.Location = New System.Drawing.Point(18, 320)
        Me.lblFirmwareStep3.Name = "lblFirmwareStep3"
        Me.lblFirmwareStep3.Size = New System.Drawing.Size(327, 13)
        Me.lblFirmwareStep3.TabIndex = 96
        Me.lblFirmwareStep3.Text = "Step 3: Restart InverterName for Firmware to take effect"
        '
        'btnResetInverterScheduled
        '
        Me.btnResetInverterScheduled.Location = New System.Drawing.Point(224, 440)
        Me.btnResetInverterScheduled.Name = "btnResetInverterScheduled"
        Me.btnResetInverterScheduled.Size = New System.Drawing.Size(140, 30)
        Me.btnResetInverterScheduled.TabIndex = 7
        Me.btnResetInverterScheduled.Text = EnableResetScheduleText
        Me.btnResetInverterScheduled.UseVisualStyleBackColor = True
        '
        'lblFirmwareFileName
        '
        Me.lblFirmwareFileName.AutoSize = True
        Me.lblFirmwareFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareFileName.Location = New System.Drawing.Point(34, 158)
        Me.lblFirmwareFileName.Name = "lblFirmwareFileName"
        Me.lblFirmwareFileName.Size = New System.Drawing.Size(22, 13)
        Me.lblFirmwareFileName.TabIndex = 99
        Me.lblFirmwareFileName.Text = ".   ."
        '
        'lblFirmwareStatus
        '
        Me.lblFirmwareStatus.AutoSize = True
        Me.lblFirmwareStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareStatus.Location = New System.Drawing.Point(6, 17)
        Me.lblFirmwareStatus.Name = "lblFirmwareStatus"
        Me.lblFirmwareStatus.Size = New System.Drawing.Size(23, 16)
        Me.lblFirmwareStatus.TabIndex = 100
        Me.lblFirmwareStatus.Text = ".   ."
        '
        'lblTransferPercent
        '
        Me.lblTransferPercent.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblTransferPercent.Location = New System.Drawing.Point(597, 15)
        Me.lblTransferPercent.Name = "lblTransferPercent"
        Me.lblTransferPercent.Size = New System.Drawing.Size(35, 13)
        Me.lblTransferPercent.TabIndex = 101
        Me.lblTransferPercent.Text = ".   ."
        Me.lblTransferPercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVersionInfo
        '
        Me.lblVersionInfo.AutoSize = True
        Me.lblVersionInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionInfo.Location = New System.Drawing.Point(136, 16)
        Me.lblVersionInfo.Name = "lblVersionInfo"
        Me.lblVersionInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblVersionInfo.TabIndex = 102
        Me.lblVersionInfo.Text = ".   ."
        '
        'lblModelInfo
        '
        Me.lblModelInfo.AutoSize = True
        Me.lblModelInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelInfo.Location = New System.Drawing.Point(136, 48)
        Me.lblModelInfo.Name = "lblModelInfo"
        Me.lblModelInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblModelInfo.TabIndex = 104
        Me.lblModelInfo.Text = ".   ."
        '
        'lblSerialInfo
        '
        Me.lblSerialInfo.AutoSize = True
        Me.lblSerialInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialInfo.Location = New System.Drawing.Point(136, 64)
        Me.lblSerialInfo.Name = "lblSerialInfo"
        Me.lblSerialInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblSerialInfo.TabIndex = 105
        Me.lblSerialInfo.Text = ".   ."
        '
        'lblModelHeading
        '
        Me.lblModelHeading.AutoSize = True
        Me.lblModelHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelHeading.Location = New System.Drawing.Point(12, 48)
        Me.lblModelHeading.Name = "lblModelHeading"
        Me.lblModelHeading.Size = New System.Drawing.Size(39, 13)
        Me.lblModelHeading.TabIndex = 106
        Me.lblModelHeading.Text = "Model:"
        '
        'lblVersionHeading
        '
        Me.lblVersionHeading.AutoSize = True
        Me.lblVersionHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionHeading.Location = New System.Drawing.Point(12, 16)
        Me.lblVersionHeading.Name = "lblVersionHeading"
        Me.lblVersionHeading.Size = New System.Drawing.Size(45, 13)
        Me.lblVersionHeading.TabIndex = 107
        Me.lblVersionHeading.Text = "Version:"
        '
        'lblSerialHeading
        '
        Me.lblSerialHeading.AutoSize = True
        Me.lblSerialHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialHeading.Location = New System.Drawing.Point(12, 64)
        Me.lblSerialHeading.Name = "lblSerialHeading"
        Me.lblSerialHeading.Size = New System.Drawing.Size(103, 13)
        Me.lblSerialHeading.TabIndex = 108
        Me.lblSerialHeading.Text = "Control Board Serial:"
        '
        'lblOldControlPCASeriallHeading
        '
        Me.lblOldControlPCASeriallHeading.AutoSize = True
        Me.lblOldControlPCASeriallHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldControlPCASeriallHeading.Location = New System.Drawing.Point(12, 80)
        Me.lblOldControlPCASeriallHeading.Name = "lblOldControlPCASeriallHeading"
        Me.lblOldControlPCASeriallHeading.Size = New System.Drawing.Size(103, 13)
        Me.lblOldControlPCASeriallHeading.TabIndex = 115
        Me.lblOldControlPCASeriallHeading.Text = "Control Board Serial:"
        '
        'lblOldVersionHeading
        '
        Me.lblOldVersionHeading.AutoSize = True
        Me.lblOldVersionHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldVersionHeading.Location = New System.Drawing.Point(12, 16)
        Me.lblOldVersionHeading.Name = "lblOldVersionHeading"
        Me.lblOldVersionHeading.Size = New System.Drawing.Size(45, 13)
        Me.lblOldVersionHeading.TabIndex = 114
        Me.lblOldVersionHeading.Text = "Version:"
        '
        'lblOldModelHeading
        '
        Me.lblOldModelHeading.AutoSize = True
        Me.lblOldModelHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldModelHeading.Location = New System.Drawing.Point(12, 48)
        Me.lblOldModelHeading.Name = "lblOldModelHeading"
        Me.lblOldModelHeading.Size = New System.Drawing.Size(39, 13)
        Me.lblOldModelHeading.TabIndex = 113
        Me.lblOldModelHeading.Text = "Model:"
        '
        'lblOldControlPCASerialInfo
        '
        Me.lblOldControlPCASerialInfo.AutoSize = True
        Me.lblOldControlPCASerialInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldControlPCASerialInfo.Location = New System.Drawing.Point(136, 80)
        Me.lblOldControlPCASerialInfo.Name = "lblOldControlPCASerialInfo"
        Me.lblOldControlPCASerialInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldControlPCASerialInfo.TabIndex = 112
        Me.lblOldControlPCASerialInfo.Text = ".   ."
        '
        'lblOldModelInfo
        '
        Me.lblOldModelInfo.AutoSize = True
        Me.lblOldModelInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldModelInfo.Location = New System.Drawing.Point(136, 48)
        Me.lblOldModelInfo.Name = "lblOldModelInfo"
        Me.lblOldModelInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldModelInfo.TabIndex = 111
        Me.lblOldModelInfo.Text = ".   ."
        '
        'lblOldVersionInfo
        '
        Me.lblOldVersionInfo.AutoSize = True
        Me.lblOldVersionInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldVersionInfo.Location = New System.Drawing.Point(136, 16)
        Me.lblOldVersionInfo.Name = "lblOldVersionInfo"
        Me.lblOldVersionInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldVersionInfo.TabIndex = 116
        Me.lblOldVersionInfo.Text = ".   ."
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(414, 440)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(140, 30)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnProgramZmodem
        '
        Me.btnProgramZmodem.Location = New System.Drawing.Point(224, 235)
        Me.btnProgramZmodem.Name = "btnProgramZmodem"
        Me.btnProgramZmodem.Size = New System.Drawing.Size(140, 30)
        Me.btnProgramZmodem.TabIndex = 4
        Me.btnProgramZmodem.Text = "Program With ZModem"
        Me.btnProgramZmodem.UseVisualStyleBackColor = True
        '
        'lblResetWarning
        '
        Me.lblResetWarning.AutoSize = True
        Me.lblResetWarning.Location = New System.Drawing.Point(34, 342)
        Me.lblResetWarning.Name = "lblResetWarning"
        Me.lblResetWarning.Size = New System.Drawing.Size(339, 26)
        Me.lblResetWarning.TabIndex = 119
        Me.lblResetWarning.Text = "After restarting, the InverterName will be inaccessible for a few minutes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "while the firm" & _
            "ware is installing. During this time, the alarm may sound."
        '
        'gbStatus
        '
        Me.gbStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbStatus.Controls.Add(Me.lblFirmwareStatus)
        Me.gbStatus.Controls.Add(Me.lblTransferPercent)
        Me.gbStatus.Location = New System.Drawing.Point(3, 496)
        Me.gbStatus.Name = "gbStatus"
        Me.gbStatus.Size = New System.Drawing.Size(637, 36)
        Me.gbStatus.TabIndex = 120
        Me.gbStatus.TabStop = False
        Me.gbStatus.Text = "Status"
        '
        'lblStep3Or
        '
        Me.lblStep3Or.AutoSize = True
        Me.lblStep3Or.Location = New System.Drawing.Point(190, 449)
        Me.lblStep3Or.Name = "lblStep3Or"
        Me.lblStep3Or.Size = New System.Drawing.Size(18, 13)
        Me.lblStep3Or.TabIndex = 0
        Me.lblStep3Or.Text = "Or"
        '
        'rbOpenSPPROFlashEmbedded
        '
        Me.rbOpenSPPROFlashEmbedded.AutoSize = True
        Me.rbOpenSPPROFlashEmbedded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOpenSPPROFlashEmbedded.Location = New System.Drawing.Point(34, 46)
        Me.rbOpenSPPROFlashEmbedded.Name = "rbOpenSPPROFlashEmbedded"
        Me.rbOpenSPPROFlashEmbedded.Size = New System.Drawing.Size(231, 17)
        Me.rbOpenSPPROFlashEmbedded.TabIndex = 121
        Me.rbOpenSPPROFlashEmbedded.TabStop = True
        Me.rbOpenSPPROFlashEmbedded.Text = "Use the firmware included in SoftwareName"
        Me.rbOpenSPPROFlashEmbedded.UseVisualStyleBackColor = True
        '
        'rbOpenSPPROFlashFile
        '
        Me.rbOpenSPPROFlashFile.AutoSize = True
        Me.rbOpenSPPROFlashFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOpenSPPROFlashFile.Location = New System.Drawing.Point(34, 136)
        Me.rbOpenSPPROFlashFile.Name = "rbOpenSPPROFlashFile"
        Me.rbOpenSPPROFlashFile.Size = New System.Drawing.Size(130, 17)
        Me.rbOpenSPPROFlashFile.TabIndex = 121
        Me.rbOpenSPPROFlashFile.TabStop = True
        Me.rbOpenSPPROFlashFile.Text = "Load firmware from file"
        Me.rbOpenSPPROFlashFile.UseVisualStyleBackColor = True
        '
        'chkAutoReset
        '
        Me.chkAutoReset.AutoSize = True
        Me.chkAutoReset.Location = New System.Drawing.Point(34, 271)
        Me.chkAutoReset.Name = "chkAutoReset"
        Me.chkAutoReset.Size = New System.Drawing.Size(338, 17)
        Me.chkAutoReset.TabIndex = 122
        Me.chkAutoReset.Text = "Automatically restart InverterName if firmware transfer is successful"
        Me.chkAutoReset.UseVisualStyleBackColor = True
        Me.chkAutoReset.Visible = False
        '
        'lblOldSisHeading
        '
        Me.lblOldSisHeading.AutoSize = True
        Me.lblOldSisHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldSisHeading.Location = New System.Drawing.Point(12, 32)
        Me.lblOldSisHeading.Name = "lblOldSisHeading"
        Me.lblOldSisHeading.Size = New System.Drawing.Size(116, 13)
        Me.lblOldSisHeading.TabIndex = 114
        Me.lblOldSisHeading.Text = "String Inverter Support:"
        '
        'lblOldCommsVersionHeading
        '
        Me.lblOldCommsVersionHeading.AutoSize = True
        Me.lblOldCommsVersionHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldCommsVersionHeading.Location = New System.Drawing.Point(12, 96)
        Me.lblOldCommsVersionHeading.Name = "lblOldCommsVersionHeading"
        Me.lblOldCommsVersionHeading.Size = New System.Drawing.Size(107, 13)
        Me.lblOldCommsVersionHeading.TabIndex = 114
        Me.lblOldCommsVersionHeading.Text = "Comms Card Version:"
        '
        'lblOldCommsSerialHeading
        '
        Me.lblOldCommsSerialHeading.AutoSize = True
        Me.lblOldCommsSerialHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldCommsSerialHeading.Location = New System.Drawing.Point(12, 112)
        Me.lblOldCommsSerialHeading.Name = "lblOldCommsSerialHeading"
        Me.lblOldCommsSerialHeading.Size = New System.Drawing.Size(98, 13)
        Me.lblOldCommsSerialHeading.TabIndex = 114
        Me.lblOldCommsSerialHeading.Text = "Comms Card Serial:"
        '
        'lblOldSisInfo
        '
        Me.lblOldSisInfo.AutoSize = True
        Me.lblOldSisInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldSisInfo.Location = New System.Drawing.Point(136, 32)
        Me.lblOldSisInfo.Name = "lblOldSisInfo"
        Me.lblOldSisInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldSisInfo.TabIndex = 111
        Me.lblOldSisInfo.Text = ".   ."
        '
        'lblOldCommsVersionInfo
        '
        Me.lblOldCommsVersionInfo.AutoSize = True
        Me.lblOldCommsVersionInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldCommsVersionInfo.Location = New System.Drawing.Point(136, 96)
        Me.lblOldCommsVersionInfo.Name = "lblOldCommsVersionInfo"
        Me.lblOldCommsVersionInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldCommsVersionInfo.TabIndex = 112
        Me.lblOldCommsVersionInfo.Text = ".   ."
        '
        'lblOldCommsSerialInfo
        '
        Me.lblOldCommsSerialInfo.AutoSize = True
        Me.lblOldCommsSerialInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldCommsSerialInfo.Location = New System.Drawing.Point(136, 112)
        Me.lblOldCommsSerialInfo.Name = "lblOldCommsSerialInfo"
        Me.lblOldCommsSerialInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldCommsSerialInfo.TabIndex = 112
        Me.lblOldCommsSerialInfo.Text = ".   ."
        '
        'lblSisInfo
        '
        Me.lblSisInfo.AutoSize = True
        Me.lblSisInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSisInfo.Location = New System.Drawing.Point(136, 32)
        Me.lblSisInfo.Name = "lblSisInfo"
        Me.lblSisInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblSisInfo.TabIndex = 111
        Me.lblSisInfo.Text = ".   ."
        '
        'lblCommsVersionInfo
        '
        Me.lblCommsVersionInfo.AutoSize = True
        Me.lblCommsVersionInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommsVersionInfo.Location = New System.Drawing.Point(136, 80)
        Me.lblCommsVersionInfo.Name = "lblCommsVersionInfo"
        Me.lblCommsVersionInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblCommsVersionInfo.TabIndex = 112
        Me.lblCommsVersionInfo.Text = ".   ."
        '
        'lblCommsSerialInfo
        '
        Me.lblCommsSerialInfo.AutoSize = True
        Me.lblCommsSerialInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommsSerialInfo.Location = New System.Drawing.Point(136, 96)
        Me.lblCommsSerialInfo.Name = "lblCommsSerialInfo"
        Me.lblCommsSerialInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblCommsSerialInfo.TabIndex = 112
        Me.lblCommsSerialInfo.Text = ".   ."
        '
        'lblSisHeading
        '
        Me.lblSisHeading.AutoSize = True
        Me.lblSisHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSisHeading.Location = New System.Drawing.Point(12, 32)
        Me.lblSisHeading.Name = "lblSisHeading"
        Me.lblSisHeading.Size = New System.Drawing.Size(116, 13)
        Me.lblSisHeading.TabIndex = 114
        Me.lblSisHeading.Text = "String Inverter Support:"
        '
        'lblCommsVersionHeading
        '
        Me.lblCommsVersionHeading.AutoSize = True
        Me.lblCommsVersionHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommsVersionHeading.Location = New System.Drawing.Point(12, 80)
        Me.lblCommsVersionHeading.Name = "lblCommsVersionHeading"
        Me.lblCommsVersionHeading.Size = New System.Drawing.Size(107, 13)
        Me.lblCommsVersionHeading.TabIndex = 114
        Me.lblCommsVersionHeading.Text = "Comms Card Version:"
        '
        'lblCommsSerialHeading
        '
        Me.lblCommsSerialHeading.AutoSize = True
        Me.lblCommsSerialHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommsSerialHeading.Location = New System.Drawing.Point(12, 96)
        Me.lblCommsSerialHeading.Name = "lblCommsSerialHeading"
        Me.lblCommsSerialHeading.Size = New System.Drawing.Size(98, 13)
        Me.lblCommsSerialHeading.TabIndex = 114
        Me.lblCommsSerialHeading.Text = "Comms Card Serial:"
        '
        'gbOldFirmwareDetails
        '
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldVersionHeading)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldUnitSerialInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldModelInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldSisInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldControlPCASerialInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldCommsVersionInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldCommsSerialInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldUnitSerialHeading)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldModelHeading)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldSisHeading)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldCommsVersionHeading)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldVersionInfo)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldCommsSerialHeading)
        Me.gbOldFirmwareDetails.Controls.Add(Me.lblOldControlPCASeriallHeading)
        Me.gbOldFirmwareDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbOldFirmwareDetails.Location = New System.Drawing.Point(395, 10)
        Me.gbOldFirmwareDetails.Name = "gbOldFirmwareDetails"
        Me.gbOldFirmwareDetails.Size = New System.Drawing.Size(374, 135)
        Me.gbOldFirmwareDetails.TabIndex = 123
        Me.gbOldFirmwareDetails.TabStop = False
        Me.gbOldFirmwareDetails.Text = "Current Invertername Firmware Information"
        '
        'lblOldUnitSerialInfo
        '
        Me.lblOldUnitSerialInfo.AutoSize = True
        Me.lblOldUnitSerialInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldUnitSerialInfo.Location = New System.Drawing.Point(136, 64)
        Me.lblOldUnitSerialInfo.Name = "lblOldUnitSerialInfo"
        Me.lblOldUnitSerialInfo.Size = New System.Drawing.Size(22, 13)
        Me.lblOldUnitSerialInfo.TabIndex = 111
        Me.lblOldUnitSerialInfo.Text = ".   ."
        '
        'lblOldUnitSerialHeading
        '
        Me.lblOldUnitSerialHeading.AutoSize = True
        Me.lblOldUnitSerialHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldUnitSerialHeading.Location = New System.Drawing.Point(12, 64)
        Me.lblOldUnitSerialHeading.Name = "lblOldUnitSerialHeading"
        Me.lblOldUnitSerialHeading.Size = New System.Drawing.Size(36, 13)
        Me.lblOldUnitSerialHeading.TabIndex = 113
        Me.lblOldUnitSerialHeading.Text = "Serial:"
        '
        'gbFirmwareDetails
        '
        Me.gbFirmwareDetails.Controls.Add(Me.lblVersionHeading)
        Me.gbFirmwareDetails.Controls.Add(Me.lblVersionInfo)
        Me.gbFirmwareDetails.Controls.Add(Me.lblModelInfo)
        Me.gbFirmwareDetails.Controls.Add(Me.lblSerialInfo)
        Me.gbFirmwareDetails.Controls.Add(Me.lblModelHeading)
        Me.gbFirmwareDetails.Controls.Add(Me.lblSerialHeading)
        Me.gbFirmwareDetails.Controls.Add(Me.lblSisInfo)
        Me.gbFirmwareDetails.Controls.Add(Me.lblCommsVersionInfo)
        Me.gbFirmwareDetails.Controls.Add(Me.lblCommsSerialInfo)
        Me.gbFirmwareDetails.Controls.Add(Me.lblSisHeading)
        Me.gbFirmwareDetails.Controls.Add(Me.lblCommsSerialHeading)
        Me.gbFirmwareDetails.Controls.Add(Me.lblCommsVersionHeading)
        Me.gbFirmwareDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbFirmwareDetails.Location = New System.Drawing.Point(395, 148)
        Me.gbFirmwareDetails.Name = "gbFirmwareDetails"
        Me.gbFirmwareDetails.Size = New System.Drawing.Size(374, 124)
        Me.gbFirmwareDetails.TabIndex = 124
        Me.gbFirmwareDetails.TabStop = False
        Me.gbFirmwareDetails.Text = "New Firmware Information"
        '
        'lblAdvanced
        '
        Me.lblAdvanced.AutoSize = True
        Me.lblAdvanced.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblAdvanced.Location = New System.Drawing.Point(580, 434)
        Me.lblAdvanced.Name = "lblAdvanced"
        Me.lblAdvanced.Size = New System.Drawing.Size(139, 13)
        Me.lblAdvanced.TabIndex = 125
        Me.lblAdvanced.Text = SWITCH_TO_BASIC
        '
        'gbStringInverterSupport
        '
        Me.gbStringInverterSupport.Controls.Add(Me.rbPowador)
        Me.gbStringInverterSupport.Controls.Add(Me.rbSelectSun)
        Me.gbStringInverterSupport.Controls.Add(Me.rbFronius)
        Me.gbStringInverterSupport.Controls.Add(Me.lblEmbeddedSisLocked)
        Me.gbStringInverterSupport.Controls.Add(Me.rbABB)
        Me.gbStringInverterSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbStringInverterSupport.Location = New System.Drawing.Point(47, 64)
        Me.gbStringInverterSupport.Name = "gbStringInverterSupport"
        Me.gbStringInverterSupport.Size = New System.Drawing.Size(317, 64)
        Me.gbStringInverterSupport.TabIndex = 126
        Me.gbStringInverterSupport.TabStop = False
        Me.gbStringInverterSupport.Text = "Support This String Inverter"
        '
        'rbPowador
        '
        Me.rbPowador.AutoSize = True
        Me.rbPowador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPowador.Location = New System.Drawing.Point(9, 19)
        Me.rbPowador.Name = "rbPowador"
        Me.rbPowador.Size = New System.Drawing.Size(67, 17)
        Me.rbPowador.TabIndex = 121
        Me.rbPowador.TabStop = True
        Me.rbPowador.Text = "Powador"
        Me.rbPowador.UseVisualStyleBackColor = True
        '
        'rbSelectSun
        '
        Me.rbSelectSun.AutoSize = True
        Me.rbSelectSun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSelectSun.Location = New System.Drawing.Point(241, 19)
        Me.rbSelectSun.Name = "rbSelectSun"
        Me.rbSelectSun.Size = New System.Drawing.Size(74, 17)
        Me.rbSelectSun.TabIndex = 121
        Me.rbSelectSun.TabStop = True
        Me.rbSelectSun.Text = "SelectSun"
        Me.rbSelectSun.UseVisualStyleBackColor = True
        '
        'rbFronius
        '
        Me.rbFronius.AutoSize = True
        Me.rbFronius.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFronius.Location = New System.Drawing.Point(176, 19)
        Me.rbFronius.Name = "rbFronius"
        Me.rbFronius.Size = New System.Drawing.Size(59, 17)
        Me.rbFronius.TabIndex = 121
        Me.rbFronius.TabStop = True
        Me.rbFronius.Text = "Fronius"
        Me.rbFronius.UseVisualStyleBackColor = True
        '
        'lblEmbeddedSisLocked
        '
        Me.lblEmbeddedSisLocked.AutoSize = True
        Me.lblEmbeddedSisLocked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmbeddedSisLocked.Location = New System.Drawing.Point(6, 39)
        Me.lblEmbeddedSisLocked.Name = "lblEmbeddedSisLocked"
        Me.lblEmbeddedSisLocked.Size = New System.Drawing.Size(280, 13)
        Me.lblEmbeddedSisLocked.TabIndex = 99
        Me.lblEmbeddedSisLocked.Text = "Selection is defined by current InverterName configuration"
        '
        'rbABB
        '
        Me.rbABB.AutoSize = True
        Me.rbABB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbABB.Location = New System.Drawing.Point(81, 19)
        Me.rbABB.Name = "rbABB"
        Me.rbABB.Size = New System.Drawing.Size(90, 17)
        Me.rbABB.TabIndex = 121
        Me.rbABB.TabStop = True
        Me.rbABB.Text = "ABB / FIMER"
        Me.rbABB.UseVisualStyleBackColor = True
        '
        'lblFirmwareStep1
        '
        Me.lblFirmwareStep1.AutoSize = True
        Me.lblFirmwareStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareStep1.Location = New System.Drawing.Point(18, 18)
        Me.lblFirmwareStep1.Name = "lblFirmwareStep1"
        Me.lblFirmwareStep1.Size = New System.Drawing.Size(215, 13)
        Me.lblFirmwareStep1.TabIndex = 95
        Me.lblFirmwareStep1.Text = "Step 1: Select New Firmware Source"
        '
        'chkUpdateSPPRO
        '
        Me.chkUpdateSPPRO.AutoSize = True
        Me.chkUpdateSPPRO.Location = New System.Drawing.Point(34, 180)
        Me.chkUpdateSPPRO.Name = "chkUpdateSPPRO"
        Me.chkUpdateSPPRO.Size = New System.Drawing.Size(128, 17)
        Me.chkUpdateSPPRO.TabIndex = 137
        Me.chkUpdateSPPRO.Text = "Update InverterName"
        Me.chkUpdateSPPRO.UseVisualStyleBackColor = True
        '
        'chkUpdateACC
        '
        Me.chkUpdateACC.AutoSize = True
        Me.chkUpdateACC.Location = New System.Drawing.Point(168, 180)
        Me.chkUpdateACC.Name = "chkUpdateACC"
        Me.chkUpdateACC.Size = New System.Drawing.Size(111, 17)
        Me.chkUpdateACC.TabIndex = 138
        Me.chkUpdateACC.Text = "Update AccName"
        Me.chkUpdateACC.UseVisualStyleBackColor = True
        '
        'tmrRestartTimer
        '
        Me.tmrRestartTimer.Interval = 1000
        '
        'btnResetJustOneNow
        '
        Me.btnResetJustOneNow.Location = New System.Drawing.Point(414, 411)
        Me.btnResetJustOneNow.Name = "btnResetJustOneNow"
        Me.btnResetJustOneNow.Size = New System.Drawing.Size(140, 23)
        Me.btnResetJustOneNow.TabIndex = 25
        Me.btnResetJustOneNow.Text = "Restart just this one"
        Me.btnResetJustOneNow.UseVisualStyleBackColor = True
        '
        'chkSimulate
        '
        Me.chkSimulate.AutoSize = True
        Me.chkSimulate.Location = New System.Drawing.Point(34, 396)
        Me.chkSimulate.Name = "chkSimulate"
        Me.chkSimulate.Size = New System.Drawing.Size(121, 17)
        Me.chkSimulate.TabIndex = 26
        Me.chkSimulate.Text = "Simulate flash writes"
        Me.chkSimulate.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(93, 50)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(68, 23)
        Me.btnNext.TabIndex = 23
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(19, 50)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(68, 23)
        Me.btnPrevious.TabIndex = 22
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'tbThisIndex
        '
        Me.tbThisIndex.Location = New System.Drawing.Point(58, 22)
        Me.tbThisIndex.Name = "tbThisIndex"
        Me.tbThisIndex.ReadOnly = True
        Me.tbThisIndex.Size = New System.Drawing.Size(27, 20)
        Me.tbThisIndex.TabIndex = 0
        Me.tbThisIndex.Text = "0"
        '
        'tbTotalCount
        '
        Me.tbTotalCount.Location = New System.Drawing.Point(108, 22)
        Me.tbTotalCount.Name = "tbTotalCount"
        Me.tbTotalCount.ReadOnly = True
        Me.tbTotalCount.Size = New System.Drawing.Size(27, 20)
        Me.tbTotalCount.TabIndex = 0
        Me.tbTotalCount.Text = "0"
        '
        'lblOf
        '
        Me.lblOf.AutoSize = True
        Me.lblOf.Location = New System.Drawing.Point(88, 25)
        Me.lblOf.Name = "lblOf"
        Me.lblOf.Size = New System.Drawing.Size(16, 13)
        Me.lblOf.TabIndex = 140
        Me.lblOf.Text = "of"
        '
        'gbSelectMultiPhase
        '
        Me.gbSelectMultiPhase.Controls.Add(Me.lblPhaseLabel)
        Me.gbSelectMultiPhase.Controls.Add(Me.tbTotalCount)
        Me.gbSelectMultiPhase.Controls.Add(Me.tbThisIndex)
        Me.gbSelectMultiPhase.Controls.Add(Me.btnIdentify)
        Me.gbSelectMultiPhase.Controls.Add(Me.btnNext)
        Me.gbSelectMultiPhase.Controls.Add(Me.Label2)
        Me.gbSelectMultiPhase.Controls.Add(Me.Label1)
        Me.gbSelectMultiPhase.Controls.Add(Me.lblOf)
        Me.gbSelectMultiPhase.Controls.Add(Me.btnPrevious)
        Me.gbSelectMultiPhase.Location = New System.Drawing.Point(395, 278)
        Me.gbSelectMultiPhase.Name = "gbSelectMultiPhase"
        Me.gbSelectMultiPhase.Size = New System.Drawing.Size(374, 86)
        Me.gbSelectMultiPhase.TabIndex = 147
        Me.gbSelectMultiPhase.TabStop = False
        Me.gbSelectMultiPhase.Text = "Select Inverter"
        '
        'lblPhaseLabel
        '
        Me.lblPhaseLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPhaseLabel.Location = New System.Drawing.Point(208, 22)
        Me.lblPhaseLabel.Name = "lblPhaseLabel"
        Me.lblPhaseLabel.Size = New System.Drawing.Size(48, 20)
        Me.lblPhaseLabel.TabIndex = 150
        Me.lblPhaseLabel.Text = "None"
        Me.lblPhaseLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnIdentify
        '
        Me.btnIdentify.Location = New System.Drawing.Point(262, 20)
        Me.btnIdentify.Name = "btnIdentify"
        Me.btnIdentify.Size = New System.Drawing.Size(68, 23)
        Me.btnIdentify.TabIndex = 21
        Me.btnIdentify.Text = "Identify"
        Me.btnIdentify.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(141, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 140
        Me.Label2.Text = "Assignment:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 140
        Me.Label1.Text = "Inverter"
        '
        'chkSendToAll
        '
        Me.chkSendToAll.AutoSize = True
        Me.chkSendToAll.Location = New System.Drawing.Point(255, 136)
        Me.chkSendToAll.Name = "chkSendToAll"
        Me.chkSendToAll.Size = New System.Drawing.Size(81, 17)
        Me.chkSendToAll.TabIndex = 148
        Me.chkSendToAll.Text = "Send To All"
        Me.chkSendToAll.UseVisualStyleBackColor = True
        Me.chkSendToAll.Visible = False
        '
        'chkDoNotVerify
        '
        Me.chkDoNotVerify.AutoSize = True
        Me.chkDoNotVerify.Location = New System.Drawing.Point(34, 417)
        Me.chkDoNotVerify.Name = "chkDoNotVerify"
        Me.chkDoNotVerify.Size = New System.Drawing.Size(95, 17)
        Me.chkDoNotVerify.TabIndex = 26
        Me.chkDoNotVerify.Text = "Skip FW verify"
        Me.chkDoNotVerify.UseVisualStyleBackColor = True
        '
        'btnMakeAllSpproNeedUpdate
        '
        Me.btnMakeAllSpproNeedUpdate.Location = New System.Drawing.Point(414, 368)
        Me.btnMakeAllSpproNeedUpdate.Name = "btnMakeAllSpproNeedUpdate"
        Me.btnMakeAllSpproNeedUpdate.Size = New System.Drawing.Size(172, 23)
        Me.btnMakeAllSpproNeedUpdate.TabIndex = 149
        Me.btnMakeAllSpproNeedUpdate.Text = "Make all SP PRO need update"
        Me.btnMakeAllSpproNeedUpdate.UseVisualStyleBackColor = True
        Me.btnMakeAllSpproNeedUpdate.Visible = False
        '
        'btnMakeAllAccNeedUpdate
        '
        Me.btnMakeAllAccNeedUpdate.Location = New System.Drawing.Point(597, 368)
        Me.btnMakeAllAccNeedUpdate.Name = "btnMakeAllAccNeedUpdate"
        Me.btnMakeAllAccNeedUpdate.Size = New System.Drawing.Size(172, 23)
        Me.btnMakeAllAccNeedUpdate.TabIndex = 149
        Me.btnMakeAllAccNeedUpdate.Text = "Make all ACC need update"
        Me.btnMakeAllAccNeedUpdate.UseVisualStyleBackColor = True
        Me.btnMakeAllAccNeedUpdate.Visible = False
        '
        'chkSprayAndPray
        '
        Me.chkSprayAndPray.AutoSize = True
        Me.chkSprayAndPray.Location = New System.Drawing.Point(34, 374)
        Me.chkSprayAndPray.Name = "chkSprayAndPray"
        Me.chkSprayAndPray.Size = New System.Drawing.Size(162, 17)
        Me.chkSprayAndPray.TabIndex = 148
        Me.chkSprayAndPray.Text = "Spray and Pray when on ID1"
        Me.chkSprayAndPray.UseVisualStyleBackColor = True
        Me.chkSprayAndPray.Visible = False
        '
        'lblSelectAlternateFirmware
        '
        Me.lblSelectAlternateFirmware.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectAlternateFirmware.AutoSize = True
        Me.lblSelectAlternateFirmware.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblSelectAlternateFirmware.Location = New System.Drawing.Point(580, 457)
        Me.lblSelectAlternateFirmware.Name = "lblSelectAlternateFirmware"
        Me.lblSelectAlternateFirmware.Size = New System.Drawing.Size(133, 13)
        Me.lblSelectAlternateFirmware.TabIndex = 125
        Me.lblSelectAlternateFirmware.Text = "Select alternate SP PRO..."
        '
        'cbSelectAlternateFirmware
        '
        Me.cbSelectAlternateFirmware.FormattingEnabled = True
        Me.cbSelectAlternateFirmware.Location = New System.Drawing.Point(583, 454)
        Me.cbSelectAlternateFirmware.Name = "cbSelectAlternateFirmware"
        Me.cbSelectAlternateFirmware.Size = New System.Drawing.Size(186, 21)
        Me.cbSelectAlternateFirmware.Sorted = True
        Me.cbSelectAlternateFirmware.TabIndex = 150
        Me.cbSelectAlternateFirmware.Text = "Select from list..."
        Me.cbSelectAlternateFirmware.Visible = False
        '
        'fclsFirmwareUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(784, 534)
        Me.Controls.Add(Me.btnMakeAllAccNeedUpdate)
        Me.Controls.Add(Me.btnMakeAllSpproNeedUpdate)
        Me.Controls.Add(Me.chkSprayAndPray)
        Me.Controls.Add(Me.chkSendToAll)
        Me.Controls.Add(Me.gbSelectMultiPhase)
        Me.Controls.Add(Me.btnResetJustOneNow)
        Me.Controls.Add(Me.chkDoNotVerify)
        Me.Controls.Add(Me.chkSimulate)
        Me.Controls.Add(Me.chkUpdateACC)
        Me.Controls.Add(Me.chkUpdateSPPRO)
        Me.Controls.Add(Me.gbStringInverterSupport)
        Me.Controls.Add(Me.rbOpenSPPROFlashEmbedded)
        Me.Controls.Add(Me.btnOpenSPPROFlashFile)
        Me.Controls.Add(Me.lblAdvanced)
        Me.Controls.Add(Me.lblFirmwareFileName)
        Me.Controls.Add(Me.gbFirmwareDetails)
        Me.Controls.Add(Me.rbOpenSPPROFlashFile)
        Me.Controls.Add(Me.gbOldFirmwareDetails)
        Me.Controls.Add(Me.chkAutoReset)
        Me.Controls.Add(Me.pbFirmwareProgress)
        Me.Controls.Add(Me.gbStatus)
        Me.Controls.Add(Me.lblResetWarning)
        Me.Controls.Add(Me.btnProgramZmodem)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnResetInverterScheduled)
        Me.Controls.Add(Me.lblFirmwareStep3)
        Me.Controls.Add(Me.lblFirmwareStep1)
        Me.Controls.Add(Me.lblFirmwareStep2)
        Me.Controls.Add(Me.dtpFirmwareResetTime)
        Me.Controls.Add(Me.lblFirmwareResetTime)
        Me.Controls.Add(Me.lblFirmwareResetTimeRange)
        Me.Controls.Add(Me.btnResetInverterNow)
        Me.Controls.Add(Me.btnProgramSPPRO)
        Me.Controls.Add(Me.lblStep3Or)
        Me.Controls.Add(Me.lblSelectAlternateFirmware)
        Me.Controls.Add(Me.cbSelectAlternateFirmware)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "fclsFirmwareUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SP PRO Firmware Update"
        Me.gbStatus.ResumeLayout(False)
        Me.gbStatus.PerformLayout()
        Me.gbOldFirmwareDetails.ResumeLayout(False)
        Me.gbOldFirmwareDetails.PerformLayout()
        Me.gbFirmwareDetails.ResumeLayout(False)
        Me.gbFirmwareDetails.PerformLayout()
        Me.gbStringInverterSupport.ResumeLayout(False)
        Me.gbStringInverterSupport.PerformLayout()
        Me.gbSelectMultiPhase.ResumeLayout(False)
        Me.gbSelectMultiPhase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
