' A user control that plots live readings as a rolling line chart, one series per assigned PID,
' and saves or loads its setup as an XML template. SetPIDs builds the series together with the
' key-to-series map in _assignableValues. The Value setter uses that map to route each reading to
' its series, appends it at x = mSeriesCounter, trims every series to RollingPoints and slides the
' X axis. SaveTemplate writes settings, PIDs and the serialized chart, and LoadTemplate reads them
' back in that same order, calling SetPIDs before the chart layout is loaded. Clone copies the
' settings and the map, and copies the chart by a serializer round trip through memory.
Imports Dundas.Charting.WinControl

Friend Class ucChart
    Inherits ChartGaugeEnabledBase


    ''' <summary>
    ''' Prefix of the error codes passed to the logger, giving codes such as "24.1" for the Value
    ''' setter or "24.3.2" for a failed load.
    ''' </summary>
    Private Const MODULE_ID As String = "24"

    ''' <summary>
    ''' Width of the rolling window in points; it also sets the X axis span.
    ''' </summary>
    Private mRollingPoints As Integer = 30
    Private mRollingMinMax As Boolean = True

    ''' <summary>
    ''' These start at opposite extremes, and ApplyAxisLimits treats mMin still at Int32.MaxValue as
    ''' meaning no Y limits are set.
    ''' </summary>
    Private mMin As Integer = [Int32].MaxValue
    Private mMax As Integer = [Int32].MinValue

    ''' <summary>
    ''' Shared X coordinate for all series; it advances only on readings for the first key, so one
    ''' pass over all PIDs plots them at the same x.
    ''' </summary>
    Private mSeriesCounter As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Make sure lable is on top
        Me.chkEnabled.BringToFront()
    End Sub

    Friend Shared ReadOnly Property ChartIcon() As System.Drawing.Icon
        Get
            Return My.Resources.AppImages.ucChart
        End Get
    End Property

    Friend Shared ReadOnly Property ChartDisplayName() As String
        Get
            Return "Chart"
        End Get
    End Property

    ''' <summary>
    ''' The chart drawing control, as the preferences dialog and the main window edit it.
    ''' </summary>
    Friend ReadOnly Property ChartControl() As Chart
        Get
            Return Me.Chart1
        End Get
    End Property

    Property RollingPoints() As Integer
        Get
            Return mRollingPoints
        End Get
        Set(ByVal Value As Integer)
            ' Besides storing the width, this resets the X axis to 0..Value. For example, setting
            ' 30 shows "Rolling 30 Ticks" over 0 to 30 until the Value setter starts sliding the
            ' axis.
            mRollingPoints = Value
            Chart1.ChartAreas(0).AxisX.Title = String.Format("Rolling {0} Ticks", Value)
            Chart1.ChartAreas(0).AxisX.Minimum = 0
            Chart1.ChartAreas(0).AxisX.Maximum = Value
        End Set
    End Property
    Property RollingMinMax() As Boolean
        Get
            Return mRollingMinMax
        End Get
        Set(ByVal Value As Boolean)
            mRollingMinMax = Value
        End Set
    End Property

    Friend Overrides Property ItemName() As String
        Get
            Return MyBase.ItemName
        End Get
        Set(ByVal Value As String)
            MyBase.ItemName = Value

            ' The name is also shown in the chart's first title, so the chart must have at least
            ' one title.
            Me.Chart1.Titles.Item(0).Text = Value
        End Set
    End Property

    Friend Overrides Property ItemEnabled() As Boolean
        Get
            Return MyBase.ItemEnabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.ItemEnabled = Value
            ' The guard keeps this setter from failing when Chart1 does not exist yet.
            If Not Chart1 Is Nothing Then Chart1.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the value for a PID key. The key must be in _assignableValues, whose entry
    ''' gives the series index. The getter returns the Y of that series' newest point, which is the
    ''' value after any unit conversion.
    ''' </summary>
    Default Friend Overrides Property Value(ByVal _PIDKey As Short) As Double
        Get
            Dim rc As Double

            With Chart1.Series.Item(Me._assignableValues.Item(_PIDKey).Index).Points
                rc = .Item(.Count - 1).GetValueY(0)
            End With

            Return rc
        End Get
        Set(ByVal Value As Double)
            Try
                ' Conversion happens only when the display system is not metric and the PID is a
                ' ScaledPid, so plotted values are already in display units.
                If Me.MeasurementType <> UnitConverter.UnitSystem.Metric AndAlso TypeOf (AppUtilities.ActiveReader.PIDs.Item(_PIDKey)) Is ScaledPid Then
                    Value = UnitConverter.ConvertValue(Me.MeasurementType, CSng(Value), CType(AppUtilities.ActiveReader.PIDs.Item(_PIDKey), ScaledPid).ConversionType)
                End If
                Chart1.Series.Item(Me._assignableValues.Item(_PIDKey).Index).Points.AddXY(mSeriesCounter, Value)

                ' Lets the chart recompute its automatic axis scales for the new data.
                Chart1.ResetAutoValues()

                Dim i As Integer
                ' Every series is trimmed, not only the one just written, so each keeps at most
                ' RollingPoints points and the oldest are dropped first.
                For i = 0 To Chart1.Series.Count - 1
                    While Chart1.Series.Item(i).Points.Count > RollingPoints
                        Chart1.Series.Item(i).Points.RemoveAt(0)
                    End While
                Next


                ' Once the counter reaches the window, the axis follows it. For example, with
                ' RollingPoints 30 and a counter of 45, the axis shows 15 to 45. Below 30 it stays
                ' at the 0..30 range set by RollingPoints.
                If mSeriesCounter >= RollingPoints Then
                    Chart1.ChartAreas(0).AxisX.Minimum = mSeriesCounter - RollingPoints
                    Chart1.ChartAreas(0).AxisX.Maximum = Chart1.ChartAreas(0).AxisX.Minimum + RollingPoints
                End If

                ' Incrementing after the write puts this reading at the old x. Readings for other
                ' keys that arrive before the next first-key reading land on the new x.
                If _PIDKey = Me._assignableValues.Keys.Item(0) Then mSeriesCounter += 1
                Chart1.Invalidate()
            Catch e As Exception
                ' Errors are logged and not rethrown, so a failed reading does not interrupt the
                ' caller.
                AppUtilities.LogException(e, MODULE_ID & ".1", True)
            End Try
        End Set
    End Property

    Friend Overrides ReadOnly Property AssignableValues() As System.Collections.Generic.List(Of AssignableValue)
        Get
            Dim rc As New System.Collections.Generic.List(Of AssignableValue)

            ' With no PIDs assigned, one entry per existing chart series is returned instead, with
            ' PID 0 and the series position as index.
            If Me._assignableValues.Count > 0 Then
                Dim s As AssignableValue
                For Each s In Me._assignableValues.Values
                    rc.Add(s)
                Next
            Else
                Dim i As Integer
                For i = 0 To Chart1.Series.Count - 1
                    rc.Add(New AssignableValue(0, Chart1.Series.Item(i).Name, i))
                Next
            End If

            Return rc
        End Get
    End Property

    Friend Overloads Overrides ReadOnly Property Icon() As System.Drawing.Icon
        Get
            Return ChartIcon()
        End Get
    End Property

    Friend Overrides ReadOnly Property DisplayName() As String
        Get
            Return ChartDisplayName()
        End Get
    End Property

    Friend Overloads Overrides ReadOnly Property LayoutFileNameBase() As String
        Get
            Return "GarlenoChart"
        End Get
    End Property


    ''' <summary>
    ''' Maps a file extension to the chart's image format. SaveImageAs looks keys up exactly, so
    ''' ".jpeg" matches but ".jpg" does not.
    ''' </summary>
    Friend Overrides ReadOnly Property ImageFormats() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Dim rc As New System.Collections.Generic.Dictionary(Of String, Integer)

            With rc
                .Add(".jpeg", ChartImageFormat.Jpeg)
                .Add(".bmp", ChartImageFormat.Bmp)
                .Add(".emf", ChartImageFormat.Emf)
                .Add(".gif", ChartImageFormat.Gif)
                .Add(".png", ChartImageFormat.Png)
                .Add(".tiff", ChartImageFormat.Tiff)
            End With

            Return rc
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the series and the map from scratch. Series are named Series0, Series1 and so on,
    ''' and each entry's index equals its series position, which the Value setter relies on. It
    ''' returns False only if an exception was logged.
    ''' </summary>
    Friend Overrides Function SetPIDs(ByVal _PIDs As System.Collections.Generic.List(Of Short)) As Boolean
        Dim rc As Boolean

        Try
            Dim SeriesName As String
            Dim i As Integer

            _assignableValues.Clear()
            Chart1.Series.Clear()

            For i = 0 To _PIDs.Count - 1
                SeriesName = String.Concat("Series", i)
                Me._assignableValues.Add(_PIDs.Item(i), New AssignableValue(_PIDs.Item(i), SeriesName, i))
                Chart1.Series.Add(SeriesName)
            Next

            ' The legend is shown only when there is more than one series.
            Chart1.Legends(0).Enabled = (Me._assignableValues.Count > 1)

            rc = True
        Catch E As Exception
            AppUtilities.LogException(E, MODULE_ID & ".2", True)
        End Try

        Return rc
    End Function

    ''' <summary>
    ''' Reads the elements in the order SaveTemplate writes them. A file whose root is not named
    ''' after the product is rejected with a logged message.
    ''' </summary>
    Friend Overrides Sub LoadTemplate(ByVal _FileName As String)

        Try
            Dim PIDs As New System.Collections.Generic.List(Of Short)
            ' Using closes the file on every path, a wrong or broken file included.
            Using r As New Xml.XmlTextReader(_FileName)

                With r
                    ' Stops the reader from resolving external DTDs or entities.
                    .XmlResolver = Nothing
                    If .IsStartElement(My.Application.Info.ProductName) Then
                        Me.FileName = _FileName

                        ' The attribute strings are converted implicitly, for example "True" to
                        ' Boolean and "30" to Integer.
                        Me.chkEnabled.Checked = .Item("Enabled")
                        Me.Name = .Item("Name")
                        Me.MeasurementType = .Item("DefaultMeasurementType")

                        .ReadToFollowing("Points")
                        ' Going through the property also resets the X axis for the loaded window.
                        Me.RollingPoints = .Item("RollingPoints")
                        Me.RollingMinMax = .Item("RollingMinMax")

                        .ReadToFollowing("Size")
                        Me.Size = New System.Drawing.Point(.Item("Width"), .Item("Height"))

                        .ReadToFollowing("PIDs")
                        ' These two reads step past the PIDs start tag and the indent whitespace that
                        ' SaveTemplate writes, landing on the first PID. This depends on that
                        ' indentation. An empty <PIDs /> is not stepped past, so the chart after it is
                        ' still found.
                        If Not .IsEmptyElement Then .Read() : .Read()

                        ' ReadElementContentAsInt moves past each PID end tag, and the following
                        ' Read skips the whitespace before the next PID.
                        While .IsStartElement("PID")
                            PIDs.Add(.ReadElementContentAsInt)
                            .Read()
                        End While

                        ' The series are created first, so the chart loaded next can restore their
                        ' look by the same names.
                        SetPIDs(PIDs)

                        .ReadToFollowing("Chart")
                        ' Matches the TemplateMode that SaveTemplate used when writing.
                        Chart1.Serializer.TemplateMode = False
                        Chart1.Serializer.Load(r)

                        .Close()
                    Else
                        AppUtilities.LogMessage("The selected file does not appear to be a Garleno Chart file.", MODULE_ID & ".3.1", True)
                    End If
                End With
            End Using
        Catch e As Exception
            AppUtilities.LogException(e, MODULE_ID & ".3.2", True)
        End Try
    End Sub

    Friend Overrides Sub SaveTemplate(ByVal _FileName As String)


        Try
            Dim xs As New System.Xml.XmlWriterSettings
            Dim PidKey As Short

            With xs
                ' LoadTemplate depends on this indentation when it steps into the PIDs element.
                .Indent = True
                .IndentChars = "    "
                .OmitXmlDeclaration = True
                .ConformanceLevel = System.Xml.ConformanceLevel.Auto
            End With

            Using w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(_FileName, xs)
                w.WriteStartElement(My.Application.Info.ProductName)
                w.WriteAttributeString("BuildNumber", My.Application.Info.Version.ToString)
                ' Now is converted implicitly to a string.
                w.WriteAttributeString("DateStamp", Now)
                w.WriteAttributeString("ItemType", AppUtilities.ChartControlName)
                w.WriteAttributeString("Enabled", chkEnabled.Checked)
                w.WriteAttributeString("Name", Me.Name)
                w.WriteAttributeString("DefaultMeasurementType", Me.MeasurementType)

                w.WriteStartElement("Points")
                w.WriteAttributeString("RollingPoints", Me.RollingPoints)
                w.WriteAttributeString("RollingMinMax", Me.RollingMinMax)
                w.WriteEndElement()


                w.WriteStartElement("Size")
                w.WriteAttributeString("Width", Me.Size.Width)
                w.WriteAttributeString("Height", Me.Size.Height)
                w.WriteEndElement()


                w.WriteStartElement("PIDs")
                For Each PidKey In Me._assignableValues.Keys
                    w.WriteStartElement("PID")
                    ' Each PID is written from the stored entry as an integer, in key order.
                    w.WriteValue(CInt(Me._assignableValues.Item(PidKey).Pid))
                    w.WriteEndElement()
                Next
                w.WriteEndElement()

                With Chart1.Serializer
                    .TemplateMode = False
                    .Content = SerializationContent.Default
                    ' Point values are left out, so the template holds the chart's layout and not
                    ' its data.
                    .NonSerializableContent = "*.YValues, *.XValue"
                    .Format = SerializationFormat.Xml
                    .Save(w)
                End With

                ' Closes the root element after the chart, so the chart's XML sits inside it as
                ' LoadTemplate expects.
                w.WriteEndElement()

                w.Flush()
                w.Close()
            End Using
        Catch e As Exception
            AppUtilities.LogException(e, MODULE_ID & ".4", True)

        End Try
    End Sub

    Friend Overrides Sub SaveTemplate()
        ' Writes to the current FileName, which LoadTemplate or Clone sets.
        SaveTemplate(Me.FileName)
    End Sub

    Friend Overrides Sub Print()
        Try
            Dim PageSetupDlg As New PageSetupDialog
            Dim PrintDoc As System.Drawing.Printing.PrintDocument = Chart1.Printing.PrintDocument

            PageSetupDlg.Document = PrintDoc
            If PageSetupDlg.ShowDialog(Me) = DialogResult.OK Then
                ' The chart is resized to the paper size only for the preview, then the saved size
                ' is restored.
                Dim H As Integer = Chart1.Height
                Dim W As Integer = Chart1.Width

                Chart1.Height = PrintDoc.DefaultPageSettings.PaperSize.Height
                Chart1.Width = PrintDoc.DefaultPageSettings.PaperSize.Width

                Chart1.Printing.PrintPreview()

                Chart1.Height = H
                Chart1.Width = W
            End If
        Catch E As Exception
            AppUtilities.LogException(E, MODULE_ID & ".5", True)
        End Try
    End Sub

    Friend Overrides Sub SaveImageAs()
        Try
            Dim fn As String = BrowseImageFile()
            ' An empty name from BrowseImageFile means the user cancelled.
            If fn.Length > 0 Then
                Dim ext As String = System.IO.Path.GetExtension(fn)

                If Me.ImageFormats.ContainsKey(ext) Then
                    Chart1.SaveAsImage(fn, CType(Me.ImageFormats(ext), ChartImageFormat))
                Else
                    AppUtilities.LogMessage(String.Format("Invalid file format ({0}).", ext), "ucChart.SaveImageAs", True)
                End If

            End If
        Catch E As Exception
            AppUtilities.LogException(E, MODULE_ID & ".6", True)
        End Try
    End Sub

    Friend Overloads Overrides Function Clone() As ChartGaugeEnabledBase
        Dim rc As ChartGaugeEnabledBase

        Try
            ' The new control starts with the default window of 30 until the copied value replaces
            ' it.
            Dim C As New ucChart

            With C
                .Name = Me.Name
                .MeasurementType = Me.MeasurementType
                .chkEnabled.Checked = Me.chkEnabled.Checked
                .FileName = Me.FileName
                .RollingPoints = Me.RollingPoints
                .RollingMinMax = Me.RollingMinMax
                .Size = Me.Size


                For Each p As Short In Me._assignableValues.Keys
                    ' The clone gets the same entries under the same keys, so its Value setter
                    ' finds the same series indexes.
                    ._assignableValues.Add(p, Me._assignableValues.Item(p))
                Next

                'This allows me to copy the chart without using anything
                'other than the Save and Load methods provided by Dundas
                Dim ms As New System.IO.MemoryStream

                Me.Chart1.Serializer.Save(ms)
                ms.Position = 0
                ' Rewinding to position 0 lets Load read the stream from the start.
                .Chart1.Serializer.Load(ms)

            End With

            rc = C
        Catch e As Exception
            AppUtilities.LogException(e, MODULE_ID & ".7", True)
            ' On failure Nothing is returned, so callers must check the result.
            rc = Nothing
        End Try

        Return rc
    End Function

    Friend Overrides Sub ShowWizard(ByVal _LoadData As Boolean)
        ' Charts have no wizard, so this returns at once.
        Return
    End Sub

    Friend Sub ApplyAxisLimits()
        Try
            ' Y limits are applied only after mMin has left its sentinel value.
            If mMin <> [Int32].MaxValue Then
                Chart1.ChartAreas(0).AxisY.Minimum = mMin
                Chart1.ChartAreas(0).AxisY.Maximum = mMax
            End If

        Catch ex As Exception
            AppUtilities.LogException(ex, MODULE_ID & ".8", True)
        End Try
    End Sub


    Private Sub Chart1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseDown
        ' Forwards the click through the base class with this control as sender.
        MyBase.RaiseChartMouseDown(Me, e)
    End Sub

End Class
