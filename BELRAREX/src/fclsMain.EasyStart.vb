''' <summary>
''' The Easy Start guide (EasyStart): opened once the main window shows at start, unless the user
''' ticked its "do not show again" box (registry value DisableEasyStartGuide), and from
''' Help > Easy Start Guide.
''' </summary>
Partial Public Class fclsMain

    ''' <summary>
    ''' A start with a site or config file, Quick View or minimised is not a new user's start, so
    ''' the guide stays closed then.
    ''' </summary>
    Private Sub fclsMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ShowEasyStartGuideOnStartup = NormalBelraRexStart And Not (FoundCLI_QuickView Or FoundCLI_Minimise) _
            And GetRegistryValueDWord(RegDisableEasyStartGuide, 0, "") <> 1
        If ShowEasyStartGuideOnStartup Then subShowEasyStartGuide()
    End Sub

    Private Sub mnuEasyStartGuide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEasyStartGuide.Click
        subShowEasyStartGuide()
    End Sub

    ''' <summary>
    ''' A guide run to Finish filled the site (the guide clears the completion flag as it opens),
    ''' so the site is then a change to offer for saving.
    ''' </summary>
    Friend Sub subShowEasyStartGuide()
        Using Guide As New EasyStart
            Guide.ShowDialog(Me)
        End Using
        If ConfigWizardHasCompleted Then mSite.SiteSettingHasChanged = True
    End Sub

End Class
