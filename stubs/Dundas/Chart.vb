' Stand-in for the Dundas Charting control (Dundas.Charting.WinControl.Chart), which cannot be had:
' it hands its layout to a ZedGraph pane, which draws the line series with axes, grid, legend and
' titles; the chart saves, prints and serializes itself.

Imports System.ComponentModel
Imports System.Globalization
Imports ZedGraph

Namespace Charting.WinControl

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mWatch As LayoutWatch
        Private mInitializing As Boolean

        ''' <summary>Zero joins an automatic range only through StartFromZero.</summary>
        Shared Sub New()
            ZedGraph.Scale.Default.ZeroLever = 0
        End Sub

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            Serializer = New ChartSerializer(Me)
            Printing = New PrintingManager(Me)
            mWatch = New LayoutWatch(Me, "Chart")
        End Sub

        Public ReadOnly Property BorderSkin As New BorderSkinAttributes
        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public Property Palette As ChartColorPalette = ChartColorPalette.Dundas
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New Collection(Of Title)
        Public ReadOnly Property Printing As PrintingManager
        Public ReadOnly Property Serializer As ChartSerializer

        ''' <summary>
        ''' Axes without a set Minimum or Maximum take their range from the points at each drawing;
        ''' this asks for that drawing now, from the points the series hold.
        ''' </summary>
        Public Sub ResetAutoValues()
            Invalidate()
        End Sub

        Public Sub SaveAsImage(ByVal fileName As String, ByVal format As ChartImageFormat)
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

        Private Shared ReadOnly PaletteColors As New Dictionary(Of ChartColorPalette, Color()) From {
            {ChartColorPalette.None, {Color.Black}},
            {ChartColorPalette.Dundas, {Color.FromArgb(65, 105, 225), Color.FromArgb(230, 120, 20), Color.FromArgb(40, 150, 70),
                                        Color.FromArgb(200, 30, 40), Color.FromArgb(120, 70, 170), Color.FromArgb(0, 150, 160)}},
            {ChartColorPalette.Excel, {Color.Navy, Color.Maroon, Color.Olive, Color.Teal, Color.Purple, Color.Gray}},
            {ChartColorPalette.Pastel, {Color.LightSteelBlue, Color.PeachPuff, Color.PaleGreen, Color.Thistle, Color.LightPink, Color.Khaki}}}

        Private Shared Function Spec(ByVal font As Font, ByVal color As Color) As FontSpec
            Dim result As New FontSpec(font.FontFamily.Name, font.SizeInPoints, color, font.Bold, font.Italic, font.Underline)
            result.Border.IsVisible = False
            result.Fill.IsVisible = False
            Return result
        End Function

        Private Shared Sub SetAxis(ByVal target As ZedGraph.Axis, ByVal axis As Axis)
            target.Title.Text = axis.Title
            target.Title.IsVisible = Not String.IsNullOrEmpty(axis.Title)
            target.Title.FontSpec.Size = 10
            target.Scale.FontSpec.Size = 9
            target.Scale.IsVisible = axis.LabelStyle.Enabled
            target.MajorGrid.IsVisible = axis.MajorGrid.Enabled
            target.MajorGrid.IsZeroLine = False
            target.MajorTic.IsOutside = axis.MajorTickMark.Enabled
            target.MajorTic.IsInside = False
            target.MajorTic.IsOpposite = False
            target.MinorTic.IsOutside = False
            target.MinorTic.IsInside = False
            target.MinorTic.IsOpposite = False
            Dim interval As Double = If(axis.LabelStyle.Interval > 0, axis.LabelStyle.Interval, axis.MajorGrid.Interval)
            If interval > 0 Then target.Scale.MajorStep = interval : target.Scale.MajorStepAuto = False
            If Not Double.IsNaN(axis.Minimum) Then target.Scale.Min = axis.Minimum : target.Scale.MinAuto = False
            If Not Double.IsNaN(axis.Maximum) Then target.Scale.Max = axis.Maximum : target.Scale.MaxAuto = False
            target.Scale.MinGrace = If(axis.Margin, 0.05, 0)
            target.Scale.MaxGrace = If(axis.Margin, 0.05, 0)
        End Sub

        ''' <summary>After the ranges are known: zero brought into an automatic range, and interlaced strips.</summary>
        Private Shared Sub FinishAxis(ByVal pane As GraphPane, ByVal target As ZedGraph.Axis, ByVal axis As Axis, ByVal g As Graphics)
            Dim scale As Scale = target.Scale
            If axis.StartFromZero AndAlso (scale.MinAuto AndAlso scale.Min > 0 OrElse scale.MaxAuto AndAlso scale.Max < 0) Then
                If scale.Min > 0 Then scale.Min = 0 : scale.MinAuto = False Else scale.Max = 0 : scale.MaxAuto = False
                pane.AxisChange(g)
            End If
            If Not axis.Interlaced OrElse scale.MajorStep <= 0 Then Return
            Dim isX As Boolean = TypeOf target Is XAxis
            Dim other As Scale = If(isX, CType(pane.YAxis, ZedGraph.Axis), pane.XAxis).Scale
            Dim band As Double = Math.Ceiling(scale.Min / scale.MajorStep) * scale.MajorStep
            While band < scale.Max
                Dim upper As Double = Math.Min(band + scale.MajorStep, scale.Max)
                Dim strip As BoxObj = If(isX, New BoxObj(band, other.Max, upper - band, other.Max - other.Min, Color.Empty, axis.InterlacedColor),
                                               New BoxObj(other.Min, upper, other.Max - other.Min, upper - band, Color.Empty, axis.InterlacedColor))
                strip.Border.IsVisible = False
                strip.ZOrder = ZOrder.F_BehindGrid
                strip.IsClippedToChartRect = True
                strip.Location.CoordinateFrame = CoordType.AxisXYScale
                pane.GraphObjList.Add(strip)
                band += 2 * scale.MajorStep
            End While
        End Sub

        Private Shared Function LegendPosition(ByVal legend As Legend, ByVal areaName As String) As LegendPos
            If legend.DockInsideChartArea AndAlso legend.DockToChartArea = areaName Then
                Dim left As Boolean = legend.Docking = LegendDocking.Left OrElse
                    (legend.Docking <> LegendDocking.Right AndAlso legend.Alignment = StringAlignment.Near)
                If legend.Docking = LegendDocking.Bottom Then Return If(left, LegendPos.InsideBotLeft, LegendPos.InsideBotRight)
                Return If(left, LegendPos.InsideTopLeft, LegendPos.InsideTopRight)
            End If
            Select Case legend.Docking
                Case LegendDocking.Top
                    Return If(legend.Alignment = StringAlignment.Near, LegendPos.TopFlushLeft, If(legend.Alignment = StringAlignment.Center, LegendPos.TopCenter, LegendPos.Top))
                Case LegendDocking.Bottom
                    Return If(legend.Alignment = StringAlignment.Near, LegendPos.BottomFlushLeft, If(legend.Alignment = StringAlignment.Center, LegendPos.BottomCenter, LegendPos.Bottom))
                Case LegendDocking.Left
                    Return LegendPos.Left
                Case Else
                    Return LegendPos.Right
            End Select
        End Function

        ''' <summary>Places a title at its docking side and alignment, keeping room for it in the pane's margin.</summary>
        Private Shared Sub AddTitle(ByVal pane As GraphPane, ByVal title As Title, ByVal g As Graphics)
            If String.IsNullOrEmpty(title.Text) Then Return
            Dim text As New TextObj(title.Text, 0, 0, CoordType.PaneFraction)
            text.FontSpec = Spec(If(title.Font, New Font(FontFamily.GenericSansSerif, 10)), title.Color)
            text.IsClippedToChartRect = False
            Dim name As String = title.Alignment.ToString()
            Dim across As Double = If(name.EndsWith("Left"), 0.02, If(name.EndsWith("Right"), 0.98, 0.5))
            Dim along As Double = If(name.StartsWith("Top"), 0.02, If(name.StartsWith("Bottom"), 0.98, 0.5))
            Dim size As Single = text.FontSpec.GetHeight(1) * 1.3F
            With text.Location
                Select Case title.Docking
                    Case Docking.Top, Docking.Bottom
                        .X = across
                        .AlignH = If(across < 0.5, AlignH.Left, If(across > 0.5, AlignH.Right, AlignH.Center))
                        .Y = If(title.Docking = Docking.Top, 0.01, 0.99)
                        .AlignV = If(title.Docking = Docking.Top, AlignV.Top, AlignV.Bottom)
                        If title.Docking = Docking.Top Then pane.Margin.Top += size Else pane.Margin.Bottom += size
                    Case Else
                        ' Turned a quarter, the text's own left-right runs up the left side and down
                        ' the right side, and its top faces the chart.
                        Dim left As Boolean = title.Docking = Docking.Left
                        text.FontSpec.Angle = If(left, 90, -90)
                        .X = If(left, 0.01, 0.99)
                        .Y = along
                        .AlignV = AlignV.Top
                        .AlignH = If(along = 0.5, AlignH.Center, If((along < 0.5) = left, AlignH.Right, AlignH.Left))
                        If left Then pane.Margin.Left += size Else pane.Margin.Right += size
                End Select
            End With
            pane.GraphObjList.Add(text)
        End Sub

        Friend Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            If bounds.Width < 10 OrElse bounds.Height < 10 Then Return
            Dim pane As New GraphPane(New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height), "", "", "")
            pane.IsFontsScaled = False
            pane.Title.IsVisible = False
            pane.Border.IsVisible = False
            pane.Fill = New Fill(BorderSkin.PageColor)
            pane.Legend.IsVisible = False
            pane.Legend.FontSpec.Size = 9
            ' Only the first chart area is drawn, with every series plotted in it and only its
            ' AxisX and AxisY applied. Dundas draws each area in the collection and puts each
            ' series in the area it names.
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            pane.Chart.Fill = New Fill(area.BackColor)
            SetAxis(pane.XAxis, area.AxisX)
            SetAxis(pane.YAxis, area.AxisY)

            Dim colors() As Color = PaletteColors(Palette)
            For i As Integer = 0 To Series.Count - 1
                Dim item As Series = Series(i)
                Dim points As New PointPairList
                For Each point As DataPoint In item.Points
                    points.Add(point.XValue, point.GetValueY(0))
                Next
                ' Every series becomes a plain line with no point markers, whatever its ChartType
                ' holds. Dundas draws column, bar, pie and its other types as such.
                Dim curve As LineItem = pane.AddCurve(item.Name, points, If(item.Color.IsEmpty, colors(i Mod colors.Length), item.Color), SymbolType.None)
                curve.Line.Width = Math.Max(1, item.BorderWidth)
                curve.Line.IsAntiAlias = True
                If item.ShowLabelAsValue Then
                    For Each point As PointPair In points
                        Dim label As New TextObj(point.Y.ToString("0.##", CultureInfo.CurrentCulture), point.X, point.Y, CoordType.AxisXYScale, AlignH.Center, AlignV.Bottom)
                        label.FontSpec = Spec(If(item.Font, New Font(FontFamily.GenericSansSerif, 8)), item.FontColor)
                        label.FontSpec.Angle = item.FontAngle
                        pane.GraphObjList.Add(label)
                    Next
                End If
            Next

            ' Only the first legend is applied. Dundas draws every legend in the Legends
            ' collection.
            If Legends.Count > 0 Then
                pane.Legend.IsVisible = Legends(0).Enabled
                pane.Legend.Position = LegendPosition(Legends(0), area.Name)
                pane.Legend.IsHStack = Legends(0).LegendStyle <> LegendStyle.Column
            End If
            For Each title As Title In Titles
                AddTitle(pane, title, g)
            Next

            pane.AxisChange(g)
            FinishAxis(pane, pane.XAxis, area.AxisX, g)
            FinishAxis(pane, pane.YAxis, area.AxisY, g)
            pane.Draw(g)
        End Sub

#End Region

    End Class

End Namespace
