' Stand-in shared by the Dundas Gauges and Dundas Charting stand-ins (Dundas.Gauges.WinControl,
' Dundas.Charting.WinControl), which cannot be had: the layout XML that both serializers write and
' read, the repaint that follows layout changes, printing and saving a control as an image.

Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Reflection

''' <summary>Marks a class whose public properties are part of a gauge or chart layout.</summary>
Friend Interface ILayoutPart
End Interface

''' <summary>
''' Writes a layout as XML and reads it back. An element carries the simple properties of a part
''' (text, numbers, flags, enums, colours, fonts, number lists) as attributes, and one child
''' element for each part or list of parts it holds; a list holds one element per item, named
''' after the item's class. Excluded content is a list such as "*.YValues, *.XValue" (class and
''' property, * for any): those properties are neither written nor read, and an item left with
''' nothing to write is left out.
''' </summary>
Friend Module LayoutXml

    Friend Function Write(ByVal part As Object, ByVal name As String, ByVal excluded As String) As XElement
        Dim element As New XElement(name)
        Dim skipped As Boolean = False
        For Each p As PropertyInfo In LayoutProperties(part)
            Dim value As Object = p.GetValue(part, Nothing)
            If IsExcluded(part, p, excluded) Then
                skipped = True
            ElseIf IsSimple(p.PropertyType) Then
                If value IsNot Nothing Then element.SetAttributeValue(p.Name, ToText(value))
            ElseIf TypeOf value Is IList Then
                Dim list As New XElement(p.Name)
                For Each item As Object In CType(value, IList)
                    Dim child As XElement = Write(item, item.GetType().Name, excluded)
                    If child IsNot Nothing Then list.Add(child)
                Next
                element.Add(list)
            ElseIf value IsNot Nothing Then
                element.Add(Write(value, p.Name, excluded))
            End If
        Next
        If skipped AndAlso Not element.HasAttributes AndAlso Not element.HasElements Then Return Nothing
        Return element
    End Function

    ''' <summary>Sets the part from the element; lists are emptied and filled with new items.</summary>
    Friend Sub Read(ByVal element As XElement, ByVal part As Object, ByVal excluded As String)
        For Each p As PropertyInfo In LayoutProperties(part)
            If IsExcluded(part, p, excluded) Then Continue For
            If IsSimple(p.PropertyType) Then
                Dim attribute As XAttribute = element.Attribute(p.Name)
                If attribute IsNot Nothing Then p.SetValue(part, FromText(attribute.Value, p.PropertyType), Nothing)
                Continue For
            End If
            Dim child As XElement = element.Element(p.Name)
            Dim value As Object = p.GetValue(part, Nothing)
            If child Is Nothing OrElse value Is Nothing Then Continue For
            If TypeOf value Is IList Then
                Dim list As IList = CType(value, IList)
                list.Clear()
                For Each itemElement As XElement In child.Elements()
                    Dim item As Object = Activator.CreateInstance(ItemType(value.GetType()))
                    Read(itemElement, item, excluded)
                    list.Add(item)
                Next
            Else
                Read(child, value, excluded)
            End If
        Next
    End Sub

    Friend Sub Save(ByVal part As Object, ByVal name As String, ByVal excluded As String, ByVal writer As XmlWriter)
        Write(part, name, excluded).WriteTo(writer)
    End Sub

    Friend Sub Save(ByVal part As Object, ByVal name As String, ByVal excluded As String, ByVal stream As Stream)
        Using writer As XmlWriter = XmlWriter.Create(stream, New XmlWriterSettings With {.Indent = True})
            Save(part, name, excluded, writer)
        End Using
    End Sub

    ''' <summary>
    ''' The reader must stand on (or just before) the named element; it reads that element only and
    ''' leaves the reader on the node after it.
    ''' </summary>
    Friend Sub Load(ByVal part As Object, ByVal name As String, ByVal excluded As String, ByVal reader As XmlReader)
        reader.MoveToContent()
        If reader.NodeType <> XmlNodeType.Element OrElse reader.LocalName <> name Then
            Throw New XmlException(String.Format("Expected a {0} element.", name))
        End If
        Read(CType(XNode.ReadFrom(reader), XElement), part, excluded)
    End Sub

    Friend Sub Load(ByVal part As Object, ByVal name As String, ByVal excluded As String, ByVal stream As Stream)
        Using reader As XmlReader = XmlReader.Create(stream)
            Load(part, name, excluded, reader)
        End Using
    End Sub

    ''' <summary>
    ''' The control itself contributes only the properties its own class declares; a part all its
    ''' public ones. Either way: simple read/write values, parts, and lists of parts.
    ''' </summary>
    Private Function LayoutProperties(ByVal part As Object) As IEnumerable(Of PropertyInfo)
        Dim flags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance
        If TypeOf part Is Control Then flags = flags Or BindingFlags.DeclaredOnly
        Return part.GetType().GetProperties(flags).Where(
            Function(p) p.GetIndexParameters().Length = 0 AndAlso
                ((IsSimple(p.PropertyType) AndAlso p.CanWrite) OrElse
                 GetType(ILayoutPart).IsAssignableFrom(p.PropertyType) OrElse
                 ItemType(p.PropertyType) IsNot Nothing))
    End Function

    ''' <summary>The item class of a Collection(Of T) of layout parts, or Nothing.</summary>
    Private Function ItemType(ByVal type As Type) As Type
        While type IsNot Nothing
            If type.IsGenericType AndAlso type.GetGenericTypeDefinition() Is GetType(Collection(Of )) Then
                Dim item As Type = type.GetGenericArguments()(0)
                If GetType(ILayoutPart).IsAssignableFrom(item) Then Return item
                Return Nothing
            End If
            type = type.BaseType
        End While
        Return Nothing
    End Function

    Private Function IsSimple(ByVal type As Type) As Boolean
        Return type.IsPrimitive OrElse type.IsEnum OrElse type Is GetType(String) OrElse type Is GetType(Color) OrElse
            type Is GetType(Font) OrElse type Is GetType(Double())
    End Function

    Private Function IsExcluded(ByVal part As Object, ByVal p As PropertyInfo, ByVal excluded As String) As Boolean
        If String.IsNullOrEmpty(excluded) Then Return False
        For Each entry As String In excluded.Split(","c)
            Dim names() As String = entry.Trim().Split("."c)
            If names.Length = 2 AndAlso
                (names(0) = "*" OrElse String.Equals(names(0), part.GetType().Name, StringComparison.OrdinalIgnoreCase)) AndAlso
                (names(1) = "*" OrElse String.Equals(names(1), p.Name, StringComparison.OrdinalIgnoreCase)) Then Return True
        Next
        Return False
    End Function

    Private Function ToText(ByVal value As Object) As String
        If TypeOf value Is String OrElse TypeOf value Is [Enum] Then Return value.ToString()
        If TypeOf value Is Double Then Return XmlConvert.ToString(CDbl(value))
        If TypeOf value Is Single Then Return XmlConvert.ToString(CSng(value))
        If TypeOf value Is Boolean Then Return XmlConvert.ToString(CBool(value))
        If TypeOf value Is Double() Then Return String.Join(" ", CType(value, Double()).Select(Function(d) XmlConvert.ToString(d)))
        If TypeOf value Is Color OrElse TypeOf value Is Font Then
            Return TypeDescriptor.GetConverter(value).ConvertToInvariantString(value)
        End If
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    Private Function FromText(ByVal text As String, ByVal type As Type) As Object
        If type Is GetType(String) Then Return text
        If type.IsEnum Then Return [Enum].Parse(type, text)
        If type Is GetType(Double) Then Return XmlConvert.ToDouble(text)
        If type Is GetType(Single) Then Return XmlConvert.ToSingle(text)
        If type Is GetType(Boolean) Then Return XmlConvert.ToBoolean(text)
        If type Is GetType(Double()) Then
            Return text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) XmlConvert.ToDouble(s)).ToArray()
        End If
        If type Is GetType(Color) OrElse type Is GetType(Font) Then
            Return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(text)
        End If
        Return Convert.ChangeType(text, type, CultureInfo.InvariantCulture)
    End Function

End Module

''' <summary>
''' Repaints a gauge or chart control when its layout changes. Callers change layouts from the UI
''' thread and from workers (a numeric indicator's Digits) without telling the control, so the
''' control compares its layout with the one it last drew, on its own (UI) thread.
''' </summary>
Friend Class LayoutWatch

    Private ReadOnly mControl As Control
    Private ReadOnly mName As String
    Private WithEvents mTimer As New Timer With {.Interval = 200}
    Private mDrawn As String

    Friend Sub New(ByVal control As Control, ByVal name As String)
        mControl = control
        mName = name
        AddHandler control.HandleCreated, Sub() mTimer.Start()
        AddHandler control.HandleDestroyed, Sub() mTimer.Stop()
        AddHandler control.Disposed, Sub() mTimer.Dispose()
    End Sub

    Private Function Current() As String
        Return LayoutXml.Write(mControl, mName, Nothing).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>Called as the control draws itself: what it draws now is the layout seen.</summary>
    Friend Sub Drawing()
        mDrawn = Current()
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        If mControl.Visible AndAlso Current() <> mDrawn Then mControl.Invalidate()
    End Sub

End Class

''' <summary>Printing and image files for a control that draws itself through a draw routine.</summary>
Friend Module ControlOutput

    ''' <summary>
    ''' A document whose one page holds the control at its present size, shrunk to the page's
    ''' margins when larger.
    ''' </summary>
    Friend Function NewPrintDocument(ByVal control As Control, ByVal draw As Action(Of Graphics, Rectangle)) As PrintDocument
        Dim document As New PrintDocument
        AddHandler document.PrintPage,
            Sub(sender As Object, e As PrintPageEventArgs)
                Dim area As Rectangle = e.MarginBounds
                If control.Width > 0 AndAlso control.Height > 0 Then
                    Dim scale As Single = Math.Min(1.0F, Math.Min(CSng(area.Width / control.Width), CSng(area.Height / control.Height)))
                    e.Graphics.TranslateTransform(area.X, area.Y)
                    e.Graphics.ScaleTransform(scale, scale)
                    draw(e.Graphics, New Rectangle(Point.Empty, control.Size))
                End If
                e.HasMorePages = False
            End Sub
        Return document
    End Function

    Friend Sub ShowPrintPreview(ByVal document As PrintDocument)
        Using dialog As New PrintPreviewDialog
            dialog.Document = document
            dialog.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Saves the control's drawing at its present size. The page is first filled with the first
    ''' opaque back colour among the control and its parents (white when none is).
    ''' </summary>
    Friend Sub SaveImage(ByVal control As Control, ByVal draw As Action(Of Graphics, Rectangle), ByVal fileName As String, ByVal format As String)
        Dim size As New Size(Math.Max(1, control.Width), Math.Max(1, control.Height))
        Dim back As Color = Color.White
        Dim c As Control = control
        While c IsNot Nothing
            If c.BackColor.A = 255 Then back = c.BackColor : Exit While
            c = c.Parent
        End While
        Using picture As New Bitmap(size.Width, size.Height), g As Graphics = Graphics.FromImage(picture)
            g.Clear(back)
            draw(g, New Rectangle(Point.Empty, size))
            If format = "Emf" Then
                WriteEmf(picture, fileName)
            Else
                picture.Save(fileName, CType(GetType(ImageFormat).GetProperty(format).GetValue(Nothing, Nothing), ImageFormat))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes the picture as an enhanced metafile holding it as one device-independent bitmap (a
    ''' header, a stretch-DIB record and an end record): libgdiplus records no metafiles itself.
    ''' </summary>
    Private Sub WriteEmf(ByVal picture As Bitmap, ByVal fileName As String)
        Dim w As Integer = picture.Width, h As Integer = picture.Height
        Dim bits As Integer = w * h * 4
        Dim dibRecord As Integer = 80 + 40 + bits
        Using file As New BinaryWriter(New FileStream(fileName, FileMode.Create))
            ' Header: bounds in pixels, frame in 0.01 mm at 96 dpi, a 1920 x 1080 reference device.
            file.Write(1) : file.Write(108)
            file.Write(0) : file.Write(0) : file.Write(w - 1) : file.Write(h - 1)
            file.Write(0) : file.Write(0) : file.Write(CInt(w * 2540 / 96)) : file.Write(CInt(h * 2540 / 96))
            file.Write(&H464D4520) : file.Write(&H10000) : file.Write(108 + dibRecord + 20) : file.Write(3)
            file.Write(CShort(1)) : file.Write(CShort(0)) : file.Write(0) : file.Write(0) : file.Write(0)
            file.Write(1920) : file.Write(1080) : file.Write(508) : file.Write(286)
            file.Write(0) : file.Write(0) : file.Write(0) : file.Write(508000) : file.Write(285750)
            ' EMR_STRETCHDIBITS: the whole bitmap, copied (SRCCOPY), in 32-bit bottom-up rows.
            file.Write(81) : file.Write(dibRecord)
            file.Write(0) : file.Write(0) : file.Write(w - 1) : file.Write(h - 1)
            file.Write(0) : file.Write(0) : file.Write(0) : file.Write(0) : file.Write(w) : file.Write(h)
            file.Write(80) : file.Write(40) : file.Write(120) : file.Write(bits)
            file.Write(0) : file.Write(&HCC0020) : file.Write(w) : file.Write(h)
            file.Write(40) : file.Write(w) : file.Write(h) : file.Write(CShort(1)) : file.Write(CShort(32))
            file.Write(0) : file.Write(bits) : file.Write(0) : file.Write(0) : file.Write(0) : file.Write(0)
            Dim data As BitmapData = picture.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Try
                Dim row(w * 4 - 1) As Byte
                For y As Integer = h - 1 To 0 Step -1
                    Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length)
                    file.Write(row)
                Next
            Finally
                picture.UnlockBits(data)
            End Try
            ' EMR_EOF
            file.Write(14) : file.Write(20) : file.Write(0) : file.Write(16) : file.Write(20)
        End Using
    End Sub

End Module
