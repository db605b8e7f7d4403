Imports BELRAREX.mGLOBALS
Imports BELRAREX.FirmwareGlobals

Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Target codes passed to UpdateStoredSoftwareVersion.
    ''' </summary>
    Private Enum enFirmwareType As UShort
        SPPRO = 0
        ACC = 1
    End Enum

    ''' <summary>
    ''' String inverter bits, the same as enStringInverterSupport and the masks in the embedded
    ''' firmware resource names.
    ''' </summary>
    Private Enum enInverterType As UShort
        Powador = 1
        ABB = 2
        Fronius = 4
        SelectSun = 8
    End Enum

    Private Enum enProgrammingState
        Erasing
    End Enum

    Private ProgrammingState As enProgrammingState
    Private ProgrammingTimeoutCounter As Integer

    ''' <summary>
    ''' Reads the current destination unit's firmware and identity, and the settings the firmware
    ''' checks look at, into FirmwareGlobals and this form's fields, and shows them in the lblOld*
    ''' labels. Each read waits for the unit's answer; one that ends because the connection was
    ''' lost leaves its values as they were.
    ''' </summary>
    Private Sub GetSPPROConfigurationDetails()
        Dim Value As UInt16

        ClearOldFirmwareDetailsFromScreen()

        ' One block from the string inverter support word (&HA015) to the control board revision
        ' (&HA064).
        If ReadArrayfromInverterAndWaitForReturn(AddStringInverterSupport, CUShort(AddControlPCARevNumber - AddStringInverterSupport)) Then
            Dim Block() As UInt16 = Read_WaitForReturn_Array
            Dim Word = Function(Address As UInt32) Block(CInt(Address - AddStringInverterSupport))

            CurrentStringInverterSupport = Word(AddStringInverterSupport)
            CurrentCommsCardSerialNumber = fnConvert2UShortsInto1Uint(Word(AddCommsCardSerialNumber_LoWord), Word(AddCommsCardSerialNumber_HiWord))
            CurrentCommsCardVersionNumber = Word(AddCommsCardSoftwareVersion)
            CurrentCommsCardStoredVersionNumber = Word(AddCommsCardStoredSoftwareVersion)
            CurrentApplicationTypeWhenScanningFirmware = Word(AddConfig_ApplicationType)
            CurrentVersionNumber = Word(AddVersionNumber)
            CurrentVersionBuildDate = fnConvertDateThatWasStoredInBCDToString(Word(AddBuildDate1), Word(AddBuildDate2), True)
            CurrentVersionBuildTime = fnConvertTimeThatWasStoredInBCDToString(Word(AddBuildTime))
            CurrentVersionTooltip = "Built " & CurrentVersionBuildDate & " " & CurrentVersionBuildTime
            CurrentModelNumber = Word(AddUnitModelNumber)
            CurrentUnitSerialNumber = fnConvert2UShortsInto1Uint(Word(AddUnitSerialNumber_LoWord), Word(AddUnitSerialNumber_HiWord))
            CurrentUnitRevisionNumber = Word(AddUnitRevNumber_ReadOnly)
            CurrentControlPCASerialNumber = fnConvert2UShortsInto1Uint(Word(AddControlPCASerialNumber_LoWord), Word(AddControlPCASerialNumber_HiWord))
            CurrentControlPCARevisionNumber = Word(AddControlPCARevNumber)

            lblOldVersionInfo.Text = fnConvertSoftwareVersionAndSringInverterSupportValueToString(CurrentVersionNumber, CurrentStringInverterSupport)
            ToolTip1.SetToolTip(lblOldVersionInfo, CurrentVersionTooltip)
            lblOldSisInfo.Text = fnConvertStringInverterSupportValueToString(CurrentVersionNumber, CurrentStringInverterSupport)
            lblOldModelInfo.Text = fnConvertInverterModelValueToModelNumberString(CurrentModelNumber, False) & ", " & fnConvertInverterModelValueToModelDescriptionString(CurrentModelNumber, CurrentUnitRevisionNumber)
            lblOldUnitSerialInfo.Text = fnConvert32BitSerialNumberValueToString(Word(AddUnitSerialNumber_LoWord), Word(AddUnitSerialNumber_HiWord))
            lblOldControlPCASerialInfo.Text = fnConvert32BitSerialNumberValueToString(Word(AddControlPCASerialNumber_LoWord), Word(AddControlPCASerialNumber_HiWord))
            If Word(AddCommsCardPresent) > 0 Then
                lblOldCommsVersionInfo.Text = fnConvertSoftwareVersionNumberValueToString(CurrentCommsCardVersionNumber, 2)
                lblOldCommsSerialInfo.Text = fnConvert32BitSerialNumberValueToString(Word(AddCommsCardSerialNumber_LoWord), Word(AddCommsCardSerialNumber_HiWord))
            Else
                lblOldCommsVersionInfo.Text = "Not Present"
                lblOldCommsSerialInfo.Text = "Not Present"
            End If
        End If

        ' The stored version exists from memory map 20, as in UpdateStoredSoftwareVersion.
        If InverterMemoryMapVersionNumber >= 20 Then
            Value = UnknownUShort
            If ReadValuefromInverterAndWaitForReturn(AddStoredSoftwareVersionNumber, Value) Then CurrentStoredVersionNumber = Value
        End If

        ' Any AC output mode other than Idle means the unit is modulating.
        Value = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddAcOutStatus, Value) Then SPPROIsBusyModulating = fnConvertInverterModeValueToBoolean(Value)

        ' String inverter port setting: 0 leaves the string inverter choice open.
        Value = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddKacoModeCommPort, Value) Then CurrentStringInverterInConfig = Value

        Value = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddMultiplePhase, Value) Then LegacyMultiplePhaseSetting = Value
        Value = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddEcono, Value) Then LegacyEconoModeSetting = Value
        Value = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddBatteryType, Value) Then BatteryTypeSetting = Value
        Value = UnknownUShort
        If ReadValuefromInverterAndWaitForReturn(AddNominalFrequency, Value) Then FrequencySetting = Value

        ' The ride-through service setting exists from service settings version 10.
        If InverterServiceSettingsVersionNumber >= 10 Then
            Value = UnknownUShort
            If ReadValuefromInverterAndWaitForReturn(AddAemoRideThrough, Value) Then AEMORideThroughSetting = Value
        End If
    End Sub

    ''' <summary>
    ''' Automatic mode: the included firmware that suits the unit is used and the unit restarts when
    ''' the update succeeds, so the source, string inverter and update choices are hidden.
    ''' </summary>
    Private Sub SwitchToBasic()
        Me.Text = BASIC_TITLE
        lblAdvanced.Text = SWITCH_TO_ADVANCED
        btnProgramSPPRO.Text = PROGRAM_TEXT_BASIC
        lblResetWarning.Text = RESET_WARNING_BASIC

        rbOpenSPPROFlashEmbedded.Checked = True
        chkAutoReset.Checked = True

        SetManualControlsVisible(False)
    End Sub

    ''' <summary>
    ''' Manual mode: the firmware source, string inverter, what to update and the automatic restart
    ''' are chosen by the user.
    ''' </summary>
    Private Sub SwitchToAdvanced()
        Me.Text = ADVANCED_TITLE
        lblAdvanced.Text = SWITCH_TO_BASIC
        btnProgramSPPRO.Text = PROGRAM_TEXT_ADVANCED
        lblResetWarning.Text = RESET_WARNING_ADVANCED

        SetManualControlsVisible(True)
    End Sub

    Private Sub SetManualControlsVisible(ByVal IsVisible As Boolean)
        Dim MultipleUnits As Boolean = MultiPhaseListOfSerials IsNot Nothing AndAlso MultiPhaseListOfSerials.Length > 1

        lblFirmwareStep1.Visible = IsVisible
        rbOpenSPPROFlashEmbedded.Visible = IsVisible
        rbOpenSPPROFlashFile.Visible = IsVisible
        btnOpenSPPROFlashFile.Visible = IsVisible
        gbStringInverterSupport.Visible = IsVisible
        chkUpdateSPPRO.Visible = IsVisible
        chkUpdateACC.Visible = IsVisible
        chkAutoReset.Visible = IsVisible
        ' In automatic mode every unit of a multi-unit site is updated, so no unit is picked.
        gbSelectMultiPhase.Visible = IsVisible And MultipleUnits
        chkSendToAll.Visible = IsVisible And MultipleUnits
        btnMakeAllSpproNeedUpdate.Visible = IsVisible And RAndDModeEnabled
        btnMakeAllAccNeedUpdate.Visible = IsVisible And RAndDModeEnabled
    End Sub

End Class
