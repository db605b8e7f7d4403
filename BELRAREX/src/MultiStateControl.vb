''' <summary>
''' A row of sixteen small boxes, one for each bit of a 16-bit status word. A set bit shows lit and
''' carries its number; a clear bit shows dark. Clear blanks the row until the next value arrives.
''' BmsBalanceValue is the same word for the BMS cell-balance display, where each bit is one cell.
''' </summary>
Public Class MultiStateControl
    Inherits Control

    Private StateValue As UShort
    Private HasValue As Boolean

    Public Sub New()
        Me.DoubleBuffered = True
        Me.Size = New Size(168, 24)
    End Sub

    Public Property Value() As UShort
        Get
            Return StateValue
        End Get
        Set(ByVal value As UShort)
            StateValue = value
            HasValue = True
            Invalidate()
        End Set
    End Property

    Public Property BmsBalanceValue() As UShort
        Get
            Return Value
        End Get
        Set(ByVal value As UShort)
            Me.Value = value
        End Set
    End Property

    Public Sub Clear()
        StateValue = 0
        HasValue = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim BoxWidth As Integer = Math.Max(4, (Me.Width - 1) \ 16)
        For Bit As Integer = 0 To 15
            Dim Box As New Rectangle(Bit * BoxWidth, 0, BoxWidth - 1, Me.Height - 1)
            Dim IsSet As Boolean = HasValue AndAlso ((StateValue >> Bit) And 1US) = 1US
            Dim Fill As Color = If(Not Me.Enabled, SystemColors.Control, If(IsSet, Color.LimeGreen, If(HasValue, Color.DimGray, Color.White)))
            Using b As New SolidBrush(Fill)
                e.Graphics.FillRectangle(b, Box)
            End Using
            e.Graphics.DrawRectangle(Pens.Gray, Box)
            If IsSet Then
                TextRenderer.DrawText(e.Graphics, (Bit + 1).ToString, Me.Font, Box, Color.Black, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        Next
    End Sub
End Class
