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
    subDisplayData_NowSubTab(Nothing, True, enPhaseDisplayTarget.All)

    subDisplayData_NowNetworkPowerSubTab(Nothing, True)

    subDisplayData_Now_Today_Tech_KacoModelsCapacityAndOEM(Nothing, True)
    'tried this as it worked fine for filing the capacity and OEM but it obviously goes and grabs data from the translated variables so only works when language has been changed
    ResetKacoModelsToBlank(True)

    subDisplayData_TodaySubTab(Nothing, True)
    subDisplayData_DCHistorySubTab(Nothing, True)
    subDisplayData_ACHistorySubTab(Nothing, True)
    subDisplayData_ACHistorySubTab2(Nothing, True)
    subDisplayData_TechnicalDataSubTab(Nothing, True)
    subDisplayData_TechnicalDataSubTab2_Kaco(Nothing, True)
    subDisplayData_TechnicalDataSubTab3_Charger(Nothing, True)
    subDisplayData_TechnicalDataSubTab4_DRM(Nothing, True)
    subDisplayData_Now_Tech_MPPT(Nothing, True)

    subDisplayData_Bms(Nothing, True)
    subDisplayData_BmsModules(Nothing, True)

    subDisplayServiceSettings(Nothing, True)
    subDisplayServiceReadings1(Nothing, True)

    subDisplayData_RAndDOnlyDataSubTab(Nothing, True)

    subDisplayDataMultiPhase1(Nothing, True)
    subDisplayDataMultiPhase2(Nothing, True)

  End Sub

End Module
