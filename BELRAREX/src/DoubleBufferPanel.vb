''' <summary>
''' A panel that paints through an off-screen buffer and fully repaints on resize, to cut flicker.
''' </summary>
Class DoubleBufferPanel
    Inherits System.Windows.Forms.Panel

    Public Sub New()
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer _
           Or ControlStyles.AllPaintingInWmPaint _
           Or ControlStyles.ResizeRedraw _
           Or ControlStyles.UserPaint, True)

        Me.UpdateStyles()
    End Sub

End Class
