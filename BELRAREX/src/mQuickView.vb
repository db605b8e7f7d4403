''' <summary>
''' Drives the Quick View tab's front-panel emulator from blocks of 16-bit words read from the
''' inverter. Selected words become text for ten read-out boxes, a colour and blink state for each
''' of 22 on-screen LEDs, and animations for three panel buttons.
''' SubUpdateDataForDisplayInQuickViewTab handles each new block: it fills the module-level
''' stateOfLeds and ColourOfLeds arrays, fills the read-outs through subDisplayData_QuickViewTAb,
''' and queues writes that clear latched button presses. Those arrays are read back separately by
''' subUpdateLEDDisplay, which steps a 40-tick counter on every call to make the LEDs blink. Every
''' LED is a stack of picture boxes, one per colour, and a colour is shown by making one box visible
''' and hiding the rest; subSetState and subUpdateDataFieldNames_QuickViewTAb switch the tab's
''' connected, busy and disconnected looks and its labels.
''' </summary>
Module mQuickView
    ''' <summary>
    ''' Release flags for the three panel buttons, each starting False.
    ''' </summary>
    Friend GeneratorButtonWasReleased As Boolean = False
    Friend OutputModeButtonWasReleased As Boolean = False
    Friend AlarmSilenceButtonWasReleased As Boolean = False

    ''' <summary>
    ''' Press and release times for the three buttons; a Date that is never assigned holds the
    ''' type's default minimum value.
    ''' </summary>
    Friend GeneratorButtonWasPressedAt As Date
    Friend OutputModeButtonWasPressedAt As Date
    Friend AlarmSilenceButtonWasPressedAt As Date

    Friend GeneratorButtonWasReleasedAt As Date
    Friend OutputModeButtonWasReleasedAt As Date
    Friend AlarmSilenceButtonWasReleasedAt As Date

    Friend GeneratorButton_AcceptShortPress As Boolean = True
    Friend OutputModeButton_AcceptShortPress As Boolean = True
    Friend AlarmSilenceButton_AcceptShortPress As Boolean = True

    Friend GeneratorButton_AcceptLongPress As Boolean = True
    Friend OutputModeButton_AcceptLongPress As Boolean = True
    Friend AlarmSilenceButton_AcceptLongPress As Boolean = True

    Friend AcceptButtonPresses As Boolean = True

    ''' <summary>
    ''' Last press result per button, starting at Success, which is value 0 of enButtonPress.
    ''' </summary>
    Friend GeneratorBtnPress_local As enButtonPress = enButtonPress.Success
    Friend OutputModeBtnPress_local As enButtonPress = enButtonPress.Success
    Friend AlarmSilenceBtnPress_local As enButtonPress = enButtonPress.Success

    ''' <summary>
    ''' Current blink state of each LED, indexed by enLedName. The bound 21 gives 22 slots, one per
    ''' enLedName member from picbLED_ACSource (0) to picbLED_ShutDown (21), so adding an LED to the
    ''' enum means raising this bound and the one below. The decode routines write it and the
    ''' per-tick display routines read it.
    ''' </summary>
    Private stateOfLeds(21) As enLedState
    ''' <summary>
    ''' Colour each LED shows while lit, indexed the same way as stateOfLeds; the display routines
    ''' use it only when the matching state calls for the LED to be lit, otherwise they draw OFF.
    ''' </summary>
    Private ColourOfLeds(21) As enLedColour

    ''' <summary>
    ''' Tick counter for subUpdateLEDDisplay, cycling 1, 2 ... 39, 0, 1 and so on. It starts at 0,
    ''' so the first call moves it to 1 and the all-on tick 0 is first reached on the 40th call.
    ''' </summary>
    Private UpdateLEDDisplayDividerCounter As Integer

    ''' <summary>
    ''' Colours an LED can show, with OFF as 0. subChangeLEDColour accepts only BLUE for the three
    ''' AC LEDs and only GREEN, RED and YELLOW for the others; any other pairing leaves the LED
    ''' unchanged.
    ''' </summary>
    Friend Enum enLedColour As Byte
        OFF
        GREEN
        RED
        YELLOW
        BLUE
    End Enum

    ''' <summary>
    ''' Blink states; the values 0 to 4 are the status codes the inverter sends, and
    ''' IndicateLedColourAndStateFromGreenRed maps code n onto the member with value n.
    ''' </summary>
    Friend Enum enLedState As Byte
        LedOff
        LedOn
        LedShortFlash
        LedMediumFlash
        LedLongFlash
    End Enum

    ''' <summary>
    ''' Member order is the index into stateOfLeds and ColourOfLeds. The first three are the
    ''' blue-only AC LEDs, and the other nineteen have red, yellow and green boxes.
    ''' </summary>
    Friend Enum enLedName As Byte
        picbLED_ACSource
        picbLED_Transfer
        picbLED_ACLoad
        picbLED_BattIndicator1
        picbLED_BattIndicator2
        picbLED_BattIndicator3
        picbLED_BattIndicator4
        picbLED_BattIndicator5
        picbLED_BattIndicator6
        picbLED_BattIndicator7
        picbLED_Absorption
        picbLED_Initial
        picbLED_Equalize
        picbLED_Float
        picbLED_ChrgSourceAC
        picbLED_ChrgSourceRenew
        picbLED_Export
        picbLED_Generator
        picbLED_OutputMode
        picbLED_OverTemp
        picbLED_ServiceRequired
        picbLED_ShutDown
    End Enum

    ''' <summary>
    ''' Compared directly with the raw button words 86 to 91, so changing these values changes which
    ''' raw values count as a press: only ShortPress (1) and LongPress (2) trigger an animation,
    ''' while Success (0) and PressWasIgnored (3) do nothing.
    ''' </summary>
    Friend Enum enButtonPress As UShort
        Success
        ShortPress
        LongPress
        PressWasIgnored
    End Enum

    ''' <summary>
    ''' Puts every front-panel LED into its unlit look and gives each colour box its bitmap. For
    ''' every LED only the off box is left visible, which is the arrangement subChangeLEDColour then
    ''' toggles; the three AC LEDs have just an off and a blue box, while the other nineteen have
    ''' off, red, yellow and green boxes.
    ''' </summary>
    Public Sub subInitFrontPanelLeds()
        fclsMain.picbLED_off_ACSource.Visible = True
        fclsMain.picbLED_blue_ACSource.Visible = False

        fclsMain.picbLED_off_Transfer.Visible = True
        fclsMain.picbLED_blue_Transfer.Visible = False

        fclsMain.picbLED_off_ACLoad.Visible = True
        fclsMain.picbLED_blue_ACLoad.Visible = False

        fclsMain.picbLED_off_BattIndicator1.Visible = True
        fclsMain.picbLED_red_BattIndicator1.Visible = False
        fclsMain.picbLED_yellow_BattIndicator1.Visible = False
        fclsMain.picbLED_green_BattIndicator1.Visible = False

        fclsMain.picbLED_off_BattIndicator2.Visible = True
        fclsMain.picbLED_red_BattIndicator2.Visible = False
        fclsMain.picbLED_yellow_BattIndicator2.Visible = False
        fclsMain.picbLED_green_BattIndicator2.Visible = False

        fclsMain.picbLED_off_BattIndicator3.Visible = True
        fclsMain.picbLED_red_BattIndicator3.Visible = False
        fclsMain.picbLED_yellow_BattIndicator3.Visible = False
        fclsMain.picbLED_green_BattIndicator3.Visible = False

        fclsMain.picbLED_off_BattIndicator4.Visible = True
        fclsMain.picbLED_red_BattIndicator4.Visible = False
        fclsMain.picbLED_yellow_BattIndicator4.Visible = False
        fclsMain.picbLED_green_BattIndicator4.Visible = False

        fclsMain.picbLED_off_BattIndicator5.Visible = True
        fclsMain.picbLED_red_BattIndicator5.Visible = False
        fclsMain.picbLED_yellow_BattIndicator5.Visible = False
        fclsMain.picbLED_green_BattIndicator5.Visible = False

        fclsMain.picbLED_off_BattIndicator6.Visible = True
        fclsMain.picbLED_red_BattIndicator6.Visible = False
        fclsMain.picbLED_yellow_BattIndicator6.Visible = False
        fclsMain.picbLED_green_BattIndicator6.Visible = False

        fclsMain.picbLED_off_BattIndicator7.Visible = True
        fclsMain.picbLED_red_BattIndicator7.Visible = False
        fclsMain.picbLED_yellow_BattIndicator7.Visible = False
        fclsMain.picbLED_green_BattIndicator7.Visible = False

        fclsMain.picbLED_off_Absorption.Visible = True
        fclsMain.picbLED_red_Absorption.Visible = False
        fclsMain.picbLED_yellow_Absorption.Visible = False
        fclsMain.picbLED_green_Absorption.Visible = False

        fclsMain.picbLED_off_Initial.Visible = True
        fclsMain.picbLED_red_Initial.Visible = False
        fclsMain.picbLED_yellow_Initial.Visible = False
        fclsMain.picbLED_green_Initial.Visible = False

        fclsMain.picbLED_off_Equalize.Visible = True
        fclsMain.picbLED_red_Equalize.Visible = False
        fclsMain.picbLED_yellow_Equalize.Visible = False
        fclsMain.picbLED_green_Equalize.Visible = False

        fclsMain.picbLED_off_Float.Visible = True
        fclsMain.picbLED_red_Float.Visible = False
        fclsMain.picbLED_yellow_Float.Visible = False
        fclsMain.picbLED_green_Float.Visible = False

        fclsMain.picbLED_off_ChrgSourceAC.Visible = True
        fclsMain.picbLED_red_ChrgSourceAC.Visible = False
        fclsMain.picbLED_yellow_ChrgSourceAC.Visible = False
        fclsMain.picbLED_green_ChrgSourceAC.Visible = False

        fclsMain.picbLED_off_ChrgSourceRenew.Visible = True
        fclsMain.picbLED_red_ChrgSourceRenew.Visible = False
        fclsMain.picbLED_yellow_ChrgSourceRenew.Visible = False
        fclsMain.picbLED_green_ChrgSourceRenew.Visible = False

        fclsMain.picbLED_off_Export.Visible = True
        fclsMain.picbLED_red_Export.Visible = False
        fclsMain.picbLED_yellow_Export.Visible = False
        fclsMain.picbLED_green_Export.Visible = False

        fclsMain.picbLED_off_Generator.Visible = True
        fclsMain.picbLED_red_Generator.Visible = False
        fclsMain.picbLED_yellow_Generator.Visible = False
        fclsMain.picbLED_green_Generator.Visible = False

        fclsMain.picbLED_off_OutputMode.Visible = True
        fclsMain.picbLED_red_OutputMode.Visible = False
        fclsMain.picbLED_yellow_OutputMode.Visible = False
        fclsMain.picbLED_green_OutputMode.Visible = False

        fclsMain.picbLED_off_OverTemp.Visible = True
        fclsMain.picbLED_red_OverTemp.Visible = False
        fclsMain.picbLED_yellow_OverTemp.Visible = False
        fclsMain.picbLED_green_OverTemp.Visible = False

        fclsMain.picbLED_off_ServiceRequired.Visible = True
        fclsMain.picbLED_red_ServiceRequired.Visible = False
        fclsMain.picbLED_yellow_ServiceRequired.Visible = False
        fclsMain.picbLED_green_ServiceRequired.Visible = False

        fclsMain.picbLED_off_ShutDown.Visible = True
        fclsMain.picbLED_red_ShutDown.Visible = False
        fclsMain.picbLED_yellow_ShutDown.Visible = False
        fclsMain.picbLED_green_ShutDown.Visible = False

        ' The service warning picture is hidden here and gets its bitmap at the end of the
        ' routine.
        fclsMain.picServiceWarning.Visible = False

        ' Second pass over the same boxes: each colour box gets the bitmap of its colour, so
        ' making that box visible is all it takes to show the colour later.
        fclsMain.picbLED_off_ACSource.Image = bmpLedOff
        fclsMain.picbLED_blue_ACSource.Image = bmpLedBlue

        fclsMain.picbLED_off_Transfer.Image = bmpLedOff
        fclsMain.picbLED_blue_Transfer.Image = bmpLedBlue

        fclsMain.picbLED_off_ACLoad.Image = bmpLedOff
        fclsMain.picbLED_blue_ACLoad.Image = bmpLedBlue

        fclsMain.picbLED_off_BattIndicator1.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator1.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator1.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator1.Image = bmpLedgreen

        fclsMain.picbLED_off_BattIndicator2.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator2.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator2.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator2.Image = bmpLedgreen

        fclsMain.picbLED_off_BattIndicator3.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator3.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator3.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator3.Image = bmpLedgreen

        fclsMain.picbLED_off_BattIndicator4.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator4.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator4.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator4.Image = bmpLedgreen

        fclsMain.picbLED_off_BattIndicator5.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator5.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator5.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator5.Image = bmpLedgreen

        fclsMain.picbLED_off_BattIndicator6.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator6.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator6.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator6.Image = bmpLedgreen

        fclsMain.picbLED_off_BattIndicator7.Image = bmpLedOff
        fclsMain.picbLED_red_BattIndicator7.Image = bmpLedRed
        fclsMain.picbLED_yellow_BattIndicator7.Image = bmpLedYellow
        fclsMain.picbLED_green_BattIndicator7.Image = bmpLedgreen

        fclsMain.picbLED_off_Absorption.Image = bmpLedOff
        fclsMain.picbLED_red_Absorption.Image = bmpLedRed
        fclsMain.picbLED_yellow_Absorption.Image = bmpLedYellow
        fclsMain.picbLED_green_Absorption.Image = bmpLedgreen

        ' Initial is the only LED given the angled bitmap set; subChangeLEDColour still treats it
        ' like any other multi-colour LED.
        fclsMain.picbLED_off_Initial.Image = bmpAngleLedOff
        fclsMain.picbLED_red_Initial.Image = bmpAngleLedRed
        fclsMain.picbLED_yellow_Initial.Image = bmpAngleLedYellow
        fclsMain.picbLED_green_Initial.Image = bmpAngleLedGreen

        fclsMain.picbLED_off_Equalize.Image = bmpLedOff
        fclsMain.picbLED_red_Equalize.Image = bmpLedRed
        fclsMain.picbLED_yellow_Equalize.Image = bmpLedYellow
        fclsMain.picbLED_green_Equalize.Image = bmpLedgreen

        fclsMain.picbLED_off_Float.Image = bmpLedOff
        fclsMain.picbLED_red_Float.Image = bmpLedRed
        fclsMain.picbLED_yellow_Float.Image = bmpLedYellow
        fclsMain.picbLED_green_Float.Image = bmpLedgreen

        fclsMain.picbLED_off_ChrgSourceAC.Image = bmpLedOff
        fclsMain.picbLED_red_ChrgSourceAC.Image = bmpLedRed
        fclsMain.picbLED_yellow_ChrgSourceAC.Image = bmpLedYellow
        fclsMain.picbLED_green_ChrgSourceAC.Image = bmpLedgreen

        fclsMain.picbLED_off_ChrgSourceRenew.Image = bmpLedOff
        fclsMain.picbLED_red_ChrgSourceRenew.Image = bmpLedRed
        fclsMain.picbLED_yellow_ChrgSourceRenew.Image = bmpLedYellow
        fclsMain.picbLED_green_ChrgSourceRenew.Image = bmpLedgreen

        fclsMain.picbLED_off_Export.Image = bmpLedOff
        fclsMain.picbLED_red_Export.Image = bmpLedRed
        fclsMain.picbLED_yellow_Export.Image = bmpLedYellow
        fclsMain.picbLED_green_Export.Image = bmpLedgreen

        fclsMain.picbLED_off_Generator.Image = bmpLedOff
        fclsMain.picbLED_red_Generator.Image = bmpLedRed
        fclsMain.picbLED_yellow_Generator.Image = bmpLedYellow
        fclsMain.picbLED_green_Generator.Image = bmpLedgreen

        fclsMain.picbLED_off_OutputMode.Image = bmpLedOff
        fclsMain.picbLED_red_OutputMode.Image = bmpLedRed
        fclsMain.picbLED_yellow_OutputMode.Image = bmpLedYellow
        fclsMain.picbLED_green_OutputMode.Image = bmpLedgreen

        fclsMain.picbLED_off_OverTemp.Image = bmpLedOff
        fclsMain.picbLED_red_OverTemp.Image = bmpLedRed
        fclsMain.picbLED_yellow_OverTemp.Image = bmpLedYellow
        fclsMain.picbLED_green_OverTemp.Image = bmpLedgreen

        fclsMain.picbLED_off_ServiceRequired.Image = bmpLedOff
        fclsMain.picbLED_red_ServiceRequired.Image = bmpLedRed
        fclsMain.picbLED_yellow_ServiceRequired.Image = bmpLedYellow
        fclsMain.picbLED_green_ServiceRequired.Image = bmpLedgreen

        fclsMain.picbLED_off_ShutDown.Image = bmpLedOff
        fclsMain.picbLED_red_ShutDown.Image = bmpLedRed
        fclsMain.picbLED_yellow_ShutDown.Image = bmpLedYellow
        fclsMain.picbLED_green_ShutDown.Image = bmpLedgreen

        fclsMain.picServiceWarning.Image = bmpWarning16
    End Sub

    ''' <summary>
    ''' Switches the Quick View tab between three looks chosen by a number: 3 for connected and
    ''' idle, 4 for connected but busy, 6 for disconnected; any other value changes nothing. The
    ''' busy and disconnected looks both lay picbFrontPanelTabDisableFilter over the whole emulator
    ''' panel, disable the buttons and the data panel, and blank the read-outs, but only the
    ''' disconnected look also refreshes the field labels.
    ''' </summary>
    Public Sub subSetState(ByVal state As Byte)
        If state = 3 Then ' connected and idle
            ' The three panel buttons become clickable again only in the idle state.
            fclsMain.picbBUTTON_OutputMode.Enabled = True
            fclsMain.picbBUTTON_Generator.Enabled = True
            fclsMain.picbBUTTON_AlarmSilence.Enabled = True

            ' The overlay is not hidden but shrunk to zero size at the origin, so it no longer
            ' covers the panel; the busy and disconnected branches grow it back to the emulator
            ' panel's full size.
            fclsMain.picbFrontPanelTabDisableFilter.Width = 0
            fclsMain.picbFrontPanelTabDisableFilter.Height = 0
            fclsMain.picbFrontPanelTabDisableFilter.Location = New Point(0, 0)

            ' Re-enables the read-out panel that the other two states disable.
            fclsMain.pnlDisplayDataInQuickViewTab.Enabled = True

        ElseIf state = 6 Then ' disconnected
            ' Buttons are disabled first so no click can be taken while the overlay is being laid
            ' out.
            fclsMain.picbBUTTON_OutputMode.Enabled = False
            fclsMain.picbBUTTON_Generator.Enabled = False
            fclsMain.picbBUTTON_AlarmSilence.Enabled = False

            ' The disconnected image is set on every entry, so the overlay always shows the latest
            ' state's look even if it was last used for busy.
            fclsMain.picbFrontPanelTabDisableFilter.Image = bmpDisconnectedScreenDisableFilter
            fclsMain.picbFrontPanelTabDisableFilter.Width = fclsMain.pnlFrontPanelEmulator.Width
            fclsMain.picbFrontPanelTabDisableFilter.Height = fclsMain.pnlFrontPanelEmulator.Height
            fclsMain.picbFrontPanelTabDisableFilter.Location = New Point(0, 0)

            ' Disabling the panel stops interaction with the read-outs while disconnected.
            fclsMain.pnlDisplayDataInQuickViewTab.Enabled = False

            ' Each read-out gets a single space rather than an empty string.
            fclsMain.tb1_inQuickView.Text = " "
            fclsMain.tb2_inQuickView.Text = " "
            fclsMain.tb3_inQuickView.Text = " "
            fclsMain.tb4_inQuickView.Text = " "
            fclsMain.tb5_inQuickView.Text = " "
            fclsMain.tb6_inQuickView.Text = " "
            fclsMain.tb7_inQuickView.Text = " "
            fclsMain.tb8_inQuickView.Text = " "
            fclsMain.tb9_inQuickView.Text = " "
            fclsMain.tb10_inQuickView.Text = " "

            ' Refreshes labels with debug names off; when ConnectionStatus is Disconnected that
            ' routine first copies the offline application type and shunt names into the live
            ' globals, so the labels follow the offline settings.
            subUpdateDataFieldNames_QuickViewTAb(False)
        ElseIf state = 4 Then ' connected but busy
            '' On the quick view tab
            fclsMain.picbBUTTON_OutputMode.Enabled = False
            ' Same steps as the disconnected branch but with the busy overlay image, and the
            ' labels are left as they were.
            fclsMain.picbBUTTON_Generator.Enabled = False
            fclsMain.picbBUTTON_AlarmSilence.Enabled = False

            fclsMain.picbFrontPanelTabDisableFilter.Image = bmpBusyScreenDisableFilter
            fclsMain.picbFrontPanelTabDisableFilter.Width = fclsMain.pnlFrontPanelEmulator.Width
            fclsMain.picbFrontPanelTabDisableFilter.Height = fclsMain.pnlFrontPanelEmulator.Height
            fclsMain.picbFrontPanelTabDisableFilter.Location = New Point(0, 0)

            ' The read-out panel is disabled while busy, matching the disconnected look.
            fclsMain.pnlDisplayDataInQuickViewTab.Enabled = False

            fclsMain.tb1_inQuickView.Text = " "
            fclsMain.tb2_inQuickView.Text = " "
            fclsMain.tb3_inQuickView.Text = " "
            fclsMain.tb4_inQuickView.Text = " "
            fclsMain.tb5_inQuickView.Text = " "
            fclsMain.tb6_inQuickView.Text = " "
            fclsMain.tb7_inQuickView.Text = " "
            fclsMain.tb8_inQuickView.Text = " "
            fclsMain.tb9_inQuickView.Text = " "
            fclsMain.tb10_inQuickView.Text = " "
        End If
    End Sub

    ''' <summary>
    ''' Handles one block of words read from the inverter: decodes the LED words into stateOfLeds
    ''' and ColourOfLeds, fills the ten read-outs, then animates and clears any latched button
    ''' presses. The array must reach index 88 when SP_PROComportWeAreEmulating is 1 and index 91
    ''' when it is 2; the Array.Copy below needs indices 53 to 83 and throws if the array is
    ''' shorter.
    ''' </summary>
    Public Sub SubUpdateDataForDisplayInQuickViewTab(ByVal DataReceived() As UShort)
        ' get a few LED states from the data read from the inverter passet into this process in the arguments
        Dim NonACLedData(30) As UShort
        ' Copies the 31 words at indices 53 to 83 into positions 0 to 30, so the loader can
        ' address the LED pairs from zero; for example DataReceived(74) and (75) become positions
        ' 21 and 22, the Generator LED's green and red words.
        Array.Copy(DataReceived, 53, NonACLedData, 0, 31)
        ' Sets the nineteen non-AC LEDs; the three AC LEDs are derived below from measurements
        ' instead of from LED words.
        SubLoadNonACLEDDataFromInverterIntoStorageInThePC(NonACLedData)

        ' get the ac quick view states
        Dim ACSourceVoltageFor60AamForacSourceLed As Double = Val(fnConvertSignedACVoltageValueToString(DataReceived(25), DispDataCommonScaleForAcVolts, False, 1))
        If (ACSourceVoltageFor60AamForacSourceLed > 30) Then
            stateOfLeds(enLedName.picbLED_ACSource) = enLedState.LedOn ' make the source LED visible at "ON" for an ac source
            ColourOfLeds(enLedName.picbLED_ACSource) = enLedColour.BLUE ' make it blue
        Else
            stateOfLeds(enLedName.picbLED_ACSource) = enLedState.LedOff ' make the source LED invisible as there is no ac source
            ColourOfLeds(enLedName.picbLED_ACSource) = enLedColour.OFF
        End If

        ' Word 85 lights the Transfer LED only for values 2 and 3; any other value, including 0
        ' and 1, turns it off.
        If (DataReceived(85) = 2 Or DataReceived(85) = 3) Then
            stateOfLeds(enLedName.picbLED_Transfer) = enLedState.LedOn 'make the transfer LED   "ON"
            ColourOfLeds(enLedName.picbLED_Transfer) = enLedColour.BLUE
        Else
            stateOfLeds(enLedName.picbLED_Transfer) = enLedState.LedOff
            ColourOfLeds(enLedName.picbLED_Transfer) = enLedColour.OFF
        End If

        ' Word 84 goes through the same conversion and Val parse as word 25, with the same
        ' threshold of 30, to decide the AC Load LED.
        Dim ACloadCurrentFor68AacLoadLed As Double = Val(fnConvertSignedACVoltageValueToString(DataReceived(84), DispDataCommonScaleForAcVolts, False, 1))
        If (ACloadCurrentFor68AacLoadLed > 30) Then
            stateOfLeds(enLedName.picbLED_ACLoad) = enLedState.LedOn  ' make the load LED visible at "ON" for an ac load
            ColourOfLeds(enLedName.picbLED_ACLoad) = enLedColour.BLUE ' make it blue
        Else
            stateOfLeds(enLedName.picbLED_ACLoad) = enLedState.LedOff ' make the load LED invisible as there is no ac load
            ColourOfLeds(enLedName.picbLED_ACLoad) = enLedColour.OFF
        End If
        ' Display the data normatively (not in debugging mode)
        subDisplayData_QuickViewTAb(DataReceived, False)         ' NOTE (number 603) This must come first

        ' Picks which three button words and which clearing registers apply: value 1 uses words
        ' 86, 87 and 88 with registers 41236 to 41238, value 2 uses words 89, 90 and 91 with
        ' registers 41239 to 41241. In each group the order is Generator, Output Mode, Alarm
        ' Silence.
        Select Case (SP_PROComportWeAreEmulating)
            Case 1
                ' These if statements clear the butons after they have been read from the inverter to prevent continuous repeated button pushes
                If (DataReceived(86) = enButtonPress.ShortPress) Then
                    ' Queues a write of a single 0 to the Generator press register, tagged
                    ' Write_QuickView_ClearingButtonPushes, before the animation starts.
                    TXBuffer.AddWriteRequestToEnd(41236, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenDown_Btn
                    ' DoEvents lets the form paint the pressed image before the thread sleeps;
                    ' without it the down image would be replaced before it was ever drawn. It
                    ' also runs any other pending messages here, so other handlers can execute in
                    ' the middle of this routine.
                    Application.DoEvents()
                    ' The hold is 500 ms for a short press and 1100 ms for a long one, and it
                    ' blocks the calling thread; with all three buttons long-pressed in one block
                    ' the routine stalls for at least 3.3 seconds (3 × 1100 ms).
                    Threading.Thread.Sleep(500)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenUp_Btn
                    ' Short presses end with Beep(2000, 100) and long presses with Beep(2000,
                    ' 500); the second argument is the only difference between the two sounds.
                    fclsMain.Beep(2000, 100)
                ElseIf (DataReceived(86) = enButtonPress.LongPress) Then
                    TXBuffer.AddWriteRequestToEnd(41236, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(1100)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenUp_Btn
                    fclsMain.Beep(2000, 500)
                End If

                ' Output Mode button, same pattern, using word 87 and register 41237.
                If (DataReceived(87) = enButtonPress.ShortPress) Then
                    TXBuffer.AddWriteRequestToEnd(41237, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeUp_Btn
                    fclsMain.Beep(2000, 100)
                ElseIf (DataReceived(87) = enButtonPress.LongPress) Then
                    TXBuffer.AddWriteRequestToEnd(41237, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(1100)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeUp_Btn
                    fclsMain.Beep(2000, 500)
                End If

                ' Alarm Silence button, same pattern, using word 88 and register 41238.
                If (DataReceived(88) = enButtonPress.ShortPress) Then
                    TXBuffer.AddWriteRequestToEnd(41238, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmUp_Btn
                    fclsMain.Beep(2000, 100)
                ElseIf (DataReceived(88) = enButtonPress.LongPress) Then
                    TXBuffer.AddWriteRequestToEnd(41238, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(1100)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmUp_Btn
                    fclsMain.Beep(2000, 500)
                End If

            Case 2
                ' NOTE* this section can be deleted when the com port selector is deleted
                ' These if statements clear the butons after they have been read from the inverter to prevent continuous repeated button pushes
                If (DataReceived(89) = enButtonPress.ShortPress) Then
                    ' Second group mirrors the first, with both the words and the registers
                    ' shifted up by three.
                    TXBuffer.AddWriteRequestToEnd(41239, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenUp_Btn
                    fclsMain.Beep(2000, 100)
                ElseIf (DataReceived(89) = enButtonPress.LongPress) Then
                    TXBuffer.AddWriteRequestToEnd(41239, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(1100)
                    fclsMain.picbBUTTON_Generator.Image = bmpGenUp_Btn
                    fclsMain.Beep(2000, 500)
                End If

                ' Output Mode button for the second group: word 90 and register 41240.
                If (DataReceived(90) = enButtonPress.ShortPress) Then
                    TXBuffer.AddWriteRequestToEnd(41240, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeUp_Btn
                    fclsMain.Beep(2000, 100)
                ElseIf (DataReceived(90) = enButtonPress.LongPress) Then
                    TXBuffer.AddWriteRequestToEnd(41240, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(1100)
                    fclsMain.picbBUTTON_OutputMode.Image = bmpOutModeUp_Btn
                    fclsMain.Beep(2000, 500)
                End If

                ' Alarm Silence button for the second group: word 91 and register 41241.
                If (DataReceived(91) = enButtonPress.ShortPress) Then
                    TXBuffer.AddWriteRequestToEnd(41241, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmUp_Btn
                    fclsMain.Beep(2000, 100)
                ElseIf (DataReceived(91) = enButtonPress.LongPress) Then
                    TXBuffer.AddWriteRequestToEnd(41241, {0}, enFrom.Write_QuickView_ClearingButtonPushes)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmDown_Btn
                    Application.DoEvents()
                    Threading.Thread.Sleep(1100)
                    fclsMain.picbBUTTON_AlarmSilence.Image = bmpAlarmUp_Btn
                    fclsMain.Beep(2000, 500)
                    ' End of code that can be deleted when the com port selector is deleted
                End If
            ' Any other selector value skips all button handling; the message appears only in R&D
            ' mode, so otherwise presses are neither shown nor cleared.
            Case Else
                If (RAndDModeEnabled) Then
                    MsgBox("Error: SP_PROComportWhichWeAreTalkingTo holds an invalid value")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Fills the ten Quick View read-outs from the word array and, for most of them, sets the label
    ''' to match the source chosen. With DisplayControlNameForDebug True every box shows its own
    ''' control name and labels are left alone. Sources depend on NumberOfKacosConnected, the
    ''' mnuDisplayAmps check, UnitApplicationType and InverterMemoryMapVersionNumber; labels and
    ''' visibility for boxes 6 and 7 are only set by subUpdateDataFieldNames_QuickViewTAb.
    ''' </summary>
    Public Sub subDisplayData_QuickViewTAb(ByVal ValueArray() As UShort, ByVal DisplayControlNameForDebug As Boolean) ' NOTE (number 603) in tis section it might be worth considering inserting "SELECT" depending on InverterTypeSelected. when we add gen3 in at a later date
        ' Period handed only to the Export Power converter: 2 seconds normally, 0 when
        ' InstantFilterUpdate_QV is set.
        Dim InverterDcpUpdatePeriodInSeconds As Single = 2

        If (InstantFilterUpdate_QV = True) Then
            InverterDcpUpdatePeriodInSeconds = 0
        End If

        ' pointers that have been fully verified against the "MASTER FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb1_inQuickView ' "AC Coupled Solar Power" for solar hybrid and grid tie or "Battery Net Today"
            If (DisplayControlNameForDebug = False) Then
                ' With NumberOfKacosConnected at 1 or more the box shows the power in word 49 with
                ' its sign removed; with 0 it shows the energy assembled from the four words 26 to
                ' 29.
                If (NumberOfKacosConnected >= 1) Then
                    fclsMain.lbl1_inQuickView.Text = "AC Coupled Solar"
                    .Text = fnConvertSignedACPowerValueToStringAndRemoveSign(ValueArray(49), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                Else
                    fclsMain.lbl1_inQuickView.Text = "Battery Net Today"
                    .Text = fnConvert32bitUnSignedDCBattEnergyValueInKwhToString(ValueArray(26), ValueArray(27), ValueArray(28), ValueArray(29), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 1)
                End If

            Else
                ' Debug view: the control's own name replaces the value so each box can be
                ' identified on screen.
                .Text = .Name
            End If
        End With

        ' pointers that have been fully verified against the "MASTER FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb2_inQuickView ' Battery Power
            If (DisplayControlNameForDebug = False) Then
                ' mnuDisplayAmps switches between the 32-bit power pair 32 and 33 and the current
                ' pair 34 and 35; the same menu check also drives boxes 6 and 7.
                If (fclsMain.mnuDisplayAmps.Checked = False) Then
                    fclsMain.lbl2_inQuickView.Text = "Battery Power"
                    .Text = fnConvert32bitSignedDCBatteryPowerValueToString(ValueArray(32), ValueArray(33), DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    fclsMain.lbl2_inQuickView.Text = "Battery Current"
                    .Text = fnConvert32bitSignedDCBatteryCurrentValueToString(ValueArray(34), ValueArray(35), DispDataCommonScaleForDcCurrent, True, 1)
                End If


            Else
                .Text = .Name
            End If
        End With

        ' pointers that have been fully verified against the "MASTER FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb3_inQuickView ' Battery SoC
            If (DisplayControlNameForDebug = False) Then

                ' Both branches give the same label and read word 40, so the application type does
                ' not change this box.
                If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                    fclsMain.lbl3_inQuickView.Text = "Battery SoC"
                    .Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(40), True, 1)
                Else ' GT inverter
                    fclsMain.lbl3_inQuickView.Text = "Battery SoC"
                    .Text = fnConvertUnSignedSOCPercentageValueToString(ValueArray(40), True, 1)
                End If
            Else
                .Text = .Name
            End If
        End With

        ' pointers that have been fully verified against the "MASTER BELRAREX FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb4_inQuickView '"AC Load Power"
            If (DisplayControlNameForDebug = False) Then

                ' Both branches read the 32-bit AC load power from words 41 and 42.
                If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                    fclsMain.lbl4_inQuickView.Text = "AC Load Power"
                    .Text = fnConvert32bitSignedACPowerValueToString(ValueArray(41), ValueArray(42), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)

                Else ' GT inverter ONLY
                    fclsMain.lbl4_inQuickView.Text = "AC Load Power"
                    .Text = fnConvert32bitSignedACPowerValueToString(ValueArray(41), ValueArray(42), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2)
                End If
            Else
                .Text = .Name
            End If
        End With


        ' pointers that have been fully verified against the "MASTER BELRAREX FRONT PANEL EMULATOR SPREAD SHEET"
        'Note:- tb5_inQuickView = "Export Power" for solar hybrid and Grid generator status for GTI
        With fclsMain.tb5_inQuickView
            If (DisplayControlNameForDebug = False) Then
                ' Only Solar Hybrid and Standalone show Export Power from word 43; every other
                ' application type relabels the box Generator Status and decodes word 44 instead.
                If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                    fclsMain.lbl5_inQuickView.Text = "Export Power"
                    ' The box's current text is passed in with the period, so this is the only
                    ' read-out whose new text can depend on what it showed before.
                    .Text = fnConvertSignedACPowerValueToStringUsingRandDSignConventionWithOptionalTimeConstant(ValueArray(43), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 2, InverterDcpUpdatePeriodInSeconds, .Text)
                Else ' GT inverter
                    fclsMain.lbl5_inQuickView.Text = "Generator Status"
                    .Text = fnConvertGeneratorStatusValueToString(ValueArray(44))
                End If
            Else
                .Text = .Name
            End If
        End With


        ' pointers that have been fully verified against the "MASTER FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb6_inQuickView
            If (DisplayControlNameForDebug = False) Then
                ' Shunt 1 shows power from word 38 or current from word 36, with Shunt1Name and
                ' ExpansionCardEnabled also passed to the converter.
                If (fclsMain.mnuDisplayAmps.Checked = False) Then
                    .Text = fnConvertSignedDCShuntPowerValueToString(ValueArray(38), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    ' The current converter takes only the current scale, not the voltage scale
                    ' used for power.
                    .Text = fnConvertSignedDCShuntCurrentValueToString(ValueArray(36), Shunt1Name, ExpansionCardEnabled, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            Else
                .Text = .Name
            End If
        End With

        ' pointers that have been fully verified against the "MASTER FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb7_inQuickView
            If (DisplayControlNameForDebug = False) Then
                ' Shunt 2 follows the same rule with words 39 for power and 37 for current.
                If (fclsMain.mnuDisplayAmps.Checked = False) Then
                    .Text = fnConvertSignedDCShuntPowerValueToString(ValueArray(39), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcVolts, DispDataCommonScaleForDcCurrent, True, 2)
                Else
                    .Text = fnConvertSignedDCShuntCurrentValueToString(ValueArray(37), Shunt2Name, ExpansionCardEnabled, DispDataCommonScaleForDcCurrent, True, 1)
                End If
            Else
                .Text = .Name
            End If
        End With

        ' pointers that have been fully verified against the "MASTER FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb8_inQuickView
            If (DisplayControlNameForDebug = False) Then
                ' Both branches show battery voltage from word 45.
                If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                    fclsMain.lbl8_inQuickView.Text = "Battery Voltage"

                    .Text = fnConvertSignedDCVoltageValueToString(ValueArray(45), DispDataCommonScaleForDcVolts, True, 1)
                Else ' GT inverter
                    fclsMain.lbl8_inQuickView.Text = "Battery Voltage"
                    .Text = fnConvertSignedDCVoltageValueToString(ValueArray(45), DispDataCommonScaleForDcVolts, True, 1)
                End If
            Else
                .Text = .Name
            End If
        End With

        ' pointers that have been verified against the "MASTER BELRAREX FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb9_inQuickView
            If (DisplayControlNameForDebug = False) Then
                If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                    fclsMain.lbl9_inQuickView.Text = "AC Load Today"

                    ' Memory map version 25 or later moves AC Load Today to word 0, while earlier
                    ' versions read word 46; for example version 24 reads word 46 and version 25
                    ' reads word 0.
                    If (InverterMemoryMapVersionNumber >= 25) Then
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(0), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(46), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                Else ' GT inverter
                    fclsMain.lbl9_inQuickView.Text = "AC Load Today"
                    If (InverterMemoryMapVersionNumber >= 25) Then
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(0), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(46), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    End If
                End If
            Else
                .Text = .Name
            End If
        End With

        ' pointers that have been verified against the "MASTER BELRAREX FRONT PANEL EMULATOR SPREAD SHEET"
        With fclsMain.tb10_inQuickView
            If (DisplayControlNameForDebug = False) Then
                If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                    fclsMain.lbl10_inQuickView.Text = "Export Today"

                    ' Same version switch for Export Today: word 4 from version 25 onwards, word
                    ' 47 before that.
                    If (InverterMemoryMapVersionNumber >= 25) Then
                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(4), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)
                    Else

                        .Text = fnConvertUnSignedACEnergyValueInkWhToString(ValueArray(47), DispDataCommonScaleForAcVolts, DispDataCommonScaleForAcCurrent, True, 1)

                    End If
                Else ' GT inverter
                    ' Other application types show the generator start reason from word 48,
                    ' whatever the version.
                    fclsMain.lbl10_inQuickView.Text = "Gen Started"
                    .Text = fnConvertGeneratorStartedBySlashRunningReasonValueToString(ValueArray(48))
                End If
            Else
                .Text = .Name
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the labels, and for boxes 6 and 7 also visibility, to match current settings without
    ''' touching any values, following the same choices as subDisplayData_QuickViewTAb. Everything
    ''' runs inside a Try with an empty Catch, so any exception stops the relabelling silently and
    ''' leaves the remaining labels as they were.
    ''' </summary>
    Public Sub subUpdateDataFieldNames_QuickViewTAb(ByVal DisplayControlNameForDebug As Boolean)
        Try
            ' While disconnected, the live settings are overwritten from the offline ones:
            ' UnitApplicationType from OfflineUnitApplicationType, and both shunt names from the
            ' shunt combo boxes through the Offline copies. This has to come before the label
            ' choices below, which read those globals.
            If (ConnectionStatus = enConnectionStatus.Disconnected) Then
                UnitApplicationType = OfflineUnitApplicationType
                OfflineShunt1Name = fclsMain.cbShunt1Name.Text
                OfflineShunt2Name = fclsMain.cbShunt2Name.Text
                Shunt1Name = OfflineShunt1Name
                Shunt2Name = OfflineShunt2Name
            End If


            ' Label choice follows NumberOfKacosConnected exactly as in the display routine.
            With fclsMain.tb1_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (NumberOfKacosConnected >= 1) Then
                        fclsMain.lbl1_inQuickView.Text = "AC Coupled Solar"
                    Else
                        fclsMain.lbl1_inQuickView.Text = "Battery Net Today"
                    End If
                Else
                    ' Debug view shows the control name in the box and leaves its label as it is.
                    .Text = .Name
                End If
            End With

            With fclsMain.tb2_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (fclsMain.mnuDisplayAmps.Checked = False) Then
                        fclsMain.lbl2_inQuickView.Text = "Battery Power"
                    Else
                        fclsMain.lbl2_inQuickView.Text = "Battery Current"
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With fclsMain.tb3_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                        fclsMain.lbl3_inQuickView.Text = "Battery SoC"
                    Else ' GT inverter
                        fclsMain.lbl3_inQuickView.Text = "Battery SoC"
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With fclsMain.tb4_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                        fclsMain.lbl4_inQuickView.Text = "AC Load Power"
                    Else ' GT inverter
                        fclsMain.lbl4_inQuickView.Text = "AC Load Power"
                    End If
                Else
                    .Text = .Name
                End If
            End With

            ' Export Power versus Generator Status follows the application type, matching the
            ' value chosen in the display routine.
            With fclsMain.tb5_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                        fclsMain.lbl5_inQuickView.Text = "Export Power"
                    Else ' GT inverter
                        fclsMain.lbl5_inQuickView.Text = "Generator Status"
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With fclsMain.tb6_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    ' Shunt 1 is hidden when its name is None or Direct SoC Input, or when the
                    ' expansion card is disabled; the result is also kept in
                    ' tb6_inQuickViewShouldBeVisible.
                    If (Shunt1Name = "None" Or Shunt1Name = "Direct SoC Input") Or (ExpansionCardEnabled = False) Then
                        fclsMain.lbl6_inQuickView.Visible = False
                        fclsMain.tb6_inQuickView.Visible = False
                        tb6_inQuickViewShouldBeVisible = False
                    Else
                        fclsMain.lbl6_inQuickView.Visible = True
                        fclsMain.tb6_inQuickView.Visible = True
                        tb6_inQuickViewShouldBeVisible = True
                        ' Names of up to 10 characters get a suffix: Solar (5 characters) becomes
                        ' Solar (Shunt 1), while Wind Turbine (12) is shown as it is.
                        If (Shunt1Name.Length <= 10) Then
                            fclsMain.lbl6_inQuickView.Text = Shunt1Name & " (Shunt 1)"
                        Else
                            fclsMain.lbl6_inQuickView.Text = Shunt1Name
                        End If
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With fclsMain.tb7_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    ' Shunt 2 is hidden only for None or a disabled expansion card; unlike shunt
                    ' 1, Direct SoC Input does not hide it.
                    If (Shunt2Name = "None") Or (ExpansionCardEnabled = False) Then
                        fclsMain.lbl7_inQuickView.Visible = False
                        fclsMain.tb7_inQuickView.Visible = False
                        tb7_inQuickViewShouldBeVisible = False

                    Else
                        fclsMain.lbl7_inQuickView.Visible = True
                        fclsMain.tb7_inQuickView.Visible = True
                        tb7_inQuickViewShouldBeVisible = True
                        ' Same 10-character rule, with the Shunt 2 suffix.
                        If (Shunt2Name.Length <= 10) Then
                            fclsMain.lbl7_inQuickView.Text = Shunt2Name & " (Shunt 2)"
                        Else
                            fclsMain.lbl7_inQuickView.Text = Shunt2Name
                        End If
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With fclsMain.tb8_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                        fclsMain.lbl8_inQuickView.Text = "Battery Voltage"
                    Else ' GT inverter
                        fclsMain.lbl8_inQuickView.Text = "Battery Voltage"
                    End If
                Else
                    .Text = .Name
                End If
            End With

            With fclsMain.tb9_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                        fclsMain.lbl9_inQuickView.Text = "AC Load Today"
                    Else ' GT inverter
                        fclsMain.lbl9_inQuickView.Text = "AC Load Today"
                    End If
                Else
                    .Text = .Name
                End If
            End With

            ' Export Today versus Gen Started follows the application type, as box 10 does in the
            ' display routine.
            With fclsMain.tb10_inQuickView
                If (DisplayControlNameForDebug = False) Then
                    If (UnitApplicationType = enUnitApp.SolarHybrid Or UnitApplicationType = enUnitApp.Standalone) Then
                        fclsMain.lbl10_inQuickView.Text = "Export Today"
                    Else ' GT inverter
                        fclsMain.lbl10_inQuickView.Text = "Gen Started"
                    End If
                Else
                    .Text = .Name
                End If
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Advances the blink counter once per call and, on seven of the 40 counter values, redraws all
    ''' 22 LEDs from stateOfLeds and ColourOfLeds. With a call every 50 ms the cycle lasts 2 s, and
    ''' the ticks used are 0, 1, 10, 20, 21, 30 and 32, that is 0, 50, 500, 1000, 1050, 1500 and
    ''' 1600 ms. Between those ticks nothing is redrawn, so a state change can wait up to 10 ticks,
    ''' from tick 10 to tick 20, before it appears.
    ''' </summary>
    Friend Sub subUpdateLEDDisplay()

        ' The counter runs 0 to 39, so a cycle is exactly 40 calls; the limit 39 sets the cycle
        ' length.
        If (UpdateLEDDisplayDividerCounter < 39) Then     ' makes loop last 2 seconds
            UpdateLEDDisplayDividerCounter = UpdateLEDDisplayDividerCounter + 1
        Else
            UpdateLEDDisplayDividerCounter = 0                               ' reset counter state
        End If

        ' Over one cycle: On is lit and Off is dark at every tick. ShortFlash is lit at 0 and 20
        ' and darkened at 1 and 21, giving two 50 ms blinks. MediumFlash is lit at 0 and 20 and
        ' darkened at 10 and 30, giving 500 ms on and 500 ms off. LongFlash is lit at 0 and
        ' darkened at 32, giving 1600 ms on and 400 ms off.
        Select Case UpdateLEDDisplayDividerCounter
            Case 0                                                   ' 0S period LEDs
                ' Tick 0 starts every flash pattern by lighting all non-Off LEDs in their stored
                ' colour.
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt0S(enLedName.picbLED_ShutDown)
            Case 1                                                    ' 50mS period and 1050mS period LEDs
                ' Tick 1 darkens ShortFlash LEDs, ending their first 50 ms blink.
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ShutDown)
            Case 10                                                    ' 500mS period and 1500mS period LEDs
                ' Tick 10 darkens MediumFlash LEDs after 500 ms lit.
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ShutDown)
            Case 20                                                       ' 1S period LEDs
                ' Tick 20 relights ShortFlash and MediumFlash for the second half of the cycle;
                ' LongFlash is left lit.
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt1S(enLedName.picbLED_ShutDown)
            Case 21                                                    ' 50mS period and 1050mS period LEDs
                ' Tick 21 ends the second short blink.
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt50mSand1050mS(enLedName.picbLED_ShutDown)
            Case 30                                                    ' 500mS period and 1500mS period LEDs
                ' Tick 30 darkens MediumFlash again for the last 500 ms.
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt500mSand1500mS(enLedName.picbLED_ShutDown)
            Case 32                                                          ' 1600mS period LEDs
                ' Tick 32 darkens LongFlash for the last 400 ms of the cycle.
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_ACSource)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Transfer)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_ACLoad)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator1)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator2)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator3)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator4)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator5)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator6)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_BattIndicator7)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Absorption)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Initial)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Equalize)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Float)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_ChrgSourceAC)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_ChrgSourceRenew)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Export)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_Generator)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_OutputMode)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_OverTemp)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_ServiceRequired)
                subUpdateDisplayOfLedAt1600mS(enLedName.picbLED_ShutDown)
        End Select
    End Sub

    ''' <summary>
    ''' Tick 0 handler: any lit or flashing state shows the stored colour, and Off draws the off
    ''' box. Every enLedState member is covered, so each LED is redrawn here once per cycle.
    ''' </summary>
    Private Sub subUpdateDisplayOfLedAt0S(ByVal LedName As enLedName)
        If (stateOfLeds(LedName) = enLedState.LedOn _
        Or stateOfLeds(LedName) = enLedState.LedShortFlash _
        Or stateOfLeds(LedName) = enLedState.LedMediumFlash _
        Or stateOfLeds(LedName) = enLedState.LedLongFlash) Then
            subChangeLEDColour(ColourOfLeds(LedName), LedName) ' change the colour of the led
        End If

        ' Off passes OFF directly, so whatever is stored in ColourOfLeds does not matter for an
        ' unlit LED.
        If (stateOfLeds(LedName) = enLedState.LedOff) Then
            subChangeLEDColour(enLedColour.OFF, LedName) ' change the colour of the led
        End If
    End Sub

    ''' <summary>
    ''' Ticks 1 and 21: ShortFlash and Off go dark and On is redrawn in its colour; MediumFlash and
    ''' LongFlash keep their current look.
    ''' </summary>
    Private Sub subUpdateDisplayOfLedAt50mSand1050mS(ByVal LedName As enLedName)
        If (stateOfLeds(LedName) = enLedState.LedOff _
        Or stateOfLeds(LedName) = enLedState.LedShortFlash) Then
            subChangeLEDColour(enLedColour.OFF, LedName)
        End If

        ' Redrawing On at each tick means a colour change on a steady LED shows at the next tick
        ' in the table.
        If (stateOfLeds(LedName) = enLedState.LedOn) Then
            subChangeLEDColour(ColourOfLeds(LedName), LedName)
        End If
    End Sub
    ''' <summary>
    ''' Ticks 10 and 30: MediumFlash and Off go dark and On is redrawn; ShortFlash and LongFlash
    ''' keep their current look.
    ''' </summary>
    Private Sub subUpdateDisplayOfLedAt500mSand1500mS(ByVal LedName As enLedName)
        If (stateOfLeds(LedName) = enLedState.LedOn) Then
            subChangeLEDColour(ColourOfLeds(LedName), LedName)
        End If

        If (stateOfLeds(LedName) = enLedState.LedOff _
        Or stateOfLeds(LedName) = enLedState.LedMediumFlash) Then
            subChangeLEDColour(enLedColour.OFF, LedName)
        End If
    End Sub

    ''' <summary>
    ''' Tick 20: relights On, ShortFlash and MediumFlash in their colours; LongFlash is skipped, so
    ''' it stays lit from tick 0.
    ''' </summary>
    Private Sub subUpdateDisplayOfLedAt1S(ByVal LedName As enLedName)
        If (stateOfLeds(LedName) = enLedState.LedOn _
        Or stateOfLeds(LedName) = enLedState.LedShortFlash _
        Or stateOfLeds(LedName) = enLedState.LedMediumFlash) Then
            subChangeLEDColour(ColourOfLeds(LedName), LedName)
        End If

        ' Off is forced dark here too, so an LED switched off mid-cycle goes dark at whichever
        ' table tick comes next.
        If (stateOfLeds(LedName) = enLedState.LedOff) Then
            subChangeLEDColour(enLedColour.OFF, LedName)
        End If
    End Sub

    ''' <summary>
    ''' Tick 32: LongFlash and Off go dark and On is redrawn; the other states keep their look until
    ''' tick 0.
    ''' </summary>
    Private Sub subUpdateDisplayOfLedAt1600mS(ByVal LedName As enLedName)
        If (stateOfLeds(LedName) = enLedState.LedOff _
        Or stateOfLeds(LedName) = enLedState.LedLongFlash) Then
            subChangeLEDColour(enLedColour.OFF, LedName)
        End If

        If (stateOfLeds(LedName) = enLedState.LedOn) Then
            subChangeLEDColour(ColourOfLeds(LedName), LedName)
        End If
    End Sub

    ''' <summary>
    ''' Sets one picture box's bitmap for the given colour and always makes that box visible; a
    ''' colour outside the five members keeps the current image but still shows the box. It changes
    ''' the image of a single box, unlike subChangeLEDColour, which switches visibility within a
    ''' stack of boxes.
    ''' </summary>
    Private Sub UpdateLedImage(ByRef LedPictureBox As PictureBox, ByVal LedColour As enLedColour)
        Select Case (LedColour)
            Case (enLedColour.OFF)
                LedPictureBox.Image = bmpLedOff
            Case (enLedColour.BLUE)
                LedPictureBox.Image = bmpLedBlue
            Case (enLedColour.GREEN)
                LedPictureBox.Image = bmpLedgreen
            Case (enLedColour.RED)
                LedPictureBox.Image = bmpLedRed
            Case (enLedColour.YELLOW)
                LedPictureBox.Image = bmpLedYellow
        End Select

        LedPictureBox.Visible = True
    End Sub

    ''' <summary>
    ''' Shows one colour on one LED by switching visibility within that LED's stack of boxes. It
    ''' first looks up the boxes for LedName, then handles the three blue-only AC LEDs apart from
    ''' the multi-colour ones. A colour the LED has no box for changes nothing and only shows a
    ''' warning in R&amp;D mode.
    ''' </summary>
    Private Sub subChangeLEDColour(ByVal LEDColour As enLedColour, ByVal LedName As enLedName)
        ' All five start as Nothing; which ones get set depends on whether the LED is single- or
        ' multi-colour.
        Dim LedOff, LedRed, LedYellow, LedGreen, LedToBeMadeVISIBLE As PictureBox
        LedOff = Nothing
        LedRed = Nothing
        LedYellow = Nothing
        LedGreen = Nothing
        LedToBeMadeVISIBLE = Nothing
        ' Single-colour LEDs fill only LedOff and LedToBeMadeVISIBLE; multi-colour LEDs fill
        ' LedOff and the three colour boxes and leave LedToBeMadeVISIBLE as Nothing.
        Select Case LedName
            Case enLedName.picbLED_ACSource
                LedOff = fclsMain.picbLED_off_ACSource
                LedToBeMadeVISIBLE = fclsMain.picbLED_blue_ACSource
            Case enLedName.picbLED_Transfer
                LedOff = fclsMain.picbLED_off_Transfer
                LedToBeMadeVISIBLE = fclsMain.picbLED_blue_Transfer
            Case enLedName.picbLED_ACLoad
                LedOff = fclsMain.picbLED_off_ACLoad
                LedToBeMadeVISIBLE = fclsMain.picbLED_blue_ACLoad
            Case enLedName.picbLED_BattIndicator1
                LedOff = fclsMain.picbLED_off_BattIndicator1
                LedRed = fclsMain.picbLED_red_BattIndicator1
                LedYellow = fclsMain.picbLED_yellow_BattIndicator1
                LedGreen = fclsMain.picbLED_green_BattIndicator1
            Case enLedName.picbLED_BattIndicator2
                LedOff = fclsMain.picbLED_off_BattIndicator2
                LedRed = fclsMain.picbLED_red_BattIndicator2
                LedYellow = fclsMain.picbLED_yellow_BattIndicator2
                LedGreen = fclsMain.picbLED_green_BattIndicator2
            Case enLedName.picbLED_BattIndicator3
                LedOff = fclsMain.picbLED_off_BattIndicator3
                LedRed = fclsMain.picbLED_red_BattIndicator3
                LedYellow = fclsMain.picbLED_yellow_BattIndicator3
                LedGreen = fclsMain.picbLED_green_BattIndicator3
            Case enLedName.picbLED_BattIndicator4
                LedOff = fclsMain.picbLED_off_BattIndicator4
                LedRed = fclsMain.picbLED_red_BattIndicator4
                LedYellow = fclsMain.picbLED_yellow_BattIndicator4
                LedGreen = fclsMain.picbLED_green_BattIndicator4
            Case enLedName.picbLED_BattIndicator5
                LedOff = fclsMain.picbLED_off_BattIndicator5
                LedRed = fclsMain.picbLED_red_BattIndicator5
                LedYellow = fclsMain.picbLED_yellow_BattIndicator5
                LedGreen = fclsMain.picbLED_green_BattIndicator5
            Case enLedName.picbLED_BattIndicator6
                LedOff = fclsMain.picbLED_off_BattIndicator6
                LedRed = fclsMain.picbLED_red_BattIndicator6
                LedYellow = fclsMain.picbLED_yellow_BattIndicator6
                LedGreen = fclsMain.picbLED_green_BattIndicator6
            Case enLedName.picbLED_BattIndicator7
                LedOff = fclsMain.picbLED_off_BattIndicator7
                LedRed = fclsMain.picbLED_red_BattIndicator7
                LedYellow = fclsMain.picbLED_yellow_BattIndicator7
                LedGreen = fclsMain.picbLED_green_BattIndicator7
            Case enLedName.picbLED_Absorption
                LedOff = fclsMain.picbLED_off_Absorption
                LedRed = fclsMain.picbLED_red_Absorption
                LedYellow = fclsMain.picbLED_yellow_Absorption
                LedGreen = fclsMain.picbLED_green_Absorption
            Case enLedName.picbLED_Initial
                LedOff = fclsMain.picbLED_off_Initial
                LedRed = fclsMain.picbLED_red_Initial
                LedYellow = fclsMain.picbLED_yellow_Initial
                LedGreen = fclsMain.picbLED_green_Initial
            Case enLedName.picbLED_Equalize
                LedOff = fclsMain.picbLED_off_Equalize
                LedRed = fclsMain.picbLED_red_Equalize
                LedYellow = fclsMain.picbLED_yellow_Equalize
                LedGreen = fclsMain.picbLED_green_Equalize
            Case enLedName.picbLED_Float
                LedOff = fclsMain.picbLED_off_Float
                LedRed = fclsMain.picbLED_red_Float
                LedYellow = fclsMain.picbLED_yellow_Float
                LedGreen = fclsMain.picbLED_green_Float
            Case enLedName.picbLED_ChrgSourceAC
                LedOff = fclsMain.picbLED_off_ChrgSourceAC
                LedRed = fclsMain.picbLED_red_ChrgSourceAC
                LedYellow = fclsMain.picbLED_yellow_ChrgSourceAC
                LedGreen = fclsMain.picbLED_green_ChrgSourceAC
            Case enLedName.picbLED_ChrgSourceRenew
                LedOff = fclsMain.picbLED_off_ChrgSourceRenew
                LedRed = fclsMain.picbLED_red_ChrgSourceRenew
                LedYellow = fclsMain.picbLED_yellow_ChrgSourceRenew
                LedGreen = fclsMain.picbLED_green_ChrgSourceRenew
            Case enLedName.picbLED_Export
                LedOff = fclsMain.picbLED_off_Export
                LedRed = fclsMain.picbLED_red_Export
                LedYellow = fclsMain.picbLED_yellow_Export
                LedGreen = fclsMain.picbLED_green_Export
            Case enLedName.picbLED_Generator
                LedOff = fclsMain.picbLED_off_Generator
                LedRed = fclsMain.picbLED_red_Generator
                LedYellow = fclsMain.picbLED_yellow_Generator
                LedGreen = fclsMain.picbLED_green_Generator
            Case enLedName.picbLED_OutputMode
                LedOff = fclsMain.picbLED_off_OutputMode
                LedRed = fclsMain.picbLED_red_OutputMode
                LedYellow = fclsMain.picbLED_yellow_OutputMode
                LedGreen = fclsMain.picbLED_green_OutputMode
            Case enLedName.picbLED_OverTemp
                LedOff = fclsMain.picbLED_off_OverTemp
                LedRed = fclsMain.picbLED_red_OverTemp
                LedYellow = fclsMain.picbLED_yellow_OverTemp
                LedGreen = fclsMain.picbLED_green_OverTemp
            Case enLedName.picbLED_ServiceRequired
                LedOff = fclsMain.picbLED_off_ServiceRequired
                LedRed = fclsMain.picbLED_red_ServiceRequired
                LedYellow = fclsMain.picbLED_yellow_ServiceRequired
                LedGreen = fclsMain.picbLED_green_ServiceRequired
            Case enLedName.picbLED_ShutDown
                LedOff = fclsMain.picbLED_off_ShutDown
                LedRed = fclsMain.picbLED_red_ShutDown
                LedYellow = fclsMain.picbLED_yellow_ShutDown
                LedGreen = fclsMain.picbLED_green_ShutDown
            ' A name outside the enum is drawn on the ShutDown LED's boxes after an R&D-mode
            ' warning.
            Case Else
                If (RAndDModeEnabled) Then
                    MessageBox.Show("There is an issue with the changing of led colours!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                LedOff = fclsMain.picbLED_off_ShutDown ' off state LED found here 
                LedRed = fclsMain.picbLED_red_ShutDown
                LedYellow = fclsMain.picbLED_yellow_ShutDown
                LedGreen = fclsMain.picbLED_green_ShutDown
        End Select

        ' The three AC LEDs are recognised by comparing LedOff by reference with their off boxes.
        ' This branch must exit before the multi-colour block, because LedRed, LedYellow and
        ' LedGreen are still Nothing for these LEDs and setting their Visible would throw.
        If (LedOff Is fclsMain.picbLED_off_ACSource Or LedOff Is fclsMain.picbLED_off_Transfer Or LedOff Is fclsMain.picbLED_off_ACLoad) Then ' if it is any of the quick view LED's single colour devices
            Select Case LEDColour
                Case (enLedColour.OFF)
                    ' The target box is made visible before the other is hidden, as in every
                    ' branch here, so at no step are all boxes of the LED hidden at once.
                    LedOff.Visible = True
                    LedToBeMadeVISIBLE.Visible = False
                Case (enLedColour.BLUE)
                    LedToBeMadeVISIBLE.Visible = True
                    LedOff.Visible = False
                ' Green, red and yellow have no box on a blue-only LED, so the LED keeps its
                ' current look.
                Case (enLedColour.GREEN)
                    If (RAndDModeEnabled) Then
                        MessageBox.Show(LedOff.Name & "Can not be made Green!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Case (enLedColour.RED)
                    If (RAndDModeEnabled) Then
                        MessageBox.Show(LedOff.Name & "Can not be made Red!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Case (enLedColour.YELLOW)
                    If (RAndDModeEnabled) Then
                        MessageBox.Show(LedOff.Name & "Can not be made Yellow!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Case Else
                    If (RAndDModeEnabled) Then
                        MessageBox.Show("There was a problem while setting the colour of " & LedOff.Name & ". The colour did not exist!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
            End Select
            ' Ends here for all three AC LEDs, whatever colour was asked for.
            Exit Sub
        End If

        ' if we get here it is from one of the multi colour leds
        Select Case LEDColour
            ' Each colour shows its own box and hides the other three, so exactly one box in the
            ' stack is left visible.
            Case (enLedColour.OFF)
                LedOff.Visible = True
                LedRed.Visible = False
                LedYellow.Visible = False
                LedGreen.Visible = False
            Case (enLedColour.GREEN)
                LedGreen.Visible = True
                LedOff.Visible = False
                LedRed.Visible = False
                LedYellow.Visible = False
            Case (enLedColour.RED)
                LedRed.Visible = True
                LedOff.Visible = False
                LedYellow.Visible = False
                LedGreen.Visible = False
            Case (enLedColour.YELLOW)
                LedYellow.Visible = True
                LedOff.Visible = False
                LedRed.Visible = False
                LedGreen.Visible = False
            ' Blue has no box on these LEDs; nothing changes apart from the R&D warning.
            Case (enLedColour.BLUE)
                If (RAndDModeEnabled) Then
                    MessageBox.Show(LedOff.Name & "Can not be made Blue!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Case Else
                If (RAndDModeEnabled) Then
                    MessageBox.Show("There was a problem while setting the colour of " & LedOff.Name & ". The colour did not exist!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
        End Select
    End Sub

    ' this sub sets the leds to constants off state and colour based on the green and red led status that the inverter returns
    Private Sub IndicateLedColourAndStateFromGreenRed(ByRef LedName As enLedName, ByVal GreenLedStatus As UInt16, ByVal RedLedStatus As UInt16)

        ' Decodes one LED from its green and red status words. Green alone gives GREEN, red alone
        ' gives RED, and equal non-zero words give YELLOW with the shared state. Examples: (0, 3)
        ' is red MediumFlash, (2, 0) is green ShortFlash, (1, 1) is yellow On. Unequal non-zero
        ' words such as (1, 2) give colour OFF and leave LedState at 0, so the LED is set Off.
        Dim LedState As UInt16 = 0

        ' Green is tested first, so two zero words land here and give colour RED with state Off;
        ' the LED is dark anyway because the display routines ignore the colour for Off.
        If (GreenLedStatus = 0) Then
            ColourOfLeds(LedName) = enLedColour.RED
            LedState = RedLedStatus
        ElseIf (RedLedStatus = 0) Then
            ColourOfLeds(LedName) = enLedColour.GREEN
            LedState = GreenLedStatus
        ElseIf (GreenLedStatus = RedLedStatus) Then
            ColourOfLeds(LedName) = enLedColour.YELLOW
            LedState = GreenLedStatus
        Else
            ColourOfLeds(LedName) = enLedColour.OFF
            If (RAndDModeEnabled = True) Then
                MessageBox.Show("There was a problem while loading LED data from the inverter into storage in the PC. The combination was not accounted for!", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        ' Codes 0 to 4 map onto enLedState in order.
        Select Case LedState
            Case (0)
                stateOfLeds(LedName) = enLedState.LedOff
            Case (1)
                stateOfLeds(LedName) = enLedState.LedOn
            Case (2)
                stateOfLeds(LedName) = enLedState.LedShortFlash
            Case (3)
                stateOfLeds(LedName) = enLedState.LedMediumFlash
            Case (4)
                stateOfLeds(LedName) = enLedState.LedLongFlash

            ' A code above 4 sets the colour to OFF but leaves stateOfLeds at its previous value,
            ' so a lit or flashing state then draws the off box; for example (7, 0) gives GREEN,
            ' then OFF, with the old state kept.
            Case Else 'error
                ColourOfLeds(LedName) = enLedColour.OFF
        End Select
    End Sub

    ''' <summary>
    ''' Decodes the 31-word LED block for the nineteen non-AC LEDs. Words 0 to 13 are seven
    ''' green/red pairs for the battery indicators; words 14 to 20 are single green words for
    ''' Absorption, Initial, Equalize, Float, ChrgSourceAC, ChrgSourceRenew and Export, with red
    ''' fixed at 0; words 21 to 30 are five pairs for Generator, OutputMode, OverTemp,
    ''' ServiceRequired and ShutDown. The array needs at least 31 elements (14 + 7 + 10).
    ''' </summary>
    Friend Sub SubLoadNonACLEDDataFromInverterIntoStorageInThePC(ByVal LEDStatusData() As UInt16)
        ' led numbers in this function are relative to the start of the aray passed into the function not the absolute ram location

        Dim NameOfLed As enLedName
        ' NameOfLed is passed ByRef, but the decoder only reads it, so one variable is reused for
        ' every LED.
        NameOfLed = enLedName.picbLED_BattIndicator1
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(0), LEDStatusData(1)) ' Get the led status
        NameOfLed = enLedName.picbLED_BattIndicator2
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(2), LEDStatusData(3)) ' Get the led status
        NameOfLed = enLedName.picbLED_BattIndicator3
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(4), LEDStatusData(5)) ' Get the led status
        NameOfLed = enLedName.picbLED_BattIndicator4
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(6), LEDStatusData(7)) ' Get the led status
        NameOfLed = enLedName.picbLED_BattIndicator5
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(8), LEDStatusData(9)) ' Get the led status
        NameOfLed = enLedName.picbLED_BattIndicator6
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(10), LEDStatusData(11)) ' Get the led status
        NameOfLed = enLedName.picbLED_BattIndicator7
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(12), LEDStatusData(13)) ' Get the led status
        NameOfLed = enLedName.picbLED_Absorption
        ' With red fixed at 0 these seven LEDs can only come out green or dark: a non-zero green
        ' word gives GREEN, and a zero green word gives RED with state Off.
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(14), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_Initial
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(15), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_Equalize
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(16), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_Float
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(17), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_ChrgSourceAC
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(18), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_ChrgSourceRenew
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(19), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_Export
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(20), 0) ' Get the led status
        NameOfLed = enLedName.picbLED_Generator
        ' Pairs resume at word 21; in the full inverter block that is DataReceived(74) and (75)
        ' for Generator, and (82) and (83) for ShutDown.
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(21), LEDStatusData(22)) ' Get the led status
        NameOfLed = enLedName.picbLED_OutputMode
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(23), LEDStatusData(24)) ' Get the led status
        NameOfLed = enLedName.picbLED_OverTemp
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(25), LEDStatusData(26)) ' Get the led status
        NameOfLed = enLedName.picbLED_ServiceRequired
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(27), LEDStatusData(28)) ' Get the led status
        NameOfLed = enLedName.picbLED_ShutDown
        IndicateLedColourAndStateFromGreenRed(NameOfLed, LEDStatusData(29), LEDStatusData(30)) ' Get the led status

    End Sub
End Module
