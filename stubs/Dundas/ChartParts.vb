' Stand-in for Dundas Charting (Dundas.Charting.WinControl), which cannot be had: the parts of a
' chart layout (chart areas with axes, legends, titles, series of points), its serializer, its
' printing and the enums the callers name.

Imports System.Drawing.Printing
Imports System.IO

Namespace Charting.WinControl

    Public Enum ChartImageFormat
        Jpeg
        Bmp
        Emf
        Gif
        Png
        Tiff
    End Enum

    Public Enum SerializationFormat
        Xml
    End Enum

    Public Enum SerializationContent
        [Default]
    End Enum

    Public Enum DateTimeIntervalType
        [Auto]
    End Enum

    Public Enum ChartValueTypes
        [Double]
    End Enum

    ''' <summary>The colours given in turn to series that have no colour of their own.</summary>
    Public Enum ChartColorPalette
        None
        Dundas
        Excel
        Pastel
    End Enum

    ''' <summary>Column lists the series one under another, Row and Table side by side.</summary>
    Public Enum LegendStyle
        Column
        Row
        Table
    End Enum

    Public Enum LegendDocking
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum LabelAlignment
        Center
        Top
        Bottom
        Right
        Left
    End Enum

    Public Enum Docking
        Top
        Bottom
        Left
        Right
    End Enum

    Public Class BorderSkinAttributes
        Implements ILayoutPart
        ''' <summary>The colour of the whole chart around its areas.</summary>
        Public Property PageColor As Color = Color.White
    End Class

    ''' <summary>Interval 0 is automatic.</summary>
    Public Class AxisIntervalSettings
        Implements ILayoutPart
        Public Property Enabled As Boolean = True
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property IntervalType As DateTimeIntervalType
    End Class

    ''' <summary>Minimum and Maximum are NaN (automatic from the points) until set.</summary>
    Public Class Axis
        Implements ILayoutPart
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Title As String = ""
        Public Property Margin As Boolean = True
        Public Property Interlaced As Boolean
        Public Property InterlacedColor As Color = Color.FromArgb(236, 240, 248)
        Public Property StartFromZero As Boolean = True
        Public ReadOnly Property LabelStyle As New AxisIntervalSettings
        Public ReadOnly Property MajorGrid As New AxisIntervalSettings
        Public ReadOnly Property MajorTickMark As New AxisIntervalSettings
    End Class

    ''' <summary>The plot area; the chart draws its first area, with every series in it.</summary>
    Public Class ChartArea
        Implements ILayoutPart
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisX2 As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisY2 As New Axis
        Public Property BackColor As Color = Color.White
    End Class

    Public Class Legend
        Implements ILayoutPart
        Public Property Name As String
        Public Property Enabled As Boolean = True
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public Property Docking As LegendDocking = LegendDocking.Right
        Public Property LegendStyle As LegendStyle = LegendStyle.Column
        Public Property DockToChartArea As String = ""
        Public Property DockInsideChartArea As Boolean
    End Class

    Public Class Title
        Implements ILayoutPart
        Public Property Name As String
        Public Property Text As String = ""
        Public Property Color As Color = Color.Black
        Public Property Font As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold)
        Public Property Docking As Docking = Docking.Top
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
    End Class

    ''' <summary>
    ''' A series drawn as a line (every ChartType is drawn so) of BorderWidth pixels; with
    ''' ShowLabelAsValue each point is labelled with its value in Font, FontColor and FontAngle.
    ''' </summary>
    Public Class Series
        Implements ILayoutPart
        Public Property Name As String
        Public ReadOnly Property Points As New DataPointCollection
        Public Property ChartType As String = "Line"
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property ShadowOffset As Integer
        Public Property XValueType As ChartValueTypes
        Public Property YValueType As ChartValueTypes
        Public Property ShowLabelAsValue As Boolean
        Public Property Font As New Font(FontFamily.GenericSansSerif, 8)
        Public Property FontColor As Color = Color.Black
        Public Property FontAngle As Integer
    End Class

    Public Class DataPoint
        Implements ILayoutPart
        Public Property XValue As Double
        Public Property YValues As Double() = {0}

        Public Function GetValueY(ByVal index As Integer) As Double
            Return YValues(index)
        End Function
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>Adds a point and returns its index.</summary>
        Public Function AddXY(ByVal xValue As Double, ByVal yValue As Double) As Integer
            Add(New DataPoint With {.XValue = xValue, .YValues = {yValue}})
            Return Count - 1
        End Function
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)

        Public Overloads Function Add(ByVal name As String) As Series
            Dim item As New Series With {.Name = name}
            Add(item)
            Return item
        End Function
    End Class

    ''' <summary>Writes and reads the chart's layout as one Chart element.</summary>
    Public Class ChartSerializer
        Private ReadOnly mOwner As Chart

        Friend Sub New(ByVal owner As Chart)
            mOwner = owner
        End Sub

        ''' <summary>False, the only mode used: the whole layout is written but for NonSerializableContent.</summary>
        Public Property TemplateMode As Boolean
        Public Property Content As SerializationContent = SerializationContent.Default
        ''' <summary>What is neither written nor read, such as "*.YValues, *.XValue" (class.property, * for any).</summary>
        Public Property NonSerializableContent As String = ""
        Public Property Format As SerializationFormat = SerializationFormat.Xml

        Public Sub Save(ByVal writer As XmlWriter)
            LayoutXml.Save(mOwner, "Chart", NonSerializableContent, writer)
        End Sub

        Public Sub Save(ByVal stream As Stream)
            LayoutXml.Save(mOwner, "Chart", NonSerializableContent, stream)
        End Sub

        Public Sub Load(ByVal reader As XmlReader)
            LayoutXml.Load(mOwner, "Chart", NonSerializableContent, reader)
            mOwner.Invalidate()
        End Sub

        Public Sub Load(ByVal stream As Stream)
            LayoutXml.Load(mOwner, "Chart", NonSerializableContent, stream)
            mOwner.Invalidate()
        End Sub
    End Class

    Public Class PrintingManager
        Private ReadOnly mOwner As Chart
        Private mDocument As PrintDocument

        Friend Sub New(ByVal owner As Chart)
            mOwner = owner
        End Sub

        ''' <summary>One document for the chart, so page settings made on it are kept for the preview.</summary>
        Public ReadOnly Property PrintDocument As PrintDocument
            Get
                If mDocument Is Nothing Then mDocument = ControlOutput.NewPrintDocument(mOwner, AddressOf mOwner.Draw)
                Return mDocument
            End Get
        End Property

        Public Sub PrintPreview()
            ControlOutput.ShowPrintPreview(PrintDocument)
        End Sub
    End Class

End Namespace
