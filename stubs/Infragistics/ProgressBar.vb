' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinProgressBar):
' a progress bar that draws its Text over the bar, with [Percent], [Completed] and [Maximum]
' replaced by the current values.

Namespace UltraWinProgressBar

    Public Class UltraProgressBar
        Inherits Control

        Private _value As Integer
        Private _maximum As Integer = 100

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                _value = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(ByVal value As Integer)
                _maximum = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' Percent counts the range from 0 to Maximum because this class has no Minimum, unlike
            ' Infragistics' UltraProgressBar; a Maximum of 0 or less shows 0%.
            Dim percent As Integer = If(_maximum > 0, CInt(Math.Max(0L, Math.Min(100L, CLng(_value) * 100 \ _maximum))), 0)
            Dim bar As Rectangle = ClientRectangle
            bar.Width = bar.Width * percent \ 100
            e.Graphics.Clear(BackColor)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, bar)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            Dim caption As String = Text.Replace("[Percent]", percent & "%").Replace("[Completed]", _value.ToString()).Replace("[Maximum]", _maximum.ToString())
            TextRenderer.DrawText(e.Graphics, caption, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

End Namespace
