' Stand-in for the Dundas Gauges control (Dundas.Gauges.WinControl.GaugeContainer), which cannot be
' had: it draws its back frame, its circular gauges (back frame, scale, ranges, a pointer at an
' input value) and its numeric indicators, and saves, prints and serializes them.

Imports System.ComponentModel
Imports System.Globalization

Namespace Gauges.WinControl

    Public Class GaugeContainer
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mWatch As LayoutWatch
        Private mInitializing As Boolean

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackFrame.Shape = BackFrameShape.Rectangular
            Serializer = New GaugeSerializer(Me)
            Printing = New GaugePrinting(Me)
            mWatch = New LayoutWatch(Me, "GaugeCore")
        End Sub

        Public ReadOnly Property BackFrame As New BackFrame
        Public ReadOnly Property CircularGauges As New Collection(Of CircularGauge)
        Public ReadOnly Property NumericIndicators As New Collection(Of NumericIndicator)
        Public ReadOnly Property Values As New Collection(Of InputValue)
        Public ReadOnly Property Serializer As GaugeSerializer
        Public ReadOnly Property Printing As GaugePrinting

        Public Sub SaveAsImage(ByVal fileName As String, ByVal format As GaugeImageFormat)
            ControlOutput.SaveImage(Me, AddressOf Draw, fileName, format.ToString())
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mInitializing Then Return
            mWatch.Drawing()
            Draw(e.Graphics, ClientRectangle)
        End Sub

#Region "Drawing"

        ''' <summary>The value the n-th pointer or indicator shows.</summary>
        Private Function ValueAt(ByVal index As Integer) As Double
            If Values.Count = 0 Then Return 0
            Return Values(If(index < Values.Count, index, 0)).Value
        End Function

        Private Shared Function Part(ByVal bounds As RectangleF, ByVal location As GaugeLocation, ByVal size As GaugeSize) As RectangleF
            Return New RectangleF(bounds.X + bounds.Width * location.X / 100, bounds.Y + bounds.Height * location.Y / 100,
                                  bounds.Width * size.Width / 100, bounds.Height * size.Height / 100)
        End Function

        Friend Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            If bounds.Width < 4 OrElse bounds.Height < 4 Then Return
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Dim area As New RectangleF(bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            DrawFrame(g, BackFrame, area)
            Dim pointer As Integer = 0
            For Each gauge As CircularGauge In CircularGauges
                DrawGauge(g, gauge, Part(area, gauge.Location, gauge.Size), pointer)
            Next
            For i As Integer = 0 To NumericIndicators.Count - 1
                ' Each indicator shows the value at its own index in Values, or the first value
                ' when there are fewer values. Dundas takes an indicator's value from the input
                ' value its ValueSource names.
                DrawIndicator(g, NumericIndicators(i), Part(area, NumericIndicators(i).Location, NumericIndicators(i).Size), ValueAt(i))
            Next
        End Sub

        Private Shared Function FillBrush(ByVal color As Color, ByVal endColor As Color, ByVal gradient As GradientType,
                                          ByVal hatch As GaugeHatchStyle, ByVal path As GraphicsPath) As Brush
            Dim box As RectangleF = path.GetBounds()
            If hatch <> GaugeHatchStyle.None Then
                Return New HatchBrush(CType([Enum].Parse(GetType(HatchStyle), hatch.ToString()), HatchStyle), endColor, color)
            End If
            Select Case gradient
                Case GradientType.LeftRight
                    Return New LinearGradientBrush(box, color, endColor, LinearGradientMode.Horizontal)
                Case GradientType.TopBottom
                    Return New LinearGradientBrush(box, color, endColor, LinearGradientMode.Vertical)
                Case GradientType.Center
                    Dim around As New GraphicsPath
                    around.AddEllipse(RectangleF.Inflate(box, box.Width * 0.21F, box.Height * 0.21F))
                    Return New PathGradientBrush(around) With {.CenterColor = color, .SurroundColors = {endColor}}
                Case Else
                    Return New SolidBrush(color)
            End Select
        End Function

        Private Shared Function Outline(ByVal shape As BackFrameShape, ByVal box As RectangleF) As GraphicsPath
            Dim path As New GraphicsPath
            If shape = BackFrameShape.Circular Then path.AddEllipse(box) Else path.AddRectangle(box)
            Return path
        End Function

        ''' <summary>Draws a back frame in the box and returns the box inside the frame.</summary>
        Private Shared Function DrawFrame(ByVal g As Graphics, ByVal frame As BackFrame, ByVal box As RectangleF) As RectangleF
            If frame.Style = BackFrameStyle.None Then Return box
            Dim radius As Single = Math.Min(box.Width, box.Height) / 2
            Dim width As Single = radius * frame.FrameWidth / 100
            Dim shadow As Single = radius * frame.ShadowOffset / 100
            box = New RectangleF(box.X, box.Y, box.Width - shadow, box.Height - shadow)
            Dim inner As RectangleF = RectangleF.Inflate(box, -width, -width)
            If inner.Width < 1 OrElse inner.Height < 1 Then Return inner
            Using outer As GraphicsPath = Outline(frame.Shape, box), hole As GraphicsPath = Outline(frame.Shape, inner)
                If shadow > 0 Then
                    Using shade As GraphicsPath = Outline(frame.Shape, New RectangleF(box.X + shadow, box.Y + shadow, box.Width, box.Height)),
                          brush As New SolidBrush(Color.FromArgb(90, Color.Black))
                        g.FillPath(brush, shade)
                    End Using
                End If
                Using brush As Brush = FillBrush(frame.FrameColor, frame.FrameGradientEndColor, frame.FrameGradientType, frame.FrameHatchStyle, outer)
                    g.FillPath(brush, outer)
                End Using
                If frame.Style = BackFrameStyle.Edged Then
                    Dim edge As Single = Math.Max(1, width / 4)
                    Using light As New Pen(ControlPaint.LightLight(frame.FrameColor), edge), dark As New Pen(ControlPaint.Dark(frame.FrameColor), edge)
                        g.DrawPath(light, Outline(frame.Shape, RectangleF.Inflate(box, -edge / 2, -edge / 2)))
                        g.DrawPath(dark, Outline(frame.Shape, RectangleF.Inflate(inner, edge / 2, edge / 2)))
                    End Using
                End If
                Using brush As Brush = FillBrush(frame.BackColor, frame.BackGradientEndColor, frame.BackGradientType, frame.BackHatchStyle, hole)
                    g.FillPath(brush, hole)
                End Using
                If frame.GlassEffect = GlassEffect.Around Then
                    Dim upper As New RectangleF(inner.X + inner.Width * 0.1F, inner.Y + inner.Height * 0.03F, inner.Width * 0.8F, inner.Height * 0.5F)
                    Using glass As New LinearGradientBrush(upper, Color.FromArgb(130, Color.White), Color.FromArgb(0, Color.White), LinearGradientMode.Vertical),
                          shine As GraphicsPath = Outline(frame.Shape, upper)
                        g.FillPath(glass, shine)
                    End Using
                End If
                If frame.BorderWidth > 0 Then
                    Using pen As New Pen(frame.BorderColor, frame.BorderWidth)
                        g.DrawPath(pen, outer)
                    End Using
                End If
            End Using
            Return inner
        End Function

        ''' <summary>The point at the given radius and scale angle (degrees clockwise from the bottom).</summary>
        Private Shared Function At(ByVal center As PointF, ByVal radius As Single, ByVal angle As Double) As PointF
            Dim a As Double = (angle + 90) * Math.PI / 180
            Return New PointF(CSng(center.X + radius * Math.Cos(a)), CSng(center.Y + radius * Math.Sin(a)))
        End Function

        Private Shared Function AngleOf(ByVal scale As CircularScale, ByVal value As Double) As Double
            Dim span As Double = scale.Maximum - scale.Minimum
            If span <= 0 Then Return scale.StartAngle
            value = Math.Max(scale.Minimum, Math.Min(scale.Maximum, value))
            Return scale.StartAngle + (value - scale.Minimum) / span * 270
        End Function

        ''' <summary>A round step between scale labels giving at most about eight steps.</summary>
        Private Shared Function LabelStep(ByVal span As Double) As Double
            Dim rough As Double = span / 8
            Dim power As Double = Math.Pow(10, Math.Floor(Math.Log10(rough)))
            For Each factor As Double In {1, 2, 2.5, 5}
                If rough <= factor * power Then Return factor * power
            Next
            Return 10 * power
        End Function

        Private Sub DrawGauge(ByVal g As Graphics, ByVal gauge As CircularGauge, ByVal area As RectangleF, ByRef pointer As Integer)
            Dim side As Single = Math.Min(area.Width, area.Height)
            Dim center As New PointF(area.X + area.Width * gauge.PivotPoint.X / 100, area.Y + area.Height * gauge.PivotPoint.Y / 100)
            Dim dial As New RectangleF(center.X - side / 2, center.Y - side / 2, side, side)
            Dim inner As RectangleF = DrawFrame(g, gauge.BackFrame, If(gauge.BackFrame.Shape = BackFrameShape.Circular, dial, area))
            Dim radius As Single = Math.Min(inner.Width, inner.Height) / 2 * 0.82F
            If radius < 2 Then Return
            Dim ink As Color = If(gauge.BackFrame.Style <> BackFrameStyle.None AndAlso gauge.BackFrame.BackColor.GetBrightness() < 0.45, Color.White, Color.Black)

            If gauge.Scales.Count > 0 Then
                Dim first As CircularScale = gauge.Scales(0)
                ' Every range is laid on the first scale. Dundas lays a range on the scale its
                ' ScaleName names.
                For Each range As CircularRange In gauge.Ranges
                    Dim a1 As Double = AngleOf(first, Math.Min(range.StartValue, range.EndValue))
                    Dim a2 As Double = AngleOf(first, Math.Max(range.StartValue, range.EndValue))
                    If a2 > a1 Then
                        Using pen As New Pen(range.FillColor, radius * 0.1F)
                            g.DrawArc(pen, center.X - radius * 0.95F, center.Y - radius * 0.95F, radius * 1.9F, radius * 1.9F, CSng(a1 + 90), CSng(a2 - a1))
                        End Using
                    End If
                Next
            End If

            Using pen As New Pen(ink, Math.Max(1, radius / 60)), brush As New SolidBrush(ink),
                  font As New Font(FontFamily.GenericSansSerif, Math.Max(6, radius * 0.13F), GraphicsUnit.Pixel)
                Dim centered As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                For Each scale As CircularScale In gauge.Scales
                    Dim span As Double = scale.Maximum - scale.Minimum
                    ' Every scale sweeps a fixed 270 degrees from StartAngle, and AngleOf maps
                    ' values over the same 270. Dundas takes the sweep from the scale's
                    ' SweepAngle.
                    g.DrawArc(pen, center.X - radius, center.Y - radius, radius * 2, radius * 2, scale.StartAngle + 90, 270)
                    If span <= 0 Then Continue For
                    ' Tick spacing is always derived from the span by LabelStep, with five minor
                    ' steps per labelled step. Dundas takes the spacing from the scale's own
                    ' interval settings.
                    Dim stepValue As Double = LabelStep(span)
                    Dim minor As Double = stepValue / 5
                    Dim count As Integer = CInt(Math.Floor(span / minor + 0.000001))
                    For k As Integer = 0 To count
                        Dim value As Double = scale.Minimum + k * minor
                        Dim angle As Double = AngleOf(scale, value)
                        Dim major As Boolean = (k Mod 5 = 0)
                        g.DrawLine(pen, At(center, radius, angle), At(center, radius * If(major, 0.86F, 0.93F), angle))
                        If major Then
                            g.DrawString(value.ToString("0.##", CultureInfo.CurrentCulture), font, brush, At(center, radius * 0.7F, angle), centered)
                        End If
                    Next
                    Dim line As Single = radius * 0.3F
                    For Each label As CustomLabel In scale.CustomLabels
                        Using labelBrush As New SolidBrush(If(label.Color.IsEmpty, ink, label.Color))
                            g.DrawString(label.Text, If(label.Font, font), labelBrush, center.X, center.Y + line, centered)
                        End Using
                        line += If(label.Font, font).GetHeight(g)
                    Next
                Next
            End Using

            For Each needle As CircularPointer In gauge.Pointers
                ' Pointers take Values in order across all gauges, since the counter is passed
                ' ByRef. Each is read on the first scale, and a pointer past the end of Values
                ' shows the first value. Dundas binds each pointer to the value named by its
                ' ValueSource and to the scale named by its ScaleName.
                Dim angle As Double = If(gauge.Scales.Count > 0, AngleOf(gauge.Scales(0), ValueAt(pointer)), 0)
                pointer += 1
                Dim shape() As PointF = {At(center, radius * 0.9F, angle), At(center, radius * 0.04F, angle + 90),
                                         At(center, radius * 0.15F, angle + 180), At(center, radius * 0.04F, angle - 90)}
                ' Every pointer is drawn as the same orange-red needle with a grey cap. Dundas
                ' draws a pointer in its own type and colours.
                Using brush As New SolidBrush(Color.OrangeRed), cap As New SolidBrush(Color.DimGray)
                    g.FillPolygon(brush, shape)
                    g.FillEllipse(cap, center.X - radius * 0.07F, center.Y - radius * 0.07F, radius * 0.14F, radius * 0.14F)
                End Using
            Next
        End Sub

        ''' <summary>The read-out text: Decimals digits after the point, Digits digits in all, zero-filled.</summary>
        Private Shared Function ReadOut(ByVal indicator As NumericIndicator, ByVal value As Double) As String
            Dim decimals As Integer = Math.Max(0, Math.Min(indicator.Decimals, indicator.Digits))
            Dim text As String = Math.Abs(value).ToString("F" & decimals, CultureInfo.InvariantCulture)
            Dim whole As String = text.Split("."c)(0)
            Dim places As Integer = Math.Max(0, indicator.Digits - decimals)
            whole = If(whole.Length > places, whole.Substring(whole.Length - places), whole.PadLeft(places, "0"c))
            text = whole & If(decimals > 0, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & text.Split("."c)(1), "")
            Return If(value < 0, "-", "") & text
        End Function

        Private Shared Sub DrawIndicator(ByVal g As Graphics, ByVal indicator As NumericIndicator, ByVal box As RectangleF, ByVal value As Double)
            If box.Width < 2 OrElse box.Height < 2 Then Return
            Dim text As String = ReadOut(indicator, value)
            Using back As New SolidBrush(Color.FromArgb(20, 20, 20)), edge As New Pen(Color.DimGray, 2),
                  font As New Font(FontFamily.GenericMonospace, Math.Max(4, Math.Min(box.Height * 0.6F, box.Width / (text.Length * 0.7F))), FontStyle.Bold, GraphicsUnit.Pixel),
                  digits As New SolidBrush(Color.LimeGreen)
                g.FillRectangle(back, box)
                g.DrawRectangle(edge, box.X, box.Y, box.Width, box.Height)
                g.DrawString(text, font, digits, box, New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
            End Using
        End Sub

#End Region

    End Class

End Namespace
