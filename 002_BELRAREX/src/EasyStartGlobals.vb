''' <summary>
''' Shared across wizard pages. Each field stays Nothing until a page assigns it.
''' </summary>
Module EasyStartGlobals
    'EasyStartGlobals.vb is fpr global for rich text box descriotions of the server page in easy start back next field

    Friend rtbSavedSummary As System.Windows.Forms.RichTextBox
    Friend rtbSavedNextAction As System.Windows.Forms.RichTextBox
    Friend strSavedDateStamp As String

End Module
