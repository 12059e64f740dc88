' A gauge item that wraps the GaugeContainer1 drawing control and binds PIDs to its values by
' position. SetPIDs fills _assignableValues, keyed by PID and holding each gauge value's index,
' and Value reads and writes through that map, so a PID must be mapped before Value is used with
' it. SaveTemplate writes the item's settings, the PID list and the gauge layout into one XML
' file. LoadTemplate reads them back in that same order. Clone copies the settings and the map,
' and copies the layout through the gauge serializer.
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Drawing.Printing

Friend Class ucGauge

#Region "Constants"
    Private Const cModuleCode As String = "26"
#End Region

#Region "Constructor / Deconstructor"
    ''' <summary>
    ''' Brings the enable check box to the front of the z-order once the designer has built the
    ''' controls, so that controls placed over it do not hide it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Move check-box to front
        chkEnabled.BringToFront()
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' The icon and display name are shared so callers can read them without an instance, and the
    ''' instance overrides Icon and DisplayName return the same values.
    ''' </summary>
    Friend Shared ReadOnly Property GaugeIcon() As System.Drawing.Icon
        Get
            Return My.Resources.AppImages.ImageGauge
        End Get
    End Property

    Friend Shared ReadOnly Property GaugeDisplayName() As String
        Get
            Return "Gauge"
        End Get
    End Property

    ''' <summary>
    ''' The gauge drawing control, as the preferences dialog and the main window edit it.
    ''' </summary>
    Friend ReadOnly Property GaugeControl() As Dundas.Gauges.WinControl.GaugeContainer
        Get
            Return Me.GaugeContainer1
        End Get
    End Property

    ''' <summary>
    ''' The null check keeps the setter from failing when GaugeContainer1 does not exist yet, and
    ''' otherwise the gauge's enabled state follows the item's.
    ''' </summary>
    Friend Overrides Property ItemEnabled() As Boolean
        Get
            Return MyBase.ItemEnabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.ItemEnabled = value
            If Me.GaugeContainer1 IsNot Nothing Then Me.GaugeContainer1.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' The PID key must already be in _assignableValues, from SetPIDs or Clone, or the lookup
    ''' throws; the getter lets that escape, while the setter logs it. The getter returns the stored
    ''' value, which is already converted.
    ''' </summary>
    Friend Overrides Property Value(ByVal _PIDKey As Short) As Double
        Get
            Return Me.GaugeContainer1.Values(_assignableValues(_PIDKey).Index).Value
        End Get
        Set(ByVal value As Double)
            Try
                ' Conversion applies only when the measurement system is not metric and the PID is
                ' a ScaledPid, and the value passes through Single on the way, so it keeps only
                ' Single precision.
                If MeasurementType <> UnitConverter.UnitSystem.Metric AndAlso TypeOf AppUtilities.ActiveReader.PIDs(_PIDKey) Is ScaledPid Then _
                    value = UnitConverter.ConvertValue(MeasurementType, CSng(value), CType(AppUtilities.ActiveReader.PIDs(_PIDKey), ScaledPid).ConversionType)
                Me.GaugeContainer1.Values(_assignableValues(_PIDKey).Index).Value = value
            Catch ex As Exception
                AppUtilities.LogException(ex, cModuleCode & ".7", True)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the entries of the base Values collection if it has any; otherwise it lists one
    ''' entry per gauge value with PID 0, so a container with three values yields indexes 0, 1 and 2
    ''' under their gauge names.
    ''' </summary>
    Friend Overrides ReadOnly Property AssignableValues() As List(Of AssignableValue)
        Get
            Dim result As New List(Of AssignableValue)
            If Values.Count > 0 Then
                For Each value As AssignableValue In Values.Values
                    result.Add(value)
                Next
            Else
                For i As Integer = 0 To Me.GaugeContainer1.Values.Count - 1
                    result.Add(New AssignableValue(0, Me.GaugeContainer1.Values(i).Name, i))
                Next
            End If

            Return result
        End Get
    End Property

    Friend Overrides ReadOnly Property Icon() As System.Drawing.Icon
        Get
            Return GaugeIcon
        End Get
    End Property

    Friend Overrides ReadOnly Property DisplayName() As String
        Get
            Return ucGauge.GaugeDisplayName
        End Get
    End Property

    Friend Overrides ReadOnly Property LayoutFileNameBase() As String
        Get
            Return "GarlenoGauge"
        End Get
    End Property

    ''' <summary>
    ''' Builds a new dictionary on each call, mapping a dotted lowercase extension to the gauge
    ''' image format stored as an Integer; SaveImageAs looks it up with the exact text
    ''' Path.GetExtension returns, so ".jpg" or ".PNG" finds no entry.
    ''' </summary>
    Friend Overrides ReadOnly Property ImageFormats() As Dictionary(Of String, Integer)
        Get
            Dim result As New Dictionary(Of String, Integer)
            With result
                .Add(".jpeg", Dundas.Gauges.WinControl.GaugeImageFormat.Jpeg)
                .Add(".bmp", Dundas.Gauges.WinControl.GaugeImageFormat.Bmp)
                .Add(".emf", Dundas.Gauges.WinControl.GaugeImageFormat.Emf)
                .Add(".gif", Dundas.Gauges.WinControl.GaugeImageFormat.Gif)
                .Add(".png", Dundas.Gauges.WinControl.GaugeImageFormat.Png)
                .Add(".tiff", Dundas.Gauges.WinControl.GaugeImageFormat.Tiff)
            End With
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Pairs PIDs with gauge values by position and drops PIDs beyond the gauge's value count: five
    ''' PIDs with three values maps the first three to indexes 0 to 2. A repeated PID makes Add
    ''' throw, and the function then logs it and returns False with the earlier pairs left in place.
    ''' </summary>
    Friend Overrides Function SetPIDs(ByVal _PIDs As List(Of Short)) As Boolean
        Try

            Dim num As Integer = _PIDs.Count
            If num > Me.GaugeContainer1.Values.Count Then num = Me.GaugeContainer1.Values.Count
            _assignableValues.Clear()
            For i As Integer = 0 To num - 1
                _assignableValues.Add(_PIDs(i), New AssignableValue(_PIDs(i), Me.GaugeContainer1.Values(i).Name, i))
                Me.GaugeContainer1.Values(i).DataMember = _PIDs(i).ToString
            Next

            Return True
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".1", True)
        End Try
    End Function

    ''' <summary>
    ''' Expects exactly the layout SaveTemplate writes: attributes on the root, then Size, PIDs and
    ''' the gauge layout, read in that order.
    ''' </summary>
    Friend Overrides Sub LoadTemplate(ByVal _FileName As String)
        Try
            Dim pids As New List(Of Short)
            ' Using closes the file on every path, a wrong or broken file included.
            Using objReader As New XmlTextReader(_FileName)
                ' With no resolver, the reader fetches no external resources that the file names.
                objReader.XmlResolver = Nothing

                With objReader
                    ' The root element must be named after the product; otherwise only a message
                    ' is logged and the item is left unchanged.
                    If Not .IsStartElement(My.Application.Info.ProductName) Then
                        AppUtilities.LogMessage("The selected file does not appear to be a Garleno Gauge file.", "26.2.1", True)
                    Else
                        ' Recording the file name first lets the parameterless SaveTemplate write
                        ' back to the same file.
                        FileName = _FileName
                        Me.chkEnabled.Checked = CBool(.Item("Enabled"))
                        Me.Name = .Item("Name")
                        MeasurementType = CType(.Item("DefaultMeasurementType"), UnitConverter.UnitSystem)
                        .ReadToFollowing("Size")
                        ' The Width and Height attribute strings convert implicitly to Integer,
                        ' and the Point then converts to the Size.
                        Me.Size = New Point(objReader.Item("Width"), .Item("Height"))

                        .ReadToFollowing("PIDs")
                        ' The two reads step off the PIDs start tag and over the indentation
                        ' whitespace SaveTemplate writes, landing on the first PID; a file saved
                        ' without that indentation would not line up this way. An empty <PIDs />
                        ' is not stepped off, so the gauge layout after it is still found.
                        If Not .IsEmptyElement Then .Read() : .Read()
                        ' ReadElementContentAsInt leaves the reader past the end tag, and the next
                        ' Read steps over the indentation to the next PID. Each value narrows to
                        ' Short when added, so an out-of-range value throws and is logged.
                        While .IsStartElement("PID")
                            pids.Add(.ReadElementContentAsInt)
                            .Read()
                        End While
                        ' The PIDs are mapped against the gauge values the container holds before
                        ' its saved layout is loaded.
                        SetPIDs(pids)

                        .ReadToFollowing("GaugeCore")
                        ' TemplateMode is False here as it is in SaveTemplate, so the load reads
                        ' the layout the way it was written.
                        Me.GaugeContainer1.Serializer.TemplateMode = False
                        Me.GaugeContainer1.Serializer.Load(objReader)
                        .Close()
                    End If
                End With
            End Using
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".2.2", True)
        End Try
    End Sub

    Friend Overrides Sub SaveTemplate(ByVal _FileName As String)
        Try
            Dim xmlWriterSettings As New XmlWriterSettings
            ' The four-space indentation is what LoadTemplate's two Read calls after the PIDs tag
            ' rely on.
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = ("    ")
            xmlWriterSettings.OmitXmlDeclaration = True
            xmlWriterSettings.ConformanceLevel = ConformanceLevel.Auto

            Using objXMLWriter As XmlWriter = XmlWriter.Create(_FileName, xmlWriterSettings)
                With objXMLWriter
                    .WriteStartElement(My.Application.Info.ProductName)
                    .WriteAttributeString("BuildNumber", My.Application.Info.Version.ToString)
                    ' Now, Enabled and the numeric values are turned into attribute text by
                    ' implicit conversion, which LoadTemplate reverses with CBool, CType and
                    ' integer conversion.
                    .WriteAttributeString("DateStamp", Now)
                    .WriteAttributeString("ItemType", AppUtilities.GaugeControlName)
                    .WriteAttributeString("Enabled", Me.chkEnabled.Checked)
                    .WriteAttributeString("Name", Me.Name)
                    .WriteAttributeString("DefaultMeasurementType", CByte(MeasurementType))
                    .WriteStartElement("Size")
                    .WriteAttributeString("Width", Me.Size.Width)
                    .WriteAttributeString("Height", Me.Size.Height)
                    .WriteEndElement() ' Size

                    .WriteStartElement("PIDs")
                    ' PIDs are written in the map's key order, and each element holds the stored
                    ' entry's Pid.
                    For Each pid As Short In Me._assignableValues.Keys
                        .WriteStartElement("PID")
                        .WriteValue(Me._assignableValues.Item(pid).Pid)
                        .WriteEndElement()
                    Next
                    .WriteEndElement() '  PIDs

                    ' Serialize Gauge XML using Serializer property of Windows Gauge.
                    With Me.GaugeContainer1.Serializer
                        .TemplateMode = False
                        .Format = Dundas.Gauges.WinControl.SerializationFormat.Xml
                        ' The serializer writes into the same writer, so the gauge XML becomes a
                        ' child of the root after PIDs, where LoadTemplate seeks it.
                        .Save(objXMLWriter)
                    End With

                    .WriteEndElement()
                    .Flush()
                    .Close()
                End With
            End Using
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".3", True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves to the FileName that LoadTemplate last recorded.
    ''' </summary>
    Friend Overrides Sub SaveTemplate()
        SaveTemplate(Me.FileName)
    End Sub

    Friend Overrides Sub Print()
        Try
            Dim SetupDialog As New PageSetupDialog
            Dim myPrintDocument As PrintDocument = GaugeContainer1.Printing.PrintDocument
            SetupDialog.Document = myPrintDocument

            If SetupDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim OrigHeight As Integer = Me.GaugeContainer1.Height
                Dim OrigWidth As Integer = Me.GaugeContainer1.Width
                ' PaperSize is in hundredths of an inch and is used here as pixels, so US Letter
                ' at 850 by 1100 makes the container 850 wide and 1100 high for the preview. The
                ' original size is restored only if PrintPreview returns normally.
                Me.GaugeContainer1.Height = myPrintDocument.DefaultPageSettings.PaperSize.Height
                Me.GaugeContainer1.Width = myPrintDocument.DefaultPageSettings.PaperSize.Width
                Me.GaugeContainer1.Printing.PrintPreview()
                Me.GaugeContainer1.Height = OrigHeight
                Me.GaugeContainer1.Width = OrigWidth
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".4", True)
        End Try
    End Sub

    Friend Overrides Sub SaveImageAs()
        Try
            Dim NewFileName As String = BrowseImageFile()
            ' An empty name from BrowseImageFile skips saving.
            If NewFileName.Length > 0 Then
                Dim ext As String = Path.GetExtension(NewFileName)
                If ImageFormats.ContainsKey(ext) Then
                    Me.GaugeContainer1.SaveAsImage(NewFileName, ImageFormats(ext))
                Else
                    AppUtilities.LogMessage(String.Format("Invalid file format ({0}).", ext), "ucGauge.SaveImageAs", True)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".6", True)
        End Try
    End Sub

    ''' <summary>
    ''' The new item gets the name, measurement type, enabled state, size and PID map, but not
    ''' FileName; on any failure it logs and returns Nothing.
    ''' </summary>
    Friend Overrides Function Clone() As ChartGaugeEnabledBase
        Try
            Dim newGaugeControl As New ucGauge

            With newGaugeControl
                .Name = Me.Name
                .MeasurementType = Me.MeasurementType
                .chkEnabled.Checked = Me.chkEnabled.Checked
                .Size = Me.Size
                For Each pid As Short In Me._assignableValues.Keys
                    ._assignableValues.Add(pid, Me._assignableValues.Item(pid))
                Next

                ' Copy Gauge Layout using Serialization phases
                Dim objMemStream As New MemoryStream()
                Me.GaugeContainer1.Serializer.Save(objMemStream)
                ' Rewinding is needed because Save leaves the stream at its end, where Load would
                ' find nothing to read.
                objMemStream.Position = 0
                .GaugeContainer1.Serializer.Load(objMemStream)
            End With
            Return newGaugeControl
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".5", True)
            Return Nothing
        End Try
    End Function

    Friend Overrides Sub ShowWizard(ByVal _LoadData As Boolean)
    End Sub

#End Region

#Region "Events - Component"

    ''' <summary>
    ''' Raises the base mouse-down with this item as sender, so listeners see the ucGauge rather
    ''' than the inner gauge container.
    ''' </summary>
    Private Sub GaugeControl1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GaugeContainer1.MouseDown
        MyBase.RaiseChartMouseDown(Me, e)
    End Sub

#End Region

End Class
