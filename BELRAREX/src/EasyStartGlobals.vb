''' <summary>
''' Shared across wizard pages. Each field stays Nothing until a page assigns it.
''' </summary>
Module EasyStartGlobals
    'EasyStartGlobals.vb is fpr global for rich text box descriotions of the server page in easy start back next field

    Friend rtbSavedSummary As System.Windows.Forms.RichTextBox
    Friend rtbSavedNextAction As System.Windows.Forms.RichTextBox
    Friend strSavedDateStamp As String

    ''' <summary>
    ''' Saves the Settings Summary and Next Actions of the guide's last run into the folder of the
    ''' site that is saved next, as its last page says, stamped with the time the run finished.
    ''' </summary>
    Friend Sub SaveSummaryAndNextActionsToSiteFolder(ByVal SiteFolder As String)
        If rtbSavedSummary Is Nothing Then Exit Sub
        rtbSavedSummary.SaveFile(SiteFolder & "\Settings Summary " & strSavedDateStamp & ".rtf", System.Windows.Forms.RichTextBoxStreamType.RichText)
        rtbSavedNextAction.SaveFile(SiteFolder & "\Next Actions " & strSavedDateStamp & ".rtf", System.Windows.Forms.RichTextBoxStreamType.RichText)
        rtbSavedSummary = Nothing
        rtbSavedNextAction = Nothing
    End Sub

End Module
