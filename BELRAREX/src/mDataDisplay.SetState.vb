Partial Module mDataDisplay


    ''' <summary>
    ''' Applies a link state byte to the main form. Only 3, 4 and 6 do more than set the site menus:
    ''' 6 re-enables the site menus and resets the whole display, 3 enables the energy reset
    ''' buttons, and 4 drops queued display reads and blanks the readings. Any other value only
    ''' disables the site menu items. The two If blocks below are independent, so state 6 runs
    ''' through both of them. ShowOrHideMultiPhaseSelector runs after every branch, whatever the
    ''' state.
    ''' </summary>
    Sub subSetState(ByVal state As Byte)


        ' Every control here is changed directly on fclsMain, so in Windows Forms this routine has
        ' to be called on the thread that owns the form.
        With fclsMain
            'Launch/Complete state
            If state = 6 Then
                ' mnuSite itself is only ever set True here. No branch of this routine disables
                ' it, so in other states only its child items are switched off.
                .mnuSite.Enabled = True
                ' The six items enabled here are the same six that the Else branch disables, item
                ' for item. A site menu item added later has to go into both lists, or it keeps
                ' whatever Enabled value it was last given.
                .mnuSiteNew.Enabled = True
                .mnuSiteNewEmaxx.Enabled = True
                .mnuSiteImport.Enabled = True
                .mnuSiteOpen.Enabled = True
                .mnuSiteSave.Enabled = True
                .mnuSiteSaveAs.Enabled = True
                ' The recent-site entries are switched on and off together with the site menu
                ' items.
                .mruManager.EnableMRUItems(True)
            Else
                ' Every state other than 6, including connect (3) and disconnect (4), disables
                ' new, import, open and save. Site files can therefore only be opened or saved in
                ' state 6.
                .mnuSiteNew.Enabled = False
                ' Worked case: subSetState(3) comes here first, so the six site items and the
                ' recent-site entries are switched off, and only after that does the second If
                ' enable the reset buttons. State 4 takes the same first step before its own
                ' cleanup.
                .mnuSiteNewEmaxx.Enabled = False
                .mnuSiteImport.Enabled = False
                .mnuSiteOpen.Enabled = False
                .mnuSiteSave.Enabled = False
                .mnuSiteSaveAs.Enabled = False
                ' Passing False keeps the recent-site entries in step with the Open and Save items
                ' above. A byte outside 3, 4 and 6, for example 0 or 255, stops here for the first
                ' block, matches no case in the second If, and so changes nothing more before the
                ' selector call.
                .mruManager.EnableMRUItems(False)
            End If


            'Connect State
            If state = 3 Then
                ' The energy reset buttons are enabled only in state 3. States 4 and 6 disable
                ' them, and any other state leaves them as they were.
                .btnResetDCEnergyTotals.Enabled = True
                ' The same ten buttons, in the same order, are set False in the state 6 and state
                ' 4 lists. A new reset button has to be added to all three lists, or it can stay
                ' enabled after a state 4 or 6 call.
                .btnResetDCInverterEnergy.Enabled = True
                .btnResetDCShunt1Energy.Enabled = True
                .btnResetDCShunt2Energy.Enabled = True
                .btnResetBattInEnergy.Enabled = True
                .btnResetBattOutEnergy.Enabled = True
                .btnResetACLoadEnergy.Enabled = True
                .btnResetACInputEnergy.Enabled = True
                .btnResetACExportEnergy.Enabled = True
                .btnResetACInputHrs.Enabled = True


            ElseIf state = 6 Then
                ' State 6 disables the reset buttons just as the state 4 path does.
                .btnResetDCEnergyTotals.Enabled = False
                ' In state 6 the first If has already enabled the site menus. After this block the
                ' user can open or save a site, but cannot reset any energy totals until a state 3
                ' call enables these buttons again.
                .btnResetDCInverterEnergy.Enabled = False
                .btnResetDCShunt1Energy.Enabled = False
                .btnResetDCShunt2Energy.Enabled = False
                .btnResetBattInEnergy.Enabled = False
                .btnResetBattOutEnergy.Enabled = False
                .btnResetACLoadEnergy.Enabled = False
                .btnResetACInputEnergy.Enabled = False
                .btnResetACExportEnergy.Enabled = False
                .btnResetACInputHrs.Enabled = False


                ' From here the state 6 path blanks every displayed reading, always to a single
                ' space. This list mostly repeats the one in the state 4 branch, but the two are
                ' kept separately. A new displayed field has to be added to both, or it keeps its
                ' last value in whichever state misses it.
                .tbACInverterPower.Text = " "
                ' Each reading is set to a single space, not an empty string. A test such as Text
                ' = "" is False for a blanked box, because " " has length 1. Comparing with " " or
                ' trimming first does detect a blanked reading.
                .tbBatteryVolts.Text = " "
                .tbACOutStatus.Text = " "
                .tbGeneratorStartReason.Text = " "
                .tbGeneratorRunningReason.Text = " "
                .tbServiceRequiredReason.Text = " "
                .tbBattSocPercent.Text = " "
                .tbDCCurrent.Text = " "
                .tbDCBatteryCurrent.Text = " "
                .tbTimeFloatAchieved.Text = " "
                ' The shunt amps and power boxes are blanked here as two pairs, and state 4 blanks
                ' the same four boxes. A shunt reading from the last unit therefore stays on
                ' screen after neither a state 4 call nor a state 6 call.
                .tbShunt1Amps.Text = " "
                .tbShunt2Amps.Text = " "
                .tbShunt1Power.Text = " "
                .tbShunt2Power.Text = " "
                .tb5MinBattLoad.Text = " "
                .tb15MinBattLoad.Text = " "
                ' The generator readings go power, five-minute average, RMS volts, RMS amps. State
                ' 4 blanks the same four in the same order, just after its tbChargeStatusNow line.
                .tbACGeneratorPower.Text = " "
                .tbACGeneratorPower5minAvg.Text = " "
                .tbACGeneratorRmsVolts.Text = " "
                .tbACGeneratorRmsAmps.Text = " "
                .tbInputACHz.Text = " "
                .tbMaxAvailableInputkW.Text = " "
                .tbACInverterRmsVolts.Text = " "
                .tbACInverterRmsAmps.Text = " "
                .tbInvFreq.Text = " "
                .tbLoadAcPower.Text = " "
                ' The Kaco now group has a total, five numbered slots, a percent, a target and a
                ' capacity. Every Kaco list in this routine numbers its slots 1 to 5, so a sixth
                ' slot would need a new line in each of those lists in both branches.
                .tbNowTotalAcPowerKaco.Text = " "
                .tbNowAcPowerKaco1.Text = " "
                .tbNowAcPowerKaco2.Text = " "
                .tbNowAcPowerKaco3.Text = " "
                .tbNowAcPowerKaco4.Text = " "
                .tbNowAcPowerKaco5.Text = " "
                .tbNowPercentKaco.Text = " "
                .tbNowKacoTargetPower.Text = " "
                .tbNowKacoTotalCapacity.Text = " "
                .tbChargeStatusNow.Text = " "
                .tbNetworkPowerMeter.Text = " "
                ' Ten MPPT channels are blanked, amps first and then power, 1 to 10 each time. The
                ' same ten channel numbers come back in the tech MPPT boxes and the group boxes
                ' further down, in both branches.
                .tbNowMpptAmps1.Text = " "
                .tbNowMpptAmps2.Text = " "
                .tbNowMpptAmps3.Text = " "
                .tbNowMpptAmps4.Text = " "
                .tbNowMpptAmps5.Text = " "
                .tbNowMpptAmps6.Text = " "
                .tbNowMpptAmps7.Text = " "
                .tbNowMpptAmps8.Text = " "
                .tbNowMpptAmps9.Text = " "
                .tbNowMpptAmps10.Text = " "
                .tbNowMpptPower1.Text = " "
                .tbNowMpptPower2.Text = " "
                .tbNowMpptPower3.Text = " "
                .tbNowMpptPower4.Text = " "
                .tbNowMpptPower5.Text = " "
                .tbNowMpptPower6.Text = " "
                .tbNowMpptPower7.Text = " "
                .tbNowMpptPower8.Text = " "
                .tbNowMpptPower9.Text = " "
                .tbNowMpptPower10.Text = " "
                ' The MPPT totals and targets follow the channels. State 4 blanks these same four
                ' boxes straight after its own channel list, so the two paths line up here.
                .tbNowMpptTotalPower.Text = " "
                .tbNowMpptTotalCapacity.Text = " "
                .tbNowMpptTargetVoltage.Text = " "
                .tbNowMpptTargetCurrent.Text = " "
                ' The today figures start here. tbTimeFloatAchieved was already blanked among the
                ' now readings above, and state 4 blanks it inside its today list, so both paths
                ' cover it, at different points.
                .tbDCkWhInToday.Text = " "
                .tbDCkWhOutToday.Text = " "
                .tbDCkWhNETToday.Text = " "
                .tbInverterDCkWhAcc.Text = " "
                .tbShunt1kWhAcc.Text = " "
                .tbShunt2kWhAcc.Text = " "
                .tbBattInkWhAcc.Text = " "
                .tbBattOutkWhAcc.Text = " "
                .tbBattNetkWh.Text = " "
                .tbFloatHrsAcc.Text = " "
                .tbACLoadkWhAcc.Text = " "
                .tbACInputkWhAcc.Text = " "
                .tbACInputHrsAcc.Text = " "
                .tbInverterRunHrsAcc.Text = " "
                .tbAcExportAccumulatedToday.Text = " "
                ' tbGeneratorStatusFromLed and tbAcSourceStatus are in the today group here, but
                ' near the top of the state 4 list. The two lists match by name even where their
                ' positions differ.
                .tbGeneratorStatusFromLed.Text = " "
                .tbAcSourceStatus.Text = " "
                .tbShunt1PeakPowerToday.Text = " "
                .tbShunt2PeakPowerToday.Text = " "
                .tbTodayTotalAcEnergyKaco.Text = " "
                .tbTodayAcEnergyKaco1.Text = " "
                .tbTodayAcEnergyKaco2.Text = " "
                .tbTodayAcEnergyKaco3.Text = " "
                .tbTodayAcEnergyKaco4.Text = " "
                .tbTodayAcEnergyKaco5.Text = " "
                .tbTodayTotalAcPeakKaco.Text = " "
                ' The DC history group runs in, out, net, then the date-of-reset label, then the
                ' inverter DC accumulations. Date-of-reset labels are blanked as text like the
                ' readings, so no reset date stays next to totals that are now blank.
                .tbDCkWhIn.Text = " "
                .tbDCkWhOut.Text = " "
                .tbDCkWhNET.Text = " "
                .lblDCkWhDateofReset.Text = " "
                ' Most history series keep one pattern: previous; 7, 30 and 365 day sums, each
                ' with an average; year sum and average; resettable sum and average; a
                ' date-of-reset label; then a total. Keeping that pattern in a new series keeps
                ' the two lists easy to compare.
                .tbInverterDCkWhPreviousAcc.Text = " "
                .tbInverterDCkWh7DayAcc.Text = " "
                .tbInverterDCkWh7DayAccAvg.Text = " "
                .tbInverterDCkWh30DayAcc.Text = " "
                .tbInverterDCkWh30DayAccAvg.Text = " "
                .tbInverterDCkWh365DayAcc.Text = " "
                .tbInverterDCkWh365DayAccAvg.Text = " "
                .tbInverterDCkWhYearAcc.Text = " "
                .tbInverterDCkWhYearAccAvg.Text = " "
                .tbInverterDCkWhResetableAcc.Text = " "
                .tbInverterDCkWhResetableAccAvg.Text = " "
                .lblInverterDCkWhResetableDateofReset.Text = " "
                .tbInverterDCkWhTotalAcc.Text = " "
                ' Shunt 1 has an extra previous peak power box after its previous sum. Shunt 2
                ' below has the matching box, and state 4 places both at the same point in its
                ' lists.
                .tbShunt1kWhPreviousAcc.Text = " "
                .tbDCShunt1PeakPowerPrevious.Text = " "
                .tbShunt1kWh7DayAcc.Text = " "
                .tbShunt1kWh7DayAccAvg.Text = " "
                .tbShunt1kWh30DayAcc.Text = " "
                .tbShunt1kWh30DayAccAvg.Text = " "
                .tbShunt1kWh365DayAcc.Text = " "
                .tbShunt1kWh365DayAccAvg.Text = " "
                .tbShunt1kWhYearAcc.Text = " "
                .tbShunt1kWhYearAccAvg.Text = " "
                .tbShunt1kWhResetableAcc.Text = " "
                .tbShunt1kWhResetableAccAvg.Text = " "
                .lblShunt1kWhDateofReset.Text = " "
                .tbShunt1kWhTotalAcc.Text = " "
                ' Shunt 2 repeats shunt 1 field for field. A change to one shunt series therefore
                ' usually has a twin here and two more in the state 4 list.
                .tbShunt2kWhPreviousAcc.Text = " "
                .tbDCShunt2PeakPowerPrevious.Text = " "
                .tbShunt2kWh7DayAcc.Text = " "
                .tbShunt2kWh7DayAccAvg.Text = " "
                .tbShunt2kWh30DayAcc.Text = " "
                .tbShunt2kWh30DayAccAvg.Text = " "
                .tbShunt2kWh365DayAcc.Text = " "
                .tbShunt2kWh365DayAccAvg.Text = " "
                .tbShunt2kWhYearAcc.Text = " "
                .tbShunt2kWhYearAccAvg.Text = " "
                .tbShunt2kWhResetableAcc.Text = " "
                .tbShunt2kWhResetableAccAvg.Text = " "
                .lblShunt2kWhDateofReset.Text = " "
                .tbShunt2kWhTotalAcc.Text = " "
                ' The battery in and out names write KWH in capitals, but their date labels write
                ' kWh. These lines only compile against the exact control names, so each spelling
                ' has to be kept as it is when editing.
                .tbBattInKWHPreviousAcc.Text = " "
                .tbBattInKWH7DayAcc.Text = " "
                .tbBattInKWH7DayAccAvg.Text = " "
                .tbBattInKWH30DayAcc.Text = " "
                .tbBattInKWH30DayAccAvg.Text = " "
                .tbBattInKWH365DayAcc.Text = " "
                .tbBattInKWH365DayAccAvg.Text = " "
                .tbBattInKWHYearAcc.Text = " "
                .tbBattInKWHYearAccAvg.Text = " "
                .tbBattInKWHResetableAcc.Text = " "
                .tbBattInKWHResetableAccAvg.Text = " "
                .lblBattInkWhDateofReset.Text = " "
                .tbBattInKWHTotalAcc.Text = " "
                .tbBattOutKWHPreviousAcc.Text = " "
                .tbBattOutKWH7DayAcc.Text = " "
                .tbBattOutKWH7DayAccAvg.Text = " "
                .tbBattOutKWH30DayAcc.Text = " "
                .tbBattOutKWH30DayAccAvg.Text = " "
                .tbBattOutKWH365DayAcc.Text = " "
                .tbBattOutKWH365DayAccAvg.Text = " "
                .tbBattOutKWHYearAcc.Text = " "
                .tbBattOutKWHYearAccAvg.Text = " "
                .tbBattOutKWHResetableAcc.Text = " "
                .tbBattOutKWHResetableAccAvg.Text = " "
                .lblBattOutkWhDateofReset.Text = " "
                .tbBattOutKWHTotalAcc.Text = " "
                ' Float hours has no resettable pair, no date-of-reset label and no total. It ends
                ' with tbTimeFloatAchievedPrevious instead, and the state 4 list has the same
                ' shorter shape.
                .tbFloatHrsPreviousAcc.Text = " "
                .tbFloatHrs7DayAcc.Text = " "
                .tbFloatHrs7DayAccAvg.Text = " "
                .tbFloatHrs30DayAcc.Text = " "
                .tbFloatHrs30DayAccAvg.Text = " "
                .tbFloatHrs365DayAcc.Text = " "
                .tbFloatHrs365DayAccAvg.Text = " "
                .tbFloatHrsYearAcc.Text = " "
                .tbFloatHrsYearAccAvg.Text = " "
                .tbTimeFloatAchievedPrevious.Text = " "
                ' AC load mixes kWh and KWH in its control names, for example tbACLoadKWH7DayAcc
                ' beside tbACLoadkWh7DayAccAvg. Each line keeps its own spelling.
                .tbACLoadkWhPreviousAcc.Text = " "
                .tbACLoadKWH7DayAcc.Text = " "
                .tbACLoadkWh7DayAccAvg.Text = " "
                .tbACLoadKWH30DayAcc.Text = " "
                .tbACLoadkWh30DayAccAvg.Text = " "
                .tbACLoadKWH365DayAcc.Text = " "
                .tbACLoadKWH365DayAccAvg.Text = " "
                .tbACLoadkWhYearAcc.Text = " "
                .tbACLoadkWhYearAccAvg.Text = " "
                .tbACLoadkWhResetableAcc.Text = " "
                .tbACLoadkWhResetableAccAvg.Text = " "
                .lblACLoadkWhDateofReset.Text = " "
                .tbACLoadKWHTotalAcc.Text = " "
                ' The first AC input box is named tbACInputkWhPrevious, without the Acc ending the
                ' DC series use. The state 4 list uses the same name.
                .tbACInputkWhPrevious.Text = " "
                .tbACInputKWH7DayAcc.Text = " "
                .tbACInputKWH7DayAccAvg.Text = " "
                .tbACInputKWH30DayAcc.Text = " "
                .tbACInputKWH30DayAccAvg.Text = " "
                .tbACInputKWH365DayAcc.Text = " "
                .tbACInputKWH365DayAccAvg.Text = " "
                .tbACInputKWHYearAcc.Text = " "
                .tbACInputkWhYearAccAvg.Text = " "
                .tbACInputKWHResetableAcc.Text = " "
                .tbACInputkWhResetableAccAvg.Text = " "
                .lblACInputkWhDateofReset.Text = " "
                .tbACInputKWHTotalAcc.Text = " "
                .tbACExportkWhPrevious.Text = " "
                .tbACExportkWh7DayAcc.Text = " "
                .tbACExportkWh7DayAccAvg.Text = " "
                .tbACExportkWh30DayAcc.Text = " "
                .tbACExportkWh30DayAccAvg.Text = " "
                .tbACExportkWh365DayAcc.Text = " "
                .tbACExportkWh365DayAccAvg.Text = " "
                .tbACExportkWhYearAcc.Text = " "
                .tbACExportkWhYearAccAvg.Text = " "
                .tbACExportkWhResetableAcc.Text = " "
                .tbACExportkWhResetableAccAvg.Text = " "
                .lblACExportkWhDateofReset.Text = " "
                .tbACExportkWhTotalAcc.Text = " "
                ' The AC input Hrs series follows the full pattern, with a resettable pair, a
                ' date-of-reset label and a total. Its reset button is btnResetACInputHrs in all
                ' three button lists.
                .tbACInputHrsPreviousAcc.Text = " "
                .tbACInputHrs7DayAcc.Text = " "
                .tbACInputHrs7DayAccAvg.Text = " "
                .tbACInputHrs30DayAcc.Text = " "
                .tbACInputHrs30DayAccAvg.Text = " "
                .tbACInputHrs365DayAcc.Text = " "
                .tbACInputHrs365DayAccAvg.Text = " "
                .tbACInputHrsYearAcc.Text = " "
                .tbACInputHrsYearAccAvg.Text = " "
                .tbACInputHrsResetableAcc.Text = " "
                .tbACInputHrsResetableAccAvg.Text = " "
                .lblACInputHrsDateofReset.Text = " "
                .tbACInputHrsTotalAcc.Text = " "
                ' Eleven year-starting labels, numbered 0 to 10, are blanked. Both branches list
                ' all eleven, so a twelfth label would need a line in each branch.
                .lblYearStartingOn0.Text = " "
                .lblYearStartingOn1.Text = " "
                .lblYearStartingOn2.Text = " "
                .lblYearStartingOn3.Text = " "
                .lblYearStartingOn4.Text = " "
                .lblYearStartingOn5.Text = " "
                .lblYearStartingOn6.Text = " "
                .lblYearStartingOn7.Text = " "
                .lblYearStartingOn8.Text = " "
                .lblYearStartingOn9.Text = " "
                .lblYearStartingOn10.Text = " "
                ' In the Kaco solar series the total is blanked before its date-of-reset label,
                ' the reverse of the other series. The order has no effect, since every box ends
                ' as a single space.
                .tbACSolarKacokWhPrevious.Text = " "
                .tbACSolarKacokWh7DayAcc.Text = " "
                .tbACSolarKacokWh7DayAccAvg.Text = " "
                .tbACSolarKacokWh30DayAcc.Text = " "
                .tbACSolarKacokWh30DayAccAvg.Text = " "
                .tbACSolarKacokWh365DayAcc.Text = " "
                .tbACSolarKacokWh365DayAccAvg.Text = " "
                .tbACSolarKacokWhYearAcc.Text = " "
                .tbACSolarKacokWhYearAccAvg.Text = " "
                .tbACSolarKacokWhResetableAcc.Text = " "
                .tbACSolarKacokWhResetableAccAvg.Text = " "
                .tbACSolarKacokWhTotalAcc.Text = " "
                .lblACSolarKacokWhDateofReset.Text = " "
                ' These four DC boxes close the history part. In state 4, tbBatteryCurrent,
                ' tbDCVolts, tbBatterySocTech and tbDCBatteryPower are in its battery block
                ' together with the charge fields.
                .tbBatteryCurrent.Text = " "
                .tbBatterySocTech.Text = " "
                .tbDCVolts.Text = " "
                .tbDCBatteryPower.Text = " "
                ' The version, build and serial fields are blanked as well, so no identity details
                ' from the last unit stay on screen.
                .tbVersionNumber.Text = " "
                ' On this path the identity fields come in two blocks: these version fields here,
                ' and the unit, control PCA and PM serial boxes in the diagnostics part further
                ' down.
                .tbStringInverterSupport.Text = " "
                .tbBuildDate.Text = " "
                .tbBuildTime.Text = " "
                .tbVersionNumberInRD.Text = " "
                .tbInverterConfigVersion.Text = " "
                .tbInverterMemoryMapVersion.Text = " "
                .tbInverterServiceSettingsVersion.Text = " "
                .tbInverterCommsCardAttached.Text = " "
                .tbGridSoftwareVersion.Text = " "
                ' State 4 blanks the four Acc boxes too (serial, revision, mod status and software
                ' version), next to tbGridSoftwareVersion and with the same names.
                .tbAccSerialNumber.Text = " "
                .tbAccRevisionNumber.Text = " "
                .tbAccModStatus.Text = " "
                .tbAccSoftwareVersion.Text = " "
                ' tbHeatsinkTemperature is blanked here among the identity fields. State 4 blanks
                ' it with its diagnostics temperatures instead, and it is the same box in both
                ' cases.
                .tbHeatsinkTemperature.Text = " "
                ' Any other back colour on the ten MPPT group boxes goes back to normal, matching
                ' the ten MPPT channels blanked above.
                .gbTechMppt1.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt2.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt3.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt4.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt5.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt6.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt7.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt8.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt9.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt10.BackColor = Colour_DisplayGroupboxBackNormal

                ' The model labels for channels 1 to 10 are blanked as text, so no channel keeps
                ' showing the model read from the last unit.
                .lblTechMpptModel1.Text = " "
                .lblTechMpptModel2.Text = " "
                .lblTechMpptModel3.Text = " "
                .lblTechMpptModel4.Text = " "
                .lblTechMpptModel5.Text = " "
                .lblTechMpptModel6.Text = " "
                .lblTechMpptModel7.Text = " "
                .lblTechMpptModel8.Text = " "
                .lblTechMpptModel9.Text = " "
                .lblTechMpptModel10.Text = " "


                ' Power, amps, volts and battery volts each have ten boxes, one per channel. This
                ' path blanks them in that order. State 4 goes battery volts, power, amps, volts,
                ' and both cover all forty boxes.
                .tbTechMpptPower1.Text = " "
                .tbTechMpptPower2.Text = " "
                .tbTechMpptPower3.Text = " "
                .tbTechMpptPower4.Text = " "
                .tbTechMpptPower5.Text = " "
                .tbTechMpptPower6.Text = " "
                .tbTechMpptPower7.Text = " "
                .tbTechMpptPower8.Text = " "
                .tbTechMpptPower9.Text = " "
                .tbTechMpptPower10.Text = " "

                .tbTechMpptAmps1.Text = " "
                .tbTechMpptAmps2.Text = " "
                .tbTechMpptAmps3.Text = " "
                .tbTechMpptAmps4.Text = " "
                .tbTechMpptAmps5.Text = " "
                .tbTechMpptAmps6.Text = " "
                .tbTechMpptAmps7.Text = " "
                .tbTechMpptAmps8.Text = " "
                .tbTechMpptAmps9.Text = " "
                .tbTechMpptAmps10.Text = " "

                .tbTechMpptVolts1.Text = " "
                .tbTechMpptVolts2.Text = " "
                .tbTechMpptVolts3.Text = " "
                .tbTechMpptVolts4.Text = " "
                .tbTechMpptVolts5.Text = " "
                .tbTechMpptVolts6.Text = " "
                .tbTechMpptVolts7.Text = " "
                .tbTechMpptVolts8.Text = " "
                .tbTechMpptVolts9.Text = " "
                .tbTechMpptVolts10.Text = " "

                .tbTechMpptBattVolts1.Text = " "
                .tbTechMpptBattVolts2.Text = " "
                .tbTechMpptBattVolts3.Text = " "
                .tbTechMpptBattVolts4.Text = " "
                .tbTechMpptBattVolts5.Text = " "
                .tbTechMpptBattVolts6.Text = " "
                .tbTechMpptBattVolts7.Text = " "
                .tbTechMpptBattVolts8.Text = " "
                .tbTechMpptBattVolts9.Text = " "
                .tbTechMpptBattVolts10.Text = " "

                ' Twelve tech BMS boxes are blanked, from battery current to warnings. The state 4
                ' list names the same twelve in the same order.
                .tbTechBmsBatteryCurrent.Text = " "
                .tbTechBmsChargeILimit.Text = " "
                .tbTechBmsDischargeILimit.Text = " "
                .tbTechBmsBatteryTemperature.Text = " "
                .tbTechBmsBatteryVoltage.Text = " "
                .tbTechBmsChargeVLimit.Text = " "
                .tbTechBmsModel.Text = " "
                .tbTechBmsSoC.Text = " "
                .tbTechBmsSerial.Text = " "
                .tbTechBmsSoH.Text = " "
                .tbTechBmsAlarms.Text = " "
                .tbTechBmsWarnings.Text = " "


                ' Only the state 6 path makes this call, passing &H0, before it blanks the module
                ' fields. The state 4 path calls subSetState_BMS_ModuleStatusAndReadings instead.
                subUpdateBMS_ModuleSelection_WarningTriangles(&H0)
                'BmsTab
                .gbBmsStatus.Text = "Module Status" 'Default module text
                ' Both group captions are put back to their defaults, in state 6 here and in state
                ' 4 further down.
                .gbBmsReadings.Text = "Module Readings" 'Default module text
                ' Fifteen module boxes, from type to PFET, are blanked by name on this path only.
                ' State 4 leaves its module section to subSetState_BMS_ModuleStatusAndReadings, so
                ' a new module box has to be handled both here and there.
                .tbBmsModuleType.Text = " "
                .tbBmsModuleSerial.Text = " "
                .tbBmsModuleSoftwareVersion.Text = " "
                .tbBmsModuleHardwareVersion.Text = " "
                .tbBmsModuleHotswap.Text = " "
                .tbBmsModuleFault1.Text = " "
                .tbBmsModuleFault2.Text = " "
                .tbBmsModuleAlarm.Text = " "
                .tbBmsModuleWarning.Text = " "
                .tbBmsModuleFan.Text = " "
                .tbBmsModuleDischarge.Text = " "
                .tbBmsModuleCharge.Text = " "
                .tbBmsModuleDFET.Text = " "
                .tbBmsModuleCFET.Text = " "
                .tbBmsModulePFET.Text = " "

                ' The summary and measurement boxes carry on the module section up to the three
                ' cell voltage boxes (min, max and average). The cell balance display comes right
                ' after them.
                .tbBmsModuleFaults.Text = " "
                .tbBmsModuleAlarms.Text = " "
                .tbBmsModuleWarnings.Text = " "
                .tbBmsModuleSoC.Text = " "
                .tbBmsModuleSoH.Text = " "
                .tbBmsModuleCurrent.Text = " "
                .tbBmsModuleVoltage.Text = " "
                .tbBmsModuleVoltageCellMin.Text = " "
                .tbBmsModuleVoltageCellMax.Text = " "
                .tbBmsModuleVoltageCellAvg.Text = " "
                ' The cell balance display is cleared with Clear() instead of a text value. The
                ' state 4 branch does not clear it directly.
                .mscBmsModuleCellBalance.Clear()
                ' Four limit boxes and three temperature boxes, two readings and an average, close
                ' the module section on this path.
                .tbBmsModuleLimitChargeW.Text = " "
                .tbBmsModuleLimitDischargeW.Text = " "
                .tbBmsModuleLimitChargeI.Text = " "
                .tbBmsModuleLimitDischargeI.Text = " "
                .tbBmsModuleTemp1.Text = " "
                .tbBmsModuleTemp2.Text = " "
                .tbBmsModuleTempAvg.Text = " "
                ' The multi-phase readings are blanked for the totals and for all four phase
                ' slots, L1 to L4.
                .tbMultiBatteryVoltage.Text = " "
                ' Six multi-phase status boxes open the section. Each is blanked once here. State
                ' 4 blanks three of them, SoC, charger stage and battery voltage, a second time
                ' further down.
                .tbMultiBatterySoC.Text = " "
                .tbMultiBatteryChargerStage.Text = " "
                .tbMultiInvFreq.Text = " "
                .tbMultiInputAcHz.Text = " "
                .tbMultiAcOutStatus.Text = " "

                ' Eight totals follow. The battery current, load power, source power and inverter
                ' power phase groups below each have a total here. The status, percent, target and
                ' volts phase groups have none.
                .tbMultiBatteryCurrentTotal.Text = " "
                .tbMultiDCSolarAmpsTotal.Text = " "
                .tbMultiDCSolarPowerTotal.Text = " "
                .tbMultiLoadPowerTotal.Text = " "
                .tbMultiACSourcePowerTotal.Text = " "
                .tbMultiACInverterPowerTotal.Text = " "
                .tbMultiAcCoupledTotalPowerTotal.Text = " "
                .tbMultiAcCoupledTotalCapacity.Text = " "

                ' Each phase group has exactly four slots, L1 to L4, in both branches. A fifth
                ' phase would need a new line in every group on both paths.
                .tbMultiBatteryCurrentL1.Text = " "
                .tbMultiBatteryCurrentL2.Text = " "
                .tbMultiBatteryCurrentL3.Text = " "
                .tbMultiBatteryCurrentL4.Text = " "

                .tbMultiACSourceStatusL1.Text = " "
                .tbMultiACSourceStatusL2.Text = " "
                .tbMultiACSourceStatusL3.Text = " "
                .tbMultiACSourceStatusL4.Text = " "

                .tbMultiLoadPowerL1.Text = " "
                .tbMultiLoadPowerL2.Text = " "
                .tbMultiLoadPowerL3.Text = " "
                .tbMultiLoadPowerL4.Text = " "

                .tbMultiAcCoupledTotalPowerL1.Text = " "
                .tbMultiAcCoupledTotalPowerL2.Text = " "
                .tbMultiAcCoupledTotalPowerL3.Text = " "
                .tbMultiAcCoupledTotalPowerL4.Text = " "

                .tbMultiAcCoupledPercentL1.Text = " "
                .tbMultiAcCoupledPercentL2.Text = " "
                .tbMultiAcCoupledPercentL3.Text = " "
                .tbMultiAcCoupledPercentL4.Text = " "

                .tbMultiAcCoupledTargetPowerL1.Text = " "
                .tbMultiAcCoupledTargetPowerL2.Text = " "
                .tbMultiAcCoupledTargetPowerL3.Text = " "
                .tbMultiAcCoupledTargetPowerL4.Text = " "

                ' The volts groups put an underscore before the phase, as in
                ' tbMultiPhaseLoadAcVolts_L1, unlike the other groups. Each name has to be kept as
                ' written.
                .tbMultiPhaseLoadAcVolts_L1.Text = " "
                .tbMultiPhaseLoadAcVolts_L2.Text = " "
                .tbMultiPhaseLoadAcVolts_L3.Text = " "
                .tbMultiPhaseLoadAcVolts_L4.Text = " "

                .tbMultiPhaseAcSourceVolts_L1.Text = " "
                .tbMultiPhaseAcSourceVolts_L2.Text = " "
                .tbMultiPhaseAcSourceVolts_L3.Text = " "
                .tbMultiPhaseAcSourceVolts_L4.Text = " "

                .tbMultiACSourcePowerL1.Text = " "
                .tbMultiAcSourcePowerL2.Text = " "
                .tbMultiAcSourcePowerL3.Text = " "
                .tbMultiAcSourcePowerL4.Text = " "

                ' The source and inverter power groups mix AC and Ac in their names, for example
                ' tbMultiACInverterPowerL1 beside tbMultiAcInverterPowerL2. Each line keeps its
                ' exact spelling.
                .tbMultiACInverterPowerL1.Text = " "
                .tbMultiAcInverterPowerL2.Text = " "
                .tbMultiAcInverterPowerL3.Text = " "
                .tbMultiAcInverterPowerL4.Text = " "


                'Diagnostics Tab
                .tbControlBoardTemperature.Text = " "
                ' The diagnostics part opens with temperatures and run-time values.
                ' tbHeatsinkTemperature is not here because this path blanked it with the identity
                ' fields above.
                .tbBatteryTemperature.Text = " "
                .tbTransformerTemperature.Text = " "
                .tbInletAirTemperature.Text = " "
                .tbInverterRunHrsTotalAcc.Text = " "
                .tbFanLife.Text = " "
                .tbCapacitorLifeConsumedFilter.Text = " "
                .tbLoadVoltsHighFrequencyRipple.Text = " "
                .tbACInverterRmsVolts_Tech.Text = " "
                .tbFanSpeed.Text = " "
                .tbCpuLoad.Text = " "
                .tbCapacitorLifeConsumedPM1.Text = " "
                .tbCapacitorLifeConsumedPM2.Text = " "
                .tbChargeStatus.Text = " "
                .tbBatteryMidPoint.Text = " "
                .tbBatteryMidpointError.Text = " "
                .tbDaysSinceEqualise.Text = " "
                .tbDaystoEqualise.Text = " "
                .tbChargeIndex.Text = " "
                .tbBatteryCableLoss.Text = " "
                .tbBatteryCableLossPercent.Text = " "

                ' Seven digital outputs and four digital inputs are blanked, then two general
                ' purpose boxes. State 4 covers the same thirteen, with inputs and general purpose
                ' boxes first.
                .tbDigitalOutStatus1.Text = " "
                .tbDigitalOutStatus2.Text = " "
                .tbDigitalOutStatus3.Text = " "
                .tbDigitalOutStatus4.Text = " "
                .tbDigitalOutStatus5.Text = " "
                .tbDigitalOutStatus6.Text = " "
                .tbDigitalOutStatus7.Text = " "
                .tbDigitalInStatus1.Text = " "
                .tbDigitalInStatus2.Text = " "
                .tbDigitalInStatus3.Text = " "
                .tbDigitalInStatus4.Text = " "
                .tbGeneralPurpose1.Text = " "
                .tbGeneralPurpose2.Text = " "
                .tbInverterACPower.Text = " "
                .tbInverterApparentPower.Text = " "
                .tbInverterReactivePower.Text = " "
                .tbInverterPowerFactor.Text = " "
                .tbAcSourcePower.Text = " "
                .tbAcSourceReactivePower.Text = " "
                .tbBatteryVolts_InTechTab.Text = " "

                ' The unit, control PCA, PM1 and PM2 identity boxes each come as serial, revision
                ' and mod status. The unit also has model number and ratings boxes.
                .tbUnitModelNumber.Text = " "
                .tbUnitModelRatings.Text = " "
                .tbUnitSerialNumber.Text = " "
                .tbUnitRevNumber.Text = " "
                .tbUnitModStatus.Text = " "
                .tbControlPCASerialNumber.Text = " "
                .tbControlPCARevNumber.Text = " "
                .tbControlPCAModStatus.Text = " "
                .tbPM1SerialNumber.Text = " "
                .tbPM1RevNumber.Text = " "
                .tbPM1ModStatus.Text = " "
                .tbPM2SerialNumber.Text = " "
                .tbPM2RevNumber.Text = " "
                .tbPM2ModStatus.Text = " "

                ' The recharge days, target charge values and charger lockout box, five boxes in
                ' all, are blanked here. State 4 blanks the same five in its battery block.
                .tbDaysSinceRecharge.Text = " "
                .tbDaystoRecharge.Text = " "
                .tbTargetChargeVolts.Text = " "
                .tbTargetChargeCurrent.Text = " "
                .tbChargerLockoutRequested.Text = " "
                .tbCountryCode.Text = " "
                ' Only state 6 makes these three rows visible again. The state 4 branch blanks
                ' their text but leaves their visibility unchanged.
                .tbCountryCode.Visible = True
                ' The text is blanked before Visible is set True, so a row hidden earlier comes
                ' back showing only a single space in its box until a new value is written.
                .lblCountryCode.Visible = True
                .tbPowerControlModeEnabled.Text = " "
                .tbPowerControlModeEnabled.Visible = True
                .lblPowerControlModeEnabled.Visible = True
                .tbDisableBELRAREXLoginPassword.Text = " "
                .tbDisableBELRAREXLoginPassword.Visible = True
                .lblDisableBELRAREXLoginPassword.Visible = True

                ' The DRM display is cleared with Clear() along with its two limit boxes. The
                ' state 4 branch does the same.
                .ActiveDrmDisplay.Clear()
                .tbActiveDrmExportLimit.Text = " "  'Value 1
                .tbActiveDrmSupportLimit.Text = " "  'Value 2
                ' tbGenerationManagementExportTarget sits with the DRM boxes in both branches and
                ' is blanked along with them.
                .tbGenerationManagementExportTarget.Text = " "

                ' Nine tech data boxes per Kaco slot, from energy today to peak AC power, repeat
                ' for slots 1 to 5. Both branches list all forty-five.
                .tbTechDataEnergyTodayKaco1.Text = " "
                .tbTechDataAcPowerKaco1.Text = " "
                .tbTechDataAcVoltsKaco1.Text = " "
                .tbTechDataAcCurrentKaco1.Text = " "
                .tbTechDataDcPowerKaco1.Text = " "
                .tbTechDataDcVoltsKaco1.Text = " "
                .tbTechDataDcCurrentKaco1.Text = " "
                .tbTechDataTemperatureKaco1.Text = " "
                .tbTechDataAcPowerPeakKaco1.Text = " "

                .tbTechDataEnergyTodayKaco2.Text = " "
                .tbTechDataAcPowerKaco2.Text = " "
                .tbTechDataAcVoltsKaco2.Text = " "
                .tbTechDataAcCurrentKaco2.Text = " "
                .tbTechDataDcPowerKaco2.Text = " "
                .tbTechDataDcVoltsKaco2.Text = " "
                .tbTechDataDcCurrentKaco2.Text = " "
                .tbTechDataTemperatureKaco2.Text = " "
                .tbTechDataAcPowerPeakKaco2.Text = " "

                .tbTechDataEnergyTodayKaco3.Text = " "
                .tbTechDataAcPowerKaco3.Text = " "
                .tbTechDataAcVoltsKaco3.Text = " "
                .tbTechDataAcCurrentKaco3.Text = " "
                .tbTechDataDcPowerKaco3.Text = " "
                .tbTechDataDcVoltsKaco3.Text = " "
                .tbTechDataDcCurrentKaco3.Text = " "
                .tbTechDataTemperatureKaco3.Text = " "
                .tbTechDataAcPowerPeakKaco3.Text = " "

                .tbTechDataEnergyTodayKaco4.Text = " "
                .tbTechDataAcPowerKaco4.Text = " "
                .tbTechDataAcVoltsKaco4.Text = " "
                .tbTechDataAcCurrentKaco4.Text = " "
                .tbTechDataDcPowerKaco4.Text = " "
                .tbTechDataDcVoltsKaco4.Text = " "
                .tbTechDataDcCurrentKaco4.Text = " "
                .tbTechDataTemperatureKaco4.Text = " "
                .tbTechDataAcPowerPeakKaco4.Text = " "

                .tbTechDataEnergyTodayKaco5.Text = " "
                .tbTechDataAcPowerKaco5.Text = " "
                .tbTechDataAcVoltsKaco5.Text = " "
                .tbTechDataAcCurrentKaco5.Text = " "
                .tbTechDataDcPowerKaco5.Text = " "
                .tbTechDataDcVoltsKaco5.Text = " "
                .tbTechDataDcCurrentKaco5.Text = " "
                .tbTechDataTemperatureKaco5.Text = " "
                .tbTechDataAcPowerPeakKaco5.Text = " "

                ' One no-output box, four relay outputs and three opto outputs are blanked, then
                ' four opto inputs and two analog inputs. The state 4 list covers the same
                ' fourteen in the same order.
                .tbNoOutputAssigned.Text = " "
                .tbRelay1Output.Text = " "
                .tbRelay2Output.Text = " "
                .tbRelay3Output.Text = " "
                .tbRelay4Output.Text = " "
                .tbOpto1Output.Text = " "
                .tbOpto2Output.Text = " "
                .tbOpto3Output.Text = " "

                .tbOpto1Input.Text = " "
                .tbOpto2Input.Text = " "
                .tbOpto3Input.Text = " "
                .tbOpto4Input.Text = " "
                .tbAnalog1Input.Text = " "
                .tbAnalog2Input.Text = " "

                .tbSysRegActiveSchedule.Text = " "
                .tbSysRegInputPowerLimit.Text = " "
                ' These three SysReg boxes also get the normal back colour, so no highlight stays
                ' on a box whose text is now blank. Both the state 4 and state 6 paths reset the
                ' same three.
                .tbSysRegInputPowerLimit.BackColor = Colour_DisplayTextBackNormal
                ' Only the input, support and export-on-demand boxes have their back colour reset.
                ' The export, charge and status SysReg boxes keep whatever back colour they
                ' already had, on both paths.
                .tbSysRegExportPowerLimit.Text = " "
                .tbSysRegChargePowerLimit.Text = " "
                .tbSysRegSupportPowerLimit.Text = " "
                .tbSysRegSupportPowerLimit.BackColor = Colour_DisplayTextBackNormal
                .tbSysRegChargerStatus.Text = " "
                .tbSysRegInverterLockoutStatus.Text = " "
                .tbSysRegSourceDisconnectStatus.Text = " "
                .tbSysRegExportOnDemandTarget.Text = " "
                .tbSysRegExportOnDemandTarget.BackColor = Colour_DisplayTextBackNormal

                ' Only state 6 shows the expansion card filter and gives it the
                ' disconnected-screen image. The state 4 branch leaves the filter as it was.
                .picbExpansionCardDisabledFilter.Show()
                ' bmpDisconnectedScreenDisableFilter has no leading dot, so it is not a member of
                ' fclsMain. It is taken from outside the With block.
                .picbExpansionCardDisabledFilter.Image = bmpDisconnectedScreenDisableFilter
                ' Both hide flags are cleared only in state 6, and this happens before
                ' ShowOrHideMultiPhaseSelector runs at the end of the routine. The state 4 branch
                ' leaves them unchanged.
                HideReadingForSlaves = False
                ' The two flags have no leading dot either, so they are not members of fclsMain.
                ' Within this routine they are written only in this branch, and only to False.
                HideReadingForNonL1 = False

                '' REMOVE REQUESTS THAT MAKE SENSE

            ElseIf state = 4 Then

                ' State 4 removes queued read requests by their enFrom source, one call per
                ' display tab or read group. State 6 removes none. A new read source for displayed
                ' data has to be added to this list, or its queued requests are not removed on
                ' disconnect.
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_NowTab)
                ' Thirty RemoveRequests calls follow: nineteen for display tabs, four for
                ' multi-phase and seven others. Every enFrom value passed here starts with Read_,
                ' so only read sources are named.
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_NowTabNetworkPower)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_Now_Today_Tech_KACOModels)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_NowTab_ServiceRequired)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_TodayTab)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_DCHistoryTab)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_ACHistoryTab)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_ACHistoryTab2)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_YearToDateRollOverDate)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_TechDataTab)
                ' The tech data sources run from the plain TechDataTab through 2, 3 and 4. Each is
                ' passed in its own call, so a fifth would need its own line.
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_TechDataTab2_Kaco)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_TechDataTab3_Charger)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_TechDataTab4_DRM)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_Now_Tech_MPPT)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_BMS)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_BMS_Module)
                ' Three wiring diagram sources are removed, the base one plus 2 and 3, each in a
                ' separate call.
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_WiringDiagramTab)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_WiringDiagramTab2)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_WiringDiagramTab3)
                'Multi Phase
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_MultiPhase1)
                ' Multi-phase sources 1 to 4 are each removed in their own call. A fifth source
                ' would need another line here.
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_MultiPhase2)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_MultiPhase3)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_MultiPhase4)

                ' Reads that are not tied to a single tab are removed too, such as the scale
                ' factor, shunt name and generator control reads.
                TXBuffer.RemoveRequests(enFrom.Read_PowerQualityModesEnabled)
                ' TXBuffer has no leading dot, so these removals act on an object outside
                ' fclsMain, not on any control of the form.
                TXBuffer.RemoveRequests(enFrom.Read_ShuntNamesAndStandaloneRegion)
                TXBuffer.RemoveRequests(enFrom.Read_CommonScaleFactors)
                TXBuffer.RemoveRequests(enFrom.Read_CommonScaleFactorsWithConfigData)
                ' Read_DisplayedDataTab_RAndDOnlyTab, GeneratorControl and ApplicationType are
                ' named with the non-tab reads here, not in the tab list above, but the same
                ' branch removes them all.
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_RAndDOnlyTab)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_GeneratorControl)
                TXBuffer.RemoveRequests(enFrom.Read_DisplayedDataTab_ApplicationType)


                'Disconnect State
                .btnResetDCEnergyTotals.Enabled = False
                ' The request removal above happens before the reset buttons are disabled and the
                ' readings blanked. After that, the state 4 branch matches state 6 for the
                ' buttons.
                .btnResetDCInverterEnergy.Enabled = False
                .btnResetDCShunt1Energy.Enabled = False
                .btnResetDCShunt2Energy.Enabled = False
                .btnResetBattInEnergy.Enabled = False
                .btnResetBattOutEnergy.Enabled = False
                .btnResetACLoadEnergy.Enabled = False
                .btnResetACInputEnergy.Enabled = False
                .btnResetACExportEnergy.Enabled = False
                .btnResetACInputHrs.Enabled = False


                ' The state 4 path blanks its readings in a different order from the state 6 list.
                ' When adding or removing a field, check both lists by name, not by position.
                .tbACOutStatus.Text = " "
                ' This branch starts its readings with the status boxes tbACOutStatus,
                ' tbAcSourceStatus and tbGeneratorStatusFromLed, which state 6 blanks at scattered
                ' points in its list.
                .tbAcSourceStatus.Text = " "
                .tbGeneratorStatusFromLed.Text = " "
                .tbGeneratorStartReason.Text = " "
                .tbServiceRequiredReason.Text = " "
                .tbLoadAcPower.Text = " "
                .tbACInverterRmsVolts.Text = " "
                .tbInvFreq.Text = " "
                .tbGeneratorRunningReason.Text = " "
                .tbBattSocPercent.Text = " "
                .tbBatteryVolts.Text = " "
                .tbDCBatteryCurrent.Text = " "
                .tbDCCurrent.Text = " "
                .tbShunt1Amps.Text = " "
                .tbShunt1Power.Text = " "
                .tbShunt2Amps.Text = " "
                .tbShunt2Power.Text = " "
                .tb5MinBattLoad.Text = " "
                .tb15MinBattLoad.Text = " "
                .tbChargeStatusNow.Text = " "
                .tbACGeneratorPower.Text = " "
                .tbACGeneratorPower5minAvg.Text = " "
                .tbACGeneratorRmsVolts.Text = " "
                .tbACGeneratorRmsAmps.Text = " "
                .tbInputACHz.Text = " "
                .tbMaxAvailableInputkW.Text = " "
                .tbNetworkPowerMeter.Text = " "
                ' tbACInverterPower and tbACInverterRmsAmps come late in this list, while state 6
                ' blanks inverter power first of all. The positions differ, but both paths cover
                ' the same boxes.
                .tbACInverterPower.Text = " "
                .tbACInverterRmsAmps.Text = " "
                .tbNowTotalAcPowerKaco.Text = " "
                .tbNowAcPowerKaco1.Text = " "
                .tbNowAcPowerKaco2.Text = " "
                .tbNowAcPowerKaco3.Text = " "
                .tbNowAcPowerKaco4.Text = " "
                .tbNowAcPowerKaco5.Text = " "
                .tbNowPercentKaco.Text = " "
                .tbNowKacoTargetPower.Text = " "
                .tbNowKacoTotalCapacity.Text = " "

                ' These are the same SysReg boxes and back colour resets as in the state 6 path.
                .tbSysRegActiveSchedule.Text = " "
                .tbSysRegInputPowerLimit.Text = " "
                .tbSysRegInputPowerLimit.BackColor = Colour_DisplayTextBackNormal
                .tbSysRegExportPowerLimit.Text = " "
                .tbSysRegChargePowerLimit.Text = " "
                .tbSysRegSupportPowerLimit.Text = " "
                .tbSysRegSupportPowerLimit.BackColor = Colour_DisplayTextBackNormal
                .tbSysRegChargerStatus.Text = " "
                .tbSysRegInverterLockoutStatus.Text = " "
                .tbSysRegSourceDisconnectStatus.Text = " "
                .tbSysRegExportOnDemandTarget.Text = " "
                .tbSysRegExportOnDemandTarget.BackColor = Colour_DisplayTextBackNormal

                ' The MPPT now boxes come after the SysReg group here, while state 6 blanks them
                ' before its today figures. The channel numbers 1 to 10 match.
                .tbNowMpptAmps1.Text = " "
                .tbNowMpptAmps2.Text = " "
                .tbNowMpptAmps3.Text = " "
                .tbNowMpptAmps4.Text = " "
                .tbNowMpptAmps5.Text = " "
                .tbNowMpptAmps6.Text = " "
                .tbNowMpptAmps7.Text = " "
                .tbNowMpptAmps8.Text = " "
                .tbNowMpptAmps9.Text = " "
                .tbNowMpptAmps10.Text = " "
                .tbNowMpptPower1.Text = " "
                .tbNowMpptPower2.Text = " "
                .tbNowMpptPower3.Text = " "
                .tbNowMpptPower4.Text = " "
                .tbNowMpptPower5.Text = " "
                .tbNowMpptPower6.Text = " "
                .tbNowMpptPower7.Text = " "
                .tbNowMpptPower8.Text = " "
                .tbNowMpptPower9.Text = " "
                .tbNowMpptPower10.Text = " "
                .tbNowMpptTotalPower.Text = " "
                .tbNowMpptTotalCapacity.Text = " "
                .tbNowMpptTargetVoltage.Text = " "
                .tbNowMpptTargetCurrent.Text = " "

                ' This today list matches the state 6 today list, except that tbTimeFloatAchieved
                ' is here and the two status boxes state 6 puts in its today list were blanked at
                ' the top of this branch.
                .tbDCkWhInToday.Text = " "
                .tbDCkWhOutToday.Text = " "
                .tbDCkWhNETToday.Text = " "
                .tbInverterDCkWhAcc.Text = " "
                .tbShunt1kWhAcc.Text = " "
                .tbShunt2kWhAcc.Text = " "
                .tbBattInkWhAcc.Text = " "
                .tbBattOutkWhAcc.Text = " "
                .tbBattNetkWh.Text = " "
                .tbFloatHrsAcc.Text = " "
                .tbTimeFloatAchieved.Text = " "
                .tbACLoadkWhAcc.Text = " "
                .tbACInputkWhAcc.Text = " "
                .tbACInputHrsAcc.Text = " "
                .tbInverterRunHrsAcc.Text = " "

                .tbAcExportAccumulatedToday.Text = " "
                .tbShunt1PeakPowerToday.Text = " "
                .tbShunt2PeakPowerToday.Text = " "
                .tbTodayTotalAcEnergyKaco.Text = " "
                .tbTodayAcEnergyKaco1.Text = " "
                .tbTodayAcEnergyKaco2.Text = " "
                .tbTodayAcEnergyKaco3.Text = " "
                .tbTodayAcEnergyKaco4.Text = " "
                .tbTodayAcEnergyKaco5.Text = " "
                .tbTodayTotalAcPeakKaco.Text = " "

                ' From here to the Kaco solar date label the history series run in the same order
                ' as on the state 6 path, so the two blocks can be compared line by line.
                .tbDCkWhIn.Text = " "
                .tbDCkWhOut.Text = " "
                .tbDCkWhNET.Text = " "
                .lblDCkWhDateofReset.Text = " "
                .tbInverterDCkWhPreviousAcc.Text = " "
                .tbInverterDCkWh7DayAcc.Text = " "
                .tbInverterDCkWh7DayAccAvg.Text = " "
                .tbInverterDCkWh30DayAcc.Text = " "
                .tbInverterDCkWh30DayAccAvg.Text = " "
                .tbInverterDCkWh365DayAcc.Text = " "
                .tbInverterDCkWh365DayAccAvg.Text = " "
                .tbInverterDCkWhYearAcc.Text = " "
                .tbInverterDCkWhYearAccAvg.Text = " "
                .tbInverterDCkWhResetableAcc.Text = " "
                .tbInverterDCkWhResetableAccAvg.Text = " "
                .lblInverterDCkWhResetableDateofReset.Text = " "
                .tbInverterDCkWhTotalAcc.Text = " "
                .tbShunt1kWhPreviousAcc.Text = " "
                .tbDCShunt1PeakPowerPrevious.Text = " "
                .tbShunt1kWh7DayAcc.Text = " "
                .tbShunt1kWh7DayAccAvg.Text = " "
                .tbShunt1kWh30DayAcc.Text = " "
                .tbShunt1kWh30DayAccAvg.Text = " "
                .tbShunt1kWh365DayAcc.Text = " "
                .tbShunt1kWh365DayAccAvg.Text = " "
                .tbShunt1kWhYearAcc.Text = " "
                .tbShunt1kWhYearAccAvg.Text = " "
                .tbShunt1kWhResetableAcc.Text = " "
                .tbShunt1kWhResetableAccAvg.Text = " "
                .lblShunt1kWhDateofReset.Text = " "
                .tbShunt1kWhTotalAcc.Text = " "
                .tbShunt2kWhPreviousAcc.Text = " "
                .tbDCShunt2PeakPowerPrevious.Text = " "
                .tbShunt2kWh7DayAcc.Text = " "
                .tbShunt2kWh7DayAccAvg.Text = " "
                .tbShunt2kWh30DayAcc.Text = " "
                .tbShunt2kWh30DayAccAvg.Text = " "
                .tbShunt2kWh365DayAcc.Text = " "
                .tbShunt2kWh365DayAccAvg.Text = " "
                .tbShunt2kWhYearAcc.Text = " "
                .tbShunt2kWhYearAccAvg.Text = " "
                .tbShunt2kWhResetableAcc.Text = " "
                .tbShunt2kWhResetableAccAvg.Text = " "
                .lblShunt2kWhDateofReset.Text = " "
                .tbShunt2kWhTotalAcc.Text = " "
                .tbBattInKWHPreviousAcc.Text = " "
                .tbBattInKWH7DayAcc.Text = " "
                .tbBattInKWH7DayAccAvg.Text = " "
                .tbBattInKWH30DayAcc.Text = " "
                .tbBattInKWH30DayAccAvg.Text = " "
                .tbBattInKWH365DayAcc.Text = " "
                .tbBattInKWH365DayAccAvg.Text = " "
                .tbBattInKWHYearAcc.Text = " "
                .tbBattInKWHYearAccAvg.Text = " "
                .tbBattInKWHResetableAcc.Text = " "
                .tbBattInKWHResetableAccAvg.Text = " "
                .lblBattInkWhDateofReset.Text = " "
                .tbBattInKWHTotalAcc.Text = " "
                .tbBattOutKWHPreviousAcc.Text = " "
                .tbBattOutKWH7DayAcc.Text = " "
                .tbBattOutKWH7DayAccAvg.Text = " "
                .tbBattOutKWH30DayAcc.Text = " "
                .tbBattOutKWH30DayAccAvg.Text = " "
                .tbBattOutKWH365DayAcc.Text = " "
                .tbBattOutKWH365DayAccAvg.Text = " "
                .tbBattOutKWHYearAcc.Text = " "
                .tbBattOutKWHYearAccAvg.Text = " "
                .tbBattOutKWHResetableAcc.Text = " "
                .tbBattOutKWHResetableAccAvg.Text = " "
                .lblBattOutkWhDateofReset.Text = " "
                .tbBattOutKWHTotalAcc.Text = " "
                .tbFloatHrsPreviousAcc.Text = " "
                .tbFloatHrs7DayAcc.Text = " "
                .tbFloatHrs7DayAccAvg.Text = " "
                .tbFloatHrs30DayAcc.Text = " "
                .tbFloatHrs30DayAccAvg.Text = " "
                .tbFloatHrs365DayAcc.Text = " "
                .tbFloatHrs365DayAccAvg.Text = " "
                .tbFloatHrsYearAcc.Text = " "
                .tbFloatHrsYearAccAvg.Text = " "
                .tbTimeFloatAchievedPrevious.Text = " "
                .tbACLoadkWhPreviousAcc.Text = " "
                .tbACLoadKWH7DayAcc.Text = " "
                .tbACLoadkWh7DayAccAvg.Text = " "
                .tbACLoadKWH30DayAcc.Text = " "
                .tbACLoadkWh30DayAccAvg.Text = " "
                .tbACLoadKWH365DayAcc.Text = " "
                .tbACLoadKWH365DayAccAvg.Text = " "
                .tbACLoadkWhYearAcc.Text = " "
                .tbACLoadkWhYearAccAvg.Text = " "
                .tbACLoadkWhResetableAcc.Text = " "
                .tbACLoadkWhResetableAccAvg.Text = " "
                .lblACLoadkWhDateofReset.Text = " "
                .tbACLoadKWHTotalAcc.Text = " "
                .tbACInputkWhPrevious.Text = " "
                .tbACInputKWH7DayAcc.Text = " "
                .tbACInputKWH7DayAccAvg.Text = " "
                .tbACInputKWH30DayAcc.Text = " "
                .tbACInputKWH30DayAccAvg.Text = " "
                .tbACInputKWH365DayAcc.Text = " "
                .tbACInputKWH365DayAccAvg.Text = " "
                .tbACInputKWHYearAcc.Text = " "
                .tbACInputkWhYearAccAvg.Text = " "
                .tbACInputKWHResetableAcc.Text = " "
                .tbACInputkWhResetableAccAvg.Text = " "
                .lblACInputkWhDateofReset.Text = " "
                .tbACInputKWHTotalAcc.Text = " "
                .tbACExportkWhPrevious.Text = " "
                .tbACExportkWh7DayAcc.Text = " "
                .tbACExportkWh7DayAccAvg.Text = " "
                .tbACExportkWh30DayAcc.Text = " "
                .tbACExportkWh30DayAccAvg.Text = " "
                .tbACExportkWh365DayAcc.Text = " "
                .tbACExportkWh365DayAccAvg.Text = " "
                .tbACExportkWhYearAcc.Text = " "
                .tbACExportkWhYearAccAvg.Text = " "
                .tbACExportkWhResetableAcc.Text = " "
                .tbACExportkWhResetableAccAvg.Text = " "
                .lblACExportkWhDateofReset.Text = " "
                .tbACExportkWhTotalAcc.Text = " "
                .tbACInputHrsPreviousAcc.Text = " "
                .tbACInputHrs7DayAcc.Text = " "
                .tbACInputHrs7DayAccAvg.Text = " "
                .tbACInputHrs30DayAcc.Text = " "
                .tbACInputHrs30DayAccAvg.Text = " "
                .tbACInputHrs365DayAcc.Text = " "
                .tbACInputHrs365DayAccAvg.Text = " "
                .tbACInputHrsYearAcc.Text = " "
                .tbACInputHrsYearAccAvg.Text = " "
                .tbACInputHrsResetableAcc.Text = " "
                .tbACInputHrsResetableAccAvg.Text = " "
                .lblACInputHrsDateofReset.Text = " "
                .tbACInputHrsTotalAcc.Text = " "
                .lblYearStartingOn0.Text = " "
                .lblYearStartingOn1.Text = " "
                .lblYearStartingOn2.Text = " "
                .lblYearStartingOn3.Text = " "
                .lblYearStartingOn4.Text = " "
                .lblYearStartingOn5.Text = " "
                .lblYearStartingOn6.Text = " "
                .lblYearStartingOn7.Text = " "
                .lblYearStartingOn8.Text = " "
                .lblYearStartingOn9.Text = " "
                .lblYearStartingOn10.Text = " "
                .tbACSolarKacokWhPrevious.Text = " "
                .tbACSolarKacokWh7DayAcc.Text = " "
                .tbACSolarKacokWh7DayAccAvg.Text = " "
                .tbACSolarKacokWh30DayAcc.Text = " "
                .tbACSolarKacokWh30DayAccAvg.Text = " "
                .tbACSolarKacokWh365DayAcc.Text = " "
                .tbACSolarKacokWh365DayAccAvg.Text = " "
                .tbACSolarKacokWhYearAcc.Text = " "
                .tbACSolarKacokWhYearAccAvg.Text = " "
                .tbACSolarKacokWhResetableAcc.Text = " "
                .tbACSolarKacokWhResetableAccAvg.Text = " "
                .tbACSolarKacokWhTotalAcc.Text = " "
                .lblACSolarKacokWhDateofReset.Text = " "

                ' The battery block gathers boxes that state 6 spreads over its DC and diagnostics
                ' parts: tbBatteryVolts_InTechTab, the midpoint pair, the charge fields, and the
                ' recharge and equalise day counts.
                .tbBatteryCurrent.Text = " "
                .tbBatteryVolts_InTechTab.Text = " "
                .tbDCVolts.Text = " "
                .tbBatteryMidPoint.Text = " "
                .tbBatteryMidpointError.Text = " "
                .tbBatterySocTech.Text = " "
                .tbChargerLockoutRequested.Text = " "
                .tbChargeIndex.Text = " "
                .tbChargeStatus.Text = " "
                .tbTargetChargeCurrent.Text = " "
                .tbTargetChargeVolts.Text = " "
                .tbDCBatteryPower.Text = " "
                .tbBatteryCableLoss.Text = " "
                .tbBatteryCableLossPercent.Text = " "
                .tbDaystoRecharge.Text = " "
                .tbDaysSinceRecharge.Text = " "
                .tbDaystoEqualise.Text = " "
                .tbDaysSinceEqualise.Text = " "

                ' The group box colour goes back to normal before any channel text is blanked, as
                ' on the state 6 path. Colour_DisplayGroupboxBackNormal is kept apart from the
                ' Colour_DisplayTextBackNormal used on the SysReg text boxes.
                .gbTechMppt1.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt2.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt3.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt4.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt5.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt6.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt7.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt8.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt9.BackColor = Colour_DisplayGroupboxBackNormal
                .gbTechMppt10.BackColor = Colour_DisplayGroupboxBackNormal

                .lblTechMpptModel1.Text = " "
                .lblTechMpptModel2.Text = " "
                .lblTechMpptModel3.Text = " "
                .lblTechMpptModel4.Text = " "
                .lblTechMpptModel5.Text = " "
                .lblTechMpptModel6.Text = " "
                .lblTechMpptModel7.Text = " "
                .lblTechMpptModel8.Text = " "
                .lblTechMpptModel9.Text = " "
                .lblTechMpptModel10.Text = " "

                .tbTechMpptBattVolts1.Text = " "
                .tbTechMpptBattVolts2.Text = " "
                .tbTechMpptBattVolts3.Text = " "
                .tbTechMpptBattVolts4.Text = " "
                .tbTechMpptBattVolts5.Text = " "
                .tbTechMpptBattVolts6.Text = " "
                .tbTechMpptBattVolts7.Text = " "
                .tbTechMpptBattVolts8.Text = " "
                .tbTechMpptBattVolts9.Text = " "
                .tbTechMpptBattVolts10.Text = " "

                .tbTechMpptPower1.Text = " "
                .tbTechMpptPower2.Text = " "
                .tbTechMpptPower3.Text = " "
                .tbTechMpptPower4.Text = " "
                .tbTechMpptPower5.Text = " "
                .tbTechMpptPower6.Text = " "
                .tbTechMpptPower7.Text = " "
                .tbTechMpptPower8.Text = " "
                .tbTechMpptPower9.Text = " "
                .tbTechMpptPower10.Text = " "

                .tbTechMpptAmps1.Text = " "
                .tbTechMpptAmps2.Text = " "
                .tbTechMpptAmps3.Text = " "
                .tbTechMpptAmps4.Text = " "
                .tbTechMpptAmps5.Text = " "
                .tbTechMpptAmps6.Text = " "
                .tbTechMpptAmps7.Text = " "
                .tbTechMpptAmps8.Text = " "
                .tbTechMpptAmps9.Text = " "
                .tbTechMpptAmps10.Text = " "

                .tbTechMpptVolts1.Text = " "
                .tbTechMpptVolts2.Text = " "
                .tbTechMpptVolts3.Text = " "
                .tbTechMpptVolts4.Text = " "
                .tbTechMpptVolts5.Text = " "
                .tbTechMpptVolts6.Text = " "
                .tbTechMpptVolts7.Text = " "
                .tbTechMpptVolts8.Text = " "
                .tbTechMpptVolts9.Text = " "
                .tbTechMpptVolts10.Text = " "

                .tbTechBmsBatteryCurrent.Text = " "
                .tbTechBmsChargeILimit.Text = " "
                .tbTechBmsDischargeILimit.Text = " "
                .tbTechBmsBatteryTemperature.Text = " "
                .tbTechBmsBatteryVoltage.Text = " "
                .tbTechBmsChargeVLimit.Text = " "
                .tbTechBmsModel.Text = " "
                .tbTechBmsSoC.Text = " "
                .tbTechBmsSerial.Text = " "
                .tbTechBmsSoH.Text = " "
                .tbTechBmsAlarms.Text = " "
                .tbTechBmsWarnings.Text = " "
                ' These are the same default captions the state 6 path sets.
                .gbBmsStatus.Text = "Module Status" 'Default module text
                .gbBmsReadings.Text = "Module Readings" 'Default module text
                ' This branch does not blank the tbBmsModule boxes or the cell balance display one
                ' by one, as state 6 does. This call is made in their place.
                subSetState_BMS_ModuleStatusAndReadings()

                ' Multi-phase totals and the L1 to L4 readings are blanked, as in the state 6
                ' path.
                .tbMultiBatteryVoltage.Text = " "
                ' This block names tbMultiBatterySoC, tbMultiBatteryChargerStage and
                ' tbMultiBatteryVoltage at its start and again further down. Each box still ends
                ' as a single space.
                .tbMultiBatterySoC.Text = " "
                .tbMultiBatteryChargerStage.Text = " "
                .tbMultiInvFreq.Text = " "
                .tbMultiInputAcHz.Text = " "
                .tbMultiAcOutStatus.Text = " "

                .tbMultiBatteryCurrentTotal.Text = " "
                .tbMultiDCSolarAmpsTotal.Text = " "
                .tbMultiDCSolarPowerTotal.Text = " "
                .tbMultiLoadPowerTotal.Text = " "
                .tbMultiACSourcePowerTotal.Text = " "
                .tbMultiACInverterPowerTotal.Text = " "
                .tbMultiAcCoupledTotalPowerTotal.Text = " "
                .tbMultiAcCoupledTotalCapacity.Text = " "

                ' Unlike state 6, this path blanks the source status and AC coupled groups before
                ' the battery current, load volts and source volts groups. The phase names are the
                ' same in both.
                .tbMultiACSourceStatusL1.Text = " "
                .tbMultiACSourceStatusL2.Text = " "
                .tbMultiACSourceStatusL3.Text = " "
                .tbMultiACSourceStatusL4.Text = " "

                .tbMultiAcCoupledTotalPowerL1.Text = " "
                .tbMultiAcCoupledTotalPowerL2.Text = " "
                .tbMultiAcCoupledTotalPowerL3.Text = " "
                .tbMultiAcCoupledTotalPowerL4.Text = " "

                .tbMultiAcCoupledPercentL1.Text = " "
                .tbMultiAcCoupledPercentL2.Text = " "
                .tbMultiAcCoupledPercentL3.Text = " "
                .tbMultiAcCoupledPercentL4.Text = " "

                .tbMultiAcCoupledTargetPowerL1.Text = " "
                .tbMultiAcCoupledTargetPowerL2.Text = " "
                .tbMultiAcCoupledTargetPowerL3.Text = " "
                .tbMultiAcCoupledTargetPowerL4.Text = " "


                ' These two boxes were already set to a single space at the start of this block.
                ' Setting the same value again does not change the result.
                .tbMultiBatteryChargerStage.Text = " "
                .tbMultiBatterySoC.Text = " "
                .tbMultiPhaseLoadAcVolts_L1.Text = " "
                .tbMultiPhaseLoadAcVolts_L2.Text = " "
                .tbMultiPhaseLoadAcVolts_L3.Text = " "
                .tbMultiPhaseLoadAcVolts_L4.Text = " "

                .tbMultiPhaseAcSourceVolts_L1.Text = " "
                .tbMultiPhaseAcSourceVolts_L2.Text = " "
                .tbMultiPhaseAcSourceVolts_L3.Text = " "
                .tbMultiPhaseAcSourceVolts_L4.Text = " "

                .tbMultiBatteryVoltage.Text = " "
                .tbMultiBatteryCurrentTotal.Text = " "

                .tbMultiBatteryCurrentL1.Text = " "
                .tbMultiBatteryCurrentL2.Text = " "
                .tbMultiBatteryCurrentL3.Text = " "
                .tbMultiBatteryCurrentL4.Text = " "

                ' In this second half each total is blanked just before its four phase slots, for
                ' example tbMultiLoadPowerTotal before load power L1 to L4, although the totals
                ' were already blanked near the start.
                .tbMultiLoadPowerTotal.Text = " "

                .tbMultiLoadPowerL1.Text = " "
                .tbMultiLoadPowerL2.Text = " "
                .tbMultiLoadPowerL3.Text = " "
                .tbMultiLoadPowerL4.Text = " "

                .tbMultiACSourcePowerTotal.Text = " "

                .tbMultiACSourcePowerL1.Text = " "
                .tbMultiAcSourcePowerL2.Text = " "
                .tbMultiAcSourcePowerL3.Text = " "
                .tbMultiAcSourcePowerL4.Text = " "
                .tbMultiACInverterPowerTotal.Text = " "

                .tbMultiACInverterPowerL1.Text = " "
                .tbMultiAcInverterPowerL2.Text = " "
                .tbMultiAcInverterPowerL3.Text = " "
                .tbMultiAcInverterPowerL4.Text = " "

                'Diagnostics Tab
                .tbInverterACPower.Text = " "
                ' The diagnostics list here opens with the inverter and source power values and
                ' the temperatures, including tbHeatsinkTemperature, which state 6 blanks with its
                ' identity fields.
                .tbInverterReactivePower.Text = " "
                .tbInverterApparentPower.Text = " "
                .tbInverterPowerFactor.Text = " "
                .tbAcSourcePower.Text = " "
                .tbAcSourceReactivePower.Text = " "
                .tbTransformerTemperature.Text = " "
                .tbHeatsinkTemperature.Text = " "
                .tbControlBoardTemperature.Text = " "
                .tbInletAirTemperature.Text = " "
                .tbBatteryTemperature.Text = " "
                .tbFanSpeed.Text = " "
                .tbCpuLoad.Text = " "
                ' Inputs and general purpose boxes come before the seven outputs here, the
                ' opposite of state 6. Both paths cover all thirteen boxes.
                .tbDigitalInStatus1.Text = " "
                .tbDigitalInStatus2.Text = " "
                .tbDigitalInStatus3.Text = " "
                .tbDigitalInStatus4.Text = " "
                .tbGeneralPurpose1.Text = " "
                .tbGeneralPurpose2.Text = " "
                .tbDigitalOutStatus1.Text = " "
                .tbDigitalOutStatus2.Text = " "
                .tbDigitalOutStatus3.Text = " "
                .tbDigitalOutStatus4.Text = " "
                .tbDigitalOutStatus5.Text = " "
                .tbDigitalOutStatus6.Text = " "
                .tbDigitalOutStatus7.Text = " "
                .tbUnitModelNumber.Text = " "
                .tbUnitModelRatings.Text = " "
                .tbUnitSerialNumber.Text = " "
                .tbUnitRevNumber.Text = " "
                .tbUnitModStatus.Text = " "

                ' tbVersionNumber sits between the unit fields and the control PCA fields here,
                ' while state 6 blanks it first in its version group.
                .tbVersionNumber.Text = " "
                .tbControlPCASerialNumber.Text = " "
                .tbControlPCARevNumber.Text = " "
                .tbControlPCAModStatus.Text = " "
                .tbPM1SerialNumber.Text = " "
                .tbPM1RevNumber.Text = " "
                .tbPM1ModStatus.Text = " "
                .tbPM2SerialNumber.Text = " "
                .tbPM2RevNumber.Text = " "
                .tbPM2ModStatus.Text = " "

                ' tbStringInverterSupport opens this group here, but in state 6 it follows
                ' tbVersionNumber. The four Acc boxes match by name.
                .tbStringInverterSupport.Text = " "
                .tbGridSoftwareVersion.Text = " "
                .tbAccSerialNumber.Text = " "
                .tbAccRevisionNumber.Text = " "
                .tbAccModStatus.Text = " "
                .tbAccSoftwareVersion.Text = " "
                ' The text of these three rows is blanked, but their Visible setting is not
                ' touched here. Only state 6 sets them visible.
                .tbCountryCode.Text = " "
                .tbPowerControlModeEnabled.Text = " "
                .tbDisableBELRAREXLoginPassword.Text = " "

                ' The life and ripple values, tbACInverterRmsVolts_Tech and the total run hours
                ' end the diagnostics text here. State 6 blanks these seven near the start of its
                ' diagnostics part.
                .tbCapacitorLifeConsumedPM1.Text = " "
                .tbCapacitorLifeConsumedPM2.Text = " "
                .tbFanLife.Text = " "
                .tbCapacitorLifeConsumedFilter.Text = " "
                .tbLoadVoltsHighFrequencyRipple.Text = " "
                .tbACInverterRmsVolts_Tech.Text = " "
                .tbInverterRunHrsTotalAcc.Text = " "


                ' The DRM display and its limit boxes are cleared the same way as in the state 6
                ' path.
                .ActiveDrmDisplay.Clear()
                .tbActiveDrmExportLimit.Text = " "  'Value 1
                .tbActiveDrmSupportLimit.Text = " "  'Value 2
                .tbGenerationManagementExportTarget.Text = " "

                ' All forty-five Kaco tech data boxes are blanked here, nine per slot, matching
                ' the state 6 list.
                .tbTechDataEnergyTodayKaco1.Text = " "
                .tbTechDataAcPowerKaco1.Text = " "
                .tbTechDataAcVoltsKaco1.Text = " "
                .tbTechDataAcCurrentKaco1.Text = " "
                .tbTechDataDcPowerKaco1.Text = " "
                .tbTechDataDcVoltsKaco1.Text = " "
                .tbTechDataDcCurrentKaco1.Text = " "
                .tbTechDataTemperatureKaco1.Text = " "
                .tbTechDataAcPowerPeakKaco1.Text = " "

                .tbTechDataEnergyTodayKaco2.Text = " "
                .tbTechDataAcPowerKaco2.Text = " "
                .tbTechDataAcVoltsKaco2.Text = " "
                .tbTechDataAcCurrentKaco2.Text = " "
                .tbTechDataDcPowerKaco2.Text = " "
                .tbTechDataDcVoltsKaco2.Text = " "
                .tbTechDataDcCurrentKaco2.Text = " "
                .tbTechDataTemperatureKaco2.Text = " "
                .tbTechDataAcPowerPeakKaco2.Text = " "

                .tbTechDataEnergyTodayKaco3.Text = " "
                .tbTechDataAcPowerKaco3.Text = " "
                .tbTechDataAcVoltsKaco3.Text = " "
                .tbTechDataAcCurrentKaco3.Text = " "
                .tbTechDataDcPowerKaco3.Text = " "
                .tbTechDataDcVoltsKaco3.Text = " "
                .tbTechDataDcCurrentKaco3.Text = " "
                .tbTechDataTemperatureKaco3.Text = " "
                .tbTechDataAcPowerPeakKaco3.Text = " "

                .tbTechDataEnergyTodayKaco4.Text = " "
                .tbTechDataAcPowerKaco4.Text = " "
                .tbTechDataAcVoltsKaco4.Text = " "
                .tbTechDataAcCurrentKaco4.Text = " "
                .tbTechDataDcPowerKaco4.Text = " "
                .tbTechDataDcVoltsKaco4.Text = " "
                .tbTechDataDcCurrentKaco4.Text = " "
                .tbTechDataTemperatureKaco4.Text = " "
                .tbTechDataAcPowerPeakKaco4.Text = " "

                .tbTechDataEnergyTodayKaco5.Text = " "
                .tbTechDataAcPowerKaco5.Text = " "
                .tbTechDataAcVoltsKaco5.Text = " "
                .tbTechDataAcCurrentKaco5.Text = " "
                .tbTechDataDcPowerKaco5.Text = " "
                .tbTechDataDcVoltsKaco5.Text = " "
                .tbTechDataDcCurrentKaco5.Text = " "
                .tbTechDataTemperatureKaco5.Text = " "
                .tbTechDataAcPowerPeakKaco5.Text = " "

                ' The output and input boxes here are the same fourteen, in the same order, as the
                ' state 6 list, one no-output box, four relays, three opto outputs, four opto
                ' inputs and two analog inputs.
                .tbNoOutputAssigned.Text = " "
                .tbRelay1Output.Text = " "
                .tbRelay2Output.Text = " "
                .tbRelay3Output.Text = " "
                .tbRelay4Output.Text = " "
                .tbOpto1Output.Text = " "
                .tbOpto2Output.Text = " "
                .tbOpto3Output.Text = " "

                .tbOpto1Input.Text = " "
                .tbOpto2Input.Text = " "
                .tbOpto3Input.Text = " "
                .tbOpto4Input.Text = " "
                .tbAnalog1Input.Text = " "
                .tbAnalog2Input.Text = " "

                ' The build and version fields close the state 4 list. The state 6 path blanks the
                ' same fields near the start of its list.
                .tbBuildDate.Text = " "
                .tbBuildTime.Text = " "
                .tbInverterConfigVersion.Text = " "
                .tbVersionNumberInRD.Text = " "
                .tbInverterMemoryMapVersion.Text = " "
                .tbInverterServiceSettingsVersion.Text = " "
                ' tbInverterCommsCardAttached is the last box this path blanks. With the build
                ' fields above it, every version box that state 6 blanks at the start of its
                ' identity group is covered here as well.
                .tbInverterCommsCardAttached.Text = " "


            End If
        End With

        '' Now show or hide the multi phase selector
        fclsMain.ShowOrHideMultiPhaseSelector()
    End Sub


End Module
