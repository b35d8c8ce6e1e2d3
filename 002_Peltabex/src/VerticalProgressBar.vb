''' <summary>
''' Progress bar that fills from the bottom up in its ForeColor (the main window's current power bar).
''' </summary>
Public Class VerticalProgressBar
    Inherits ProgressBar

    Public Sub New()
        ' UserPaint hands all drawing to OnPaint below, and the buffering flags keep repaints from
        ' flickering.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim Filled As Integer = 0
        ' Fill height in pixels inside the one-pixel border: Height 102, range 0 to 100 and Value
        ' 25 give 100 * 25 / 100 = 25.
        If Maximum > Minimum Then Filled = CInt((Height - 2) * (Value - Minimum) / (Maximum - Minimum))
        e.Graphics.Clear(BackColor)
        Using Fill As New SolidBrush(ForeColor)
            ' Starts Filled pixels above the bottom border, so the bar grows upward.
            e.Graphics.FillRectangle(Fill, 1, Height - 1 - Filled, Width - 2, Filled)
        End Using
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

    Protected Overrides Sub OnForeColorChanged(e As EventArgs)
        MyBase.OnForeColorChanged(e)
        Invalidate()
    End Sub

    Public Shadows Property Value As Integer
        Get
            Return MyBase.Value
        End Get
        Set(NewValue As Integer)
            ' Clamping keeps out-of-range values from making the base setter throw.
            MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, NewValue))
            Invalidate()
        End Set
    End Property

End Class
