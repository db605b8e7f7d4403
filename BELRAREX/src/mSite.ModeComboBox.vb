Partial Module mSite

    ''' <summary>
    ''' Rebuilds the string-inverter (Ellenia/Kaco) port list of the mode combobox for the front
    ''' panel type just selected, as mGLOBALS does after SelectFrontPanelType.
    ''' </summary>
    Friend Sub subAdjustElleniaModeComboBox()
        mConfig.subAdjustKacoModeComboBox()
    End Sub

End Module
