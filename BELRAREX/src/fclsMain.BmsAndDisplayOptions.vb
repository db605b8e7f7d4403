''' <summary>
''' The BMS module select buttons (Data View, BMS), View > Display Amps and Site Details' Convert
''' Site To Old SP PRO.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>
    ''' Chooses the module whose block the periodic read takes next: button N reads module N,
    ''' BmsModuleAddressesToReadOriginal words on from module N - 1.
    ''' </summary>
    Private Sub btnBmsDisplaySelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBmsDisplaySelect1.Click, btnBmsDisplaySelect2.Click, btnBmsDisplaySelect3.Click, btnBmsDisplaySelect4.Click, btnBmsDisplaySelect5.Click, btnBmsDisplaySelect6.Click, btnBmsDisplaySelect7.Click, btnBmsDisplaySelect8.Click, btnBmsDisplaySelect9.Click, btnBmsDisplaySelect10.Click
        BMSModuleToRead = CInt(CType(sender, Control).Name.Substring("btnBmsDisplaySelect".Length))
    End Sub

    ''' <summary>Switches quick view's battery and shunt readings between power and current.</summary>
    Private Sub mnuDisplayAmps_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDisplayAmps.Click
        mnuDisplayAmps.Checked = Not mnuDisplayAmps.Checked
        subUpdateDataFieldNames_QuickViewTAb(False)
    End Sub

    ''' <summary>
    ''' Makes the site one of an SP PRO from before the facelift: its hardware revision drops
    ''' below SPPROHardwareRevisionForFacelift, so the original front panel is shown and the button
    ''' disables. The site is marked changed, and its file keeps the revision once saved.
    ''' </summary>
    Private Sub btnConvertSiteToOldSpPro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConvertSiteToOldSpPro.Click
        InverterHardwareRevision = SPPROHardwareRevisionForFacelift - 1US
        mSite.SiteSettingHasChanged = True
        SelectFrontPanelType(InverterHardwareRevision)
    End Sub

End Class
