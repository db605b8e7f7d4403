''' <summary>
''' A check box drawn as a flat cell of the given size, showing its number (Text) in the middle.
''' clsACISM_Display colours each cell through BackColor to show one unit's switch state, so a
''' click does not tick it.
''' </summary>
Public Class clsNumberedCheckBox
    Inherits CheckBox

    Public Sub New(ByVal Width As Integer, ByVal Height As Integer)
        MyBase.New()
        Me.Size = New Size(Width, Height)
        Me.Appearance = System.Windows.Forms.Appearance.Button
        Me.TextAlign = ContentAlignment.MiddleCenter
        Me.AutoCheck = False
    End Sub

End Class
