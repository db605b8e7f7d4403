Partial Public Class fclsFirmwareUpdate
    Inherits System.Windows.Forms.Form

#Region "Major Functions"
    ''' <summary>
    ''' Returns False when the serial list is Nothing or holds one entry or fewer, because those
    ''' paths leave the function without setting a value.
    ''' </summary>
    Private Function doAnyInvertersRequireUpdate() As Boolean
        Dim ThisYes As Boolean
        Dim ThisSpproYes As Boolean = False

        ThisYes = 0
        ThisSpproYes = 0      'always false for initial start up
        If mMultiPhase.MultiPhaseListOfSerials Is Nothing Then Exit Function                                        'does not require firmware unless it exists
        If mMultiPhase.MultiPhaseListOfSerials.Length > 1 Then                                                'if more than one inverter need to set the flag for button
            For ctr As Integer = 0 To (mMultiPhase.MultiPhaseListOfSerials.Length) - 1
                Dim ThisYesSppro As Boolean
                Dim ThisYesAcc As Boolean
                ' Bitmask test: the inverter is fit only if every required bit is supported. For
                ' example, Supported &H7 And Required &H5 gives &H5, which passes.
                Dim Supported As UInt16 = mMultiPhase.MultiPhaseListOfStringInverterSupported(ctr)                     'what is supported
                Dim Required As UInt16 = mDataConvert.fnConvertStringInverterConfigToStringInverterSupportRequired(mMultiPhase.MultiPhaseListOfStringInverterConfigured(ctr)) 'what is required
                ThisYesSppro = (Supported And Required) = Required                                                  'is this inverter ok
                Dim LoadVersion As UInt16
                LoadVersion = FindAnEmbeddedFirmwareVersionToMatchSIS(Required)                                    'what is the version to be loaded

                'starting to determine if update is required for SPPRO
                If (SelectHistoricalBinaries Or SelectUnifiedBinary) And mMultiPhase.MultiPhaseListOfStoredSoftwareVersion(ctr) = LoadVersion Then                      'if selecting historical or unified binaries and there is a stored version
                    ThisYesSppro = True
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForSPPRO = True
                ElseIf (SelectHistoricalBinaries Or SelectUnifiedBinary) And ((mMultiPhase.MultiPhaseListOfSoftwareVersion(ctr) > LoadVersion) Or (mMultiPhase.MultiPhaseListOfStoredSoftwareVersion(ctr) > LoadVersion)) Then
                    ThisYesSppro = False
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForSPPRO = True
                ElseIf mMultiPhase.MultiPhaseListOfStoredSoftwareVersion(ctr) >= LoadVersion Then                     'the stored version is later or equal to the update version so no need to download
                    ThisYesSppro = True
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForSPPRO = True
                ElseIf mMultiPhase.MultiPhaseListOfStoredSoftwareVersion(ctr) > 0 Then
                    ThisYesSppro = False
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForSPPRO = True
                Else
                    ' Only this branch keeps the support check from above. Every other branch
                    ' overwrites ThisYesSppro.
                    ThisYesSppro = (mMultiPhase.MultiPhaseListOfSoftwareVersion(ctr) >= LoadVersion) And ThisYesSppro
                    ThisYes = ThisYes Or Not ThisYesSppro               'if ThisYes is already true then does not change otherwise turns on if here because if not here then inverter does not need updating
                End If
                ' While the "make all" button is disabled, every inverter is flagged whatever its
                ' version.
                mMultiPhase.MultiPhaseListOfFirmwareNeedsUpdating_SPPRO(ctr) = (Not ThisYesSppro Or Not btnMakeAllSpproNeedUpdate.Enabled)

                'starting to determine if update is required for ACC
                LoadVersion = FindAnEmbeddedFirmwareVersionToSuitACC()
                ' Any stored ACC version also sets ThisSpproYes, which forces the overall result
                ' to True.
                If (SelectHistoricalBinaries Or SelectUnifiedBinary) And mMultiPhase.MultiPhaseListOfACCStoredSoftwareVersion(ctr) = LoadVersion Then                      'if selecting historical or unified binaries and there is a stored version
                    ThisYesAcc = True
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForACC = True
                ElseIf (SelectHistoricalBinaries Or SelectUnifiedBinary) And ((mMultiPhase.MultiPhaseListOfACCSoftwareVersion(ctr) > LoadVersion) Or (mMultiPhase.MultiPhaseListOfACCStoredSoftwareVersion(ctr) > LoadVersion)) Then
                    ThisYesAcc = False
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForACC = True
                ElseIf mMultiPhase.MultiPhaseListOfACCStoredSoftwareVersion(ctr) >= LoadVersion Then                     'the stored version is later or equal to the update version so no need to download
                    ThisYesAcc = True
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForACC = True
                ElseIf mMultiPhase.MultiPhaseListOfACCStoredSoftwareVersion(ctr) > 0 Then
                    ThisYesAcc = False
                    ThisSpproYes = True
                    MustWaitToInstallFirmwareForACC = True
                Else
                    ' There is no support check for ACC. Only the running version counts.
                    ThisYesAcc = (mMultiPhase.MultiPhaseListOfACCSoftwareVersion(ctr) >= LoadVersion)
                    ThisYes = ThisYes Or Not ThisYesAcc
                End If
                mMultiPhase.MultiPhaseListOfFirmwareNeedsUpdating_ACC(ctr) = (Not ThisYesAcc Or Not btnMakeAllAccNeedUpdate.Enabled)
            Next ctr                    'for all inverters
            ' True if any unit needs a running update, any stored version was met, or either "make
            ' all" button is disabled.
            ThisYes = ThisYes Or ThisSpproYes Or Not btnMakeAllSpproNeedUpdate.Enabled Or Not btnMakeAllAccNeedUpdate.Enabled            'if false then nothing has been done with this button yet
            Return ThisYes

        End If
    End Function
#End Region

End Class
