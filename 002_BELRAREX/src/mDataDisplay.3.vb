Partial Module mDataDisplay

  ''' <summary>
  ''' Clears every BMS module status, fault, limit and reading field. It takes no module index, so
  ''' it always blanks the whole module panel, whichever module was shown before.
  ''' </summary>
  Friend Sub subSetState_BMS_ModuleStatusAndReadings()
    ' to be tidier but the way of accessing static variables requires that with fclsMain. be at the begining of each line of code so its way longer then required
    ' and more prone to breaks
    With My.Forms.fclsMain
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
      .mscBmsModuleCellBalance.Clear()
      .tbBmsModuleLimitChargeW.Text = " "
      .tbBmsModuleLimitDischargeW.Text = " "
      .tbBmsModuleLimitChargeI.Text = " "
      .tbBmsModuleLimitDischargeI.Text = " "
      .tbBmsModuleTemp1.Text = " "
      .tbBmsModuleTemp2.Text = " "
      .tbBmsModuleTempAvg.Text = " "

    End With

  End Sub

  ''' <summary>
  ''' Each display routine gets vbNullString and True, so no received data is used.
  ''' </summary>
  Friend Sub subMakeDataDispTextBoxesDisplayTheirName() 'on initialisation fill those displayed only with the textbox name

    ' All covers every phase, so no phase display is left unfilled at startup.
    subDisplayData_NowSubTab(vbNullString, True, enPhaseDisplayTarget.All)

    subDisplayData_NowNetworkPowerSubTab(vbNullString, True)

    subDisplayData_Now_Today_Tech_KacoModelsCapacityAndOEM(vbNullString, True)
    'tried this as it worked fine for filing the capacity and OEM but it obviously goes and grabs data from the translated variables so only works when language has been changed
    ResetKacoModelsToBlank(True)

    subDisplayData_TodaySubTab(vbNullString, True)
    subDisplayData_DCHistorySubTab(vbNullString, True)
    subDisplayData_ACHistorySubTab(vbNullString, True)
    subDisplayData_ACHistorySubTab2(vbNullString, True)
    subDisplayData_TechnicalDataSubTab(vbNullString, True)
    subDisplayData_TechnicalDataSubTab2_Kaco(vbNullString, True)
    subDisplayData_TechnicalDataSubTab3_Charger(vbNullString, True)
    subDisplayData_TechnicalDataSubTab4_DRM(vbNullString, True)
    subDisplayData_Now_Tech_MPPT(vbNullString, True)

    subDisplayData_Bms(vbNullString, True)
    subDisplayData_BmsModules(vbNullString, True)

    subDisplayServiceSettings(vbNullString, True)
    subDisplayServiceReadings1(vbNullString, True)

    subDisplayData_RAndDOnlyDataSubTab(vbNullString, True)

    subDisplayDataMultiPhase1(vbNullString, True)
    subDisplayDataMultiPhase2(vbNullString, True)

  End Sub

End Module
