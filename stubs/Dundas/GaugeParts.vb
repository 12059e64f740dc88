' Stand-in for Dundas Gauges (Dundas.Gauges.WinControl), which cannot be had: the parts of a gauge
' layout (circular gauges with back frame, scales, ranges and pointers; numeric indicators; input
' values), its serializer, its printing and the enums the callers name. Sizes and positions are in
' percent of the container (of the gauge for a pivot point).

Imports System.Drawing.Printing
Imports System.IO

Namespace Gauges.WinControl

    Public Enum GaugeImageFormat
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

    Public Enum BackFrameShape
        Circular
        Rectangular
    End Enum

    ''' <summary>None draws no back frame at all; Simple a flat frame; Edged a frame with bevelled edges.</summary>
    Public Enum BackFrameStyle
        None
        Simple
        Edged
    End Enum

    Public Enum GlassEffect
        None
        Around
    End Enum

    Public Enum GradientType
        None
        LeftRight
        TopBottom
        Center
    End Enum

    Public Enum GaugeHatchStyle
        None
        Horizontal
        Vertical
        ForwardDiagonal
        BackwardDiagonal
        Cross
        DiagonalCross
    End Enum

    Public Class GaugeLocation
        Implements ILayoutPart
        Public Property X As Single
        Public Property Y As Single
    End Class

    Public Class GaugeSize
        Implements ILayoutPart
        Public Property Width As Single = 100
        Public Property Height As Single = 100
    End Class

    ''' <summary>The frame and background behind the container or a gauge. Widths and offsets in percent of the gauge's radius.</summary>
    Public Class BackFrame
        Implements ILayoutPart
        Public Property Shape As BackFrameShape = BackFrameShape.Circular
        Public Property Style As BackFrameStyle = BackFrameStyle.Simple
        Public Property FrameWidth As Single = 8
        Public Property ShadowOffset As Single = 2
        Public Property GlassEffect As GlassEffect = GlassEffect.None
        Public Property BackGradientType As GradientType = GradientType.Center
        Public Property BackColor As Color = Color.WhiteSmoke
        Public Property BackHatchStyle As GaugeHatchStyle = GaugeHatchStyle.None
        Public Property BackGradientEndColor As Color = Color.Silver
        Public Property FrameGradientType As GradientType = GradientType.LeftRight
        Public Property FrameColor As Color = Color.DimGray
        Public Property FrameHatchStyle As GaugeHatchStyle = GaugeHatchStyle.None
        Public Property FrameGradientEndColor As Color = Color.Gainsboro
        Public Property BorderWidth As Integer = 1
        Public Property BorderColor As Color = Color.Black
    End Class

    Public Class ValueBase
        Public Property Name As String
    End Class

    ''' <summary>A value the gauge shows; its Value is set live from the scan.</summary>
    Public Class InputValue
        Inherits ValueBase
        Implements ILayoutPart
        Public Property Value As Double
        Public Property DataMember As String
    End Class

    Public Class CircularGauge
        Implements ILayoutPart
        Public Property Name As String
        Public Property BackFrame As New BackFrame
        Public ReadOnly Property Location As New GaugeLocation
        Public ReadOnly Property PivotPoint As New GaugeLocation With {.X = 50, .Y = 50}
        Public ReadOnly Property Size As New GaugeSize
        Public ReadOnly Property Pointers As New Collection(Of CircularPointer)
        Public ReadOnly Property Ranges As New Collection(Of CircularRange)
        Public ReadOnly Property Scales As New Collection(Of CircularScale)
    End Class

    ''' <summary>A needle; the n-th pointer of the container points at the n-th input value (the first when there are fewer).</summary>
    Public Class CircularPointer
        Implements ILayoutPart
        Public Property Name As String
    End Class

    ''' <summary>A coloured band along the first scale from StartValue to EndValue.</summary>
    Public Class CircularRange
        Implements ILayoutPart
        Public Property Name As String
        Public Property StartValue As Double = 70
        Public Property EndValue As Double = 100
        Public Property FillColor As Color = Color.Red
    End Class

    ''' <summary>
    ''' A scale from Minimum to Maximum over 270 degrees, starting StartAngle degrees clockwise from
    ''' the bottom of the dial.
    ''' </summary>
    Public Class CircularScale
        Implements ILayoutPart
        Public Property Name As String
        Public Property StartAngle As Single = 45
        Public Property Minimum As Double = 0
        Public Property Maximum As Double = 100
        Public ReadOnly Property CustomLabels As New CustomLabelCollection
    End Class

    ''' <summary>A text (such as the "Title" label) shown under the pivot of the gauge; with no Color, in the scale's.</summary>
    Public Class CustomLabel
        Implements ILayoutPart
        Public Property Name As String
        Public Property Text As String
        Public Property Font As New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold)
        Public Property Color As Color = Color.Empty
    End Class

    Public Class CustomLabelCollection
        Inherits Collection(Of CustomLabel)

        ''' <summary>The index of the label with the name, or -1.</summary>
        Public Function GetIndex(ByVal name As String) As Integer
            For i As Integer = 0 To Count - 1
                If Items(i).Name = name Then Return i
            Next
            Return -1
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As CustomLabel
            Get
                Dim index As Integer = GetIndex(name)
                If index < 0 Then Throw New ArgumentException("No custom label named " & name & ".")
                Return Items(index)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A digital read-out of the n-th input value (the first when there are fewer): Decimals digits
    ''' after the point and Digits digits in all, zero-filled; higher digits that do not fit are
    ''' not shown.
    ''' </summary>
    Public Class NumericIndicator
        Implements ILayoutPart
        Public Property Digits As Integer = 6
        Public Property Decimals As Integer = 2
        Public ReadOnly Property Location As New GaugeLocation
        Public ReadOnly Property Size As New GaugeSize
    End Class

    ''' <summary>Writes and reads the container's layout as one GaugeCore element.</summary>
    Public Class GaugeSerializer
        Private ReadOnly mOwner As GaugeContainer

        Friend Sub New(ByVal owner As GaugeContainer)
            mOwner = owner
        End Sub

        ''' <summary>False, the only mode used: the whole layout, live values included, is written.</summary>
        Public Property TemplateMode As Boolean
        Public Property Format As SerializationFormat = SerializationFormat.Xml

        Public Sub Save(ByVal writer As XmlWriter)
            LayoutXml.Save(mOwner, "GaugeCore", Nothing, writer)
        End Sub

        Public Sub Save(ByVal stream As Stream)
            LayoutXml.Save(mOwner, "GaugeCore", Nothing, stream)
        End Sub

        Public Sub Load(ByVal reader As XmlReader)
            LayoutXml.Load(mOwner, "GaugeCore", Nothing, reader)
            mOwner.Invalidate()
        End Sub

        Public Sub Load(ByVal stream As Stream)
            LayoutXml.Load(mOwner, "GaugeCore", Nothing, stream)
            mOwner.Invalidate()
        End Sub
    End Class

    Public Class GaugePrinting
        Private ReadOnly mOwner As GaugeContainer
        Private mDocument As PrintDocument

        Friend Sub New(ByVal owner As GaugeContainer)
            mOwner = owner
        End Sub

        ''' <summary>One document for the container, so page settings made on it are kept for the preview.</summary>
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
