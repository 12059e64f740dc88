' Edits a copy of a chart or gauge user control in a modal dialog and returns the edited copy to
' the caller only when the user finishes with OK. The constructor clones the control into
' mControl. It then sets up either the chart tab through ShowChart or the gauge tab through
' ShowGauge. Each of these hosts the clone in a panel as a live preview and loads its current
' settings into the editor controls. Every editor's change handler writes its value straight back
' into the clone through the Chart or CircularGauge property, so mControl must be assigned before
' either setup routine runs. A gauge with no circular gauge is rejected in the constructor, and
' ShowPreferences reports Abort for it.
Partial Friend Class ChartGaugePreferencesForm
    ''' <summary>
    ''' Because the parameter is ByRef, the caller's variable is replaced by the edited clone on OK
    ''' and is left untouched on any other result. The original control object is never modified.
    ''' </summary>
    Friend Shared Function ShowPreferences(ByRef _ChartGauge As ChartGaugeEnabledBase) As DialogResult
        Dim NewPrefs As New ChartGaugePreferencesForm(_ChartGauge)
        ' For an unsupported gauge the constructor sets Abort and calls Close before the dialog is
        ' ever shown, and IsDisposed is how that outcome is detected here.
        If NewPrefs.IsDisposed Then Return Windows.Forms.DialogResult.Abort
        ' On OK the caller's control is replaced by the edited clone, which leaves the dialog; the
        ' dialog is then disposed with all it still holds.
        ShowPreferences = NewPrefs.ShowDialog()
        If ShowPreferences = Windows.Forms.DialogResult.OK Then
            _ChartGauge = NewPrefs.outputControl
            _ChartGauge.Parent = Nothing
        End If
        NewPrefs.Dispose()
    End Function

    ''' <summary>
    ''' Prefix for the error codes passed to LogException; ShowChart appends ".1" and ShowGauge
    ''' appends ".2".
    ''' </summary>
    Private Const ModuleCode As String = "18"
    ''' <summary>
    ''' The clone being edited. It is also the preview control placed in pnlChart or pnlGauge, so it
    ''' is parented by this form until ShowPreferences detaches it.
    ''' </summary>
    Private mControl As ChartGaugeEnabledBase

    Private mCurrIndex As Integer = -1

    Private colCurrLogs As List(Of Integer)

    ''' <summary>
    ''' Designer controls are referenced by ShowChart and ShowGauge, so InitializeComponent has to
    ''' run first.
    ''' </summary>
    Friend Sub New(ByVal _Control As ChartGaugeEnabledBase)

        ' This call is required by the designer.
        Me.InitializeComponent()

        'clone the existing control
        mControl = _Control.Clone

        ' All edits go to the clone in mControl, never to _Control. The caller reads the result
        ' back through outputControl. A control that is neither ucChart nor ucGauge gets neither tab set
        ' up.
        If TypeOf _Control Is ucChart Then
            ' Only the tab for the control's kind stays usable; the other tab is disabled and
            ' hidden so that its handlers, which cast mControl to the other type, are never
            ' reached.
            ShowChart()
            tcMain.Tabs("Gauge").Enabled = False
            tcMain.Tabs("Gauge").Visible = False
            tcMain.SelectedTab = tcMain.Tabs("Chart")
        ElseIf TypeOf _Control Is ucGauge Then
            ' Only gauges with at least one circular gauge are editable, because every gauge
            ' handler works on the first circular gauge.
            If CType(mControl, ucGauge).GaugeControl.CircularGauges.Count > 0 Then
                ShowGauge()
                tcMain.Tabs("Chart").Enabled = False
                tcMain.Tabs("Chart").Visible = False
                tcMain.SelectedTab = tcMain.Tabs("Gauge")
            Else
                MsgBox("This type of gauge cannot be edited in this version of the beta.  Check for implementaion in next version.")
                ' Abort plus Close inside the constructor is what ShowPreferences detects through
                ' its IsDisposed check.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the same clone object that the handlers have been editing in place; it is not copied
    ''' again.
    ''' </summary>
    Friend ReadOnly Property outputControl() As ChartGaugeEnabledBase
        Get
            Return mControl
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the clone is not a ucChart, so the chart handlers depend on the chart
    ''' tab being the only one active.
    ''' </summary>
    Private ReadOnly Property Chart() As Dundas.Charting.WinControl.Chart
        Get
            If TypeOf mControl Is ucChart Then
                Return CType(mControl, ucChart).ChartControl
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the clone is not a ucGauge.
    ''' </summary>
    Private ReadOnly Property Gauge() As Dundas.Gauges.WinControl.GaugeContainer
        Get
            If TypeOf mControl Is ucGauge Then
                Return CType(mControl, ucGauge).GaugeControl
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only the first circular gauge is exposed; any further circular gauges on the container are
    ''' not edited by this form. Returns Nothing when there are none.
    ''' </summary>
    Private ReadOnly Property CircularGauge() As Dundas.Gauges.WinControl.CircularGauge
        Get
            If TypeOf mControl Is ucGauge Then
                If CType(mControl, ucGauge).GaugeControl.CircularGauges.Count > 0 Then
                    Return CType(mControl, ucGauge).GaugeControl.CircularGauges.Item(0)
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Exposes the first numeric indicator only, and returns Nothing when the clone is not a gauge
    ''' or has no indicators.
    ''' </summary>
    Private ReadOnly Property NumericIndicator() As Dundas.Gauges.WinControl.NumericIndicator
        Get
            If TypeOf mControl Is ucGauge Then
                If CType(mControl, ucGauge).GaugeControl.NumericIndicators.Count > 0 Then
                    Return CType(mControl, ucGauge).GaugeControl.NumericIndicators.Item(0)
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Takes the icon and caption from the clone; a DisplayName of "RPM", for example, gives the
    ''' title "RPM Preferences".
    ''' </summary>
    Private Sub Preferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = mControl.Icon
        Me.Text = mControl.DisplayName & " Preferences"
    End Sub

    ''' <summary>
    ''' Fills the PID combo from the active reader. The flag passed is the same one the
    ''' not-supported checkbox supplies, so a closed reader is loaded as if that box were checked.
    ''' </summary>
    Private Sub LoadPIDs()

        'Instantiate PIDs datatable and load it into the PID combo
        Using PIDTable As DataTable = ObdDevice.CreatePidTable()
            AppUtilities.ActiveReader.LoadSupportedPIDsIntoDataTable(PIDTable, Not AppUtilities.ActiveReader.IsOpen, Nothing)
            ' The table is disposed when the Using block ends, so the combo is bound to a copy
            ' that outlives it.
            Me.cboPIDs.DataSource = PIDTable.Copy
        End Using

        ' The checkbox only appears when the reader is open, matching the case where the flag
        ' above came from the reader state rather than the user.
        Me.chkMainShowNotSupported.Visible = AppUtilities.ActiveReader.IsOpen

    End Sub

    ''' <summary>
    ''' Builds one grid row for each assignable value of the clone, named after the value with an
    ''' empty PID. The grid is bound to a copy because the source table is disposed by the Using
    ''' block.
    ''' </summary>
    Private Sub LoadInputs()

        Using inputtable As New DataTable
            With inputtable.Columns
                .Add("InputValue", System.Type.GetType("System.String"))
                .Add("PID", System.Type.GetType("System.Int16"))
            End With

            For Each assign As ChartGaugeEnabledBase.AssignableValue In Me.mControl.AssignableValues
                inputtable.Rows.Add(assign.Name, Nothing)
            Next

            Me.grdMainPIDs.DataSource = inputtable.Copy
            ' Keeps the cell button visible in every PID cell, not only in the cell being edited.
            Me.grdMainPIDs.DisplayLayout.Bands.Item(0).Columns.Item("PID").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        End Using

    End Sub

    ''' <summary>
    ''' Reloads the PID list honoring the user's choice to include unsupported PIDs; the reader's
    ''' open state is no longer consulted here.
    ''' </summary>
    Private Sub chkMainShowNotSupported_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMainShowNotSupported.CheckedChanged
        Using PIDTable As DataTable = ObdDevice.CreatePidTable()
            AppUtilities.ActiveReader.LoadSupportedPIDsIntoDataTable(PIDTable, Me.chkMainShowNotSupported.Checked, Nothing)
            Me.cboPIDs.DataSource = PIDTable.Copy
        End Using
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, and the OK result makes ShowPreferences hand
    ''' the clone back to the caller.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#Region "Chart Logic"

#Region "General"

    ''' <summary>
    ''' Hosts the clone as the live preview and loads its chart settings into the chart tabs. Setting each
    ''' control raises its changed event, whose handler writes the same value back to the chart, so
    ''' the clone must already be in mControl.
    ''' </summary>
    Private Sub ShowChart()

        Try

            ' Each enum combo is given its enum type before any value is assigned below, since the
            ' change handlers parse the combo text against that type.
            Me.ucChartAppearanceStyle.EnumType = GetType(Dundas.Charting.WinControl.ChartColorPalette)
            Me.ucChartLegendStyle.EnumType = GetType(Dundas.Charting.WinControl.LegendStyle)
            Me.ucChartLegendDocking.EnumType = GetType(Dundas.Charting.WinControl.LegendDocking)
            Me.ucChartLegendAlignment.EnumType = GetType(System.Drawing.StringAlignment)
            Me.ucChartPointsPosition.EnumType = GetType(Dundas.Charting.WinControl.LabelAlignment)
            Me.ucChartTitleDocking.EnumType = GetType(Dundas.Charting.WinControl.Docking)
            Me.ucChartTitleAlignment.EnumType = GetType(System.Drawing.ContentAlignment)

            ' Hosting the clone here puts it in this form's control tree; ShowPreferences clears
            ' its Parent on OK so it survives the dialog's Dispose.
            Me.pnlChart.Controls.Add(Me.mControl)
            Me.mControl.Dock = DockStyle.Fill

            With Me.Chart

                ' An empty first series gets ten sample points so the preview has something to
                ' draw. The X values are 0 to 9 and the Y values fall between 500 and 799, because
                ' the upper bound of Random.Next is exclusive. These points stay in the clone that
                ' is returned on OK.
                If Me.Chart.Series.Item(0).Points.Count = 0 Then 'Add Points
                    Dim rnd As New Random
                    For i As Integer = 0 To 9
                        .Series.Item(0).Points.AddXY(i, rnd.Next(500, 800))
                    Next
                End If

                'GENERAL
                Me.ucChartAppearanceStyle.cboType.Value = .Palette
                Me.UcColorChartSeries.UltraColorPicker1.Color = .Series.Item(0).Color

                Me.UcColorChartBackColor.UltraColorPicker1.Color = .ChartAreas.Item(0).BackColor

                ' Rolling settings are properties of ucChart itself, not of the underlying chart
                ' control.
                Me.neRollingTicks.Value = CType(Me.mControl, ucChart).RollingPoints
                Me.chkRollingMinMax.Checked = CType(Me.mControl, ucChart).RollingMinMax

                'AXIS

                Me.chkChartXAxisGridLines.Checked = .ChartAreas.Item(0).AxisX.MajorGrid.Enabled
                Me.chkChartXAxisSideMargin.Checked = .ChartAreas.Item(0).AxisX.Margin
                Me.chkChartXAxisInterlacedStrips.Checked = .ChartAreas.Item(0).AxisX.Interlaced
                Me.UcColorAxisXStrip.UltraColorPicker1.Color = .ChartAreas.Item(0).AxisX.InterlacedColor

                Me.chkChartYAxisGridLines.Checked = .ChartAreas.Item(0).AxisY.MajorGrid.Enabled
                Me.chkChartYAxisStartFromZero.Checked = .ChartAreas.Item(0).AxisY.StartFromZero
                Me.chkChartYAxisInterlacedStrips.Checked = .ChartAreas.Item(0).AxisY.Interlaced
                Me.UcColorAxisYStrip.UltraColorPicker1.Color = .ChartAreas.Item(0).AxisY.InterlacedColor

                'LEGEND

                Me.chkChartLegendVisible.Checked = .Legends.Item(0).Enabled
                Me.ucChartLegendStyle.cboType.Value = .Legends.Item(0).LegendStyle
                Me.ucChartLegendDocking.cboType.Value = .Legends.Item(0).Docking
                Me.ucChartLegendAlignment.cboType.Value = .Legends.Item(0).Alignment
                ' The box is checked only when the legend is docked inside and its dock area is
                ' the literal "Default", the same value the checkbox handler writes.
                Me.chkChartLegendInsidePlotArea.Checked = (.Legends.Item(0).DockToChartArea = "Default") AndAlso (.Legends.Item(0).DockInsideChartArea)

                'POINTS

                Me.chkChartPointsVisible.Checked = .Series.Item(0).ShowLabelAsValue
                Me.UcFontChartPoint.SelectedFont = .Series.Item(0).Font
                Me.UcColorChartPoint.UltraColorPicker1.Color = .Series.Item(0).FontColor
                Me.neChartPointsAngle.Value = .Series.Item(0).FontAngle

                'TITLE
                Me.txtChartTitleText.Text = .Titles(0).Text
                Me.UcColorChartTitle.UltraColorPicker1.Color = .Titles(0).Color
                Me.UcFontChartTitle.SelectedFont = .Titles(0).Font
                Me.ucChartTitleDocking.cboType.Value = .Titles(0).Docking
                Me.ucChartTitleAlignment.cboType.Value = .Titles(0).Alignment

            End With

        Catch ex As Exception
            ' An exception stops loading at the failing setting, so editors after it keep their
            ' designer values while the preview stays hosted.
            AppUtilities.LogException(ex, ModuleCode & ".1", True)
        End Try

    End Sub

    ''' <summary>
    ''' Parses the combo text as a member name of the enum type held in the combo's Tag. The boxed
    ''' enum is converted to its integer and assigned implicitly to the property. Text that is not a
    ''' member name makes Parse throw.
    ''' </summary>
    Private Sub ucChartAppearanceStyle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChartAppearanceStyle.ValueChanged

        With Me.ucChartAppearanceStyle.cboType
            Me.Chart.Palette = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub UcColorChartSeries_ColorSelected(ByVal _Color As System.Drawing.Color) Handles UcColorChartSeries.ColorChanged
        Me.Chart.Series.Item(0).Color = _Color
    End Sub

    Private Sub UcColorChartBackColor_ColorSelected(ByVal _color As System.Drawing.Color) Handles UcColorChartBackColor.ColorChanged
        Me.Chart.ChartAreas.Item(0).BackColor = _color
    End Sub

    Private Sub neRollingTicks_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neRollingTicks.ValueChanged
        ' The numeric editor's value is assigned implicitly to RollingPoints.
        CType(Me.mControl, ucChart).RollingPoints = neRollingTicks.Value
    End Sub

    Private Sub chkRollingMinMax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRollingMinMax.CheckedChanged
        CType(Me.mControl, ucChart).RollingMinMax = chkRollingMinMax.Checked
    End Sub

#End Region

#Region "Axis"

    Private Sub chkChartXAxisGridLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartXAxisGridLines.CheckedChanged
        Me.Chart.ChartAreas.Item(0).AxisX.MajorGrid.Enabled = chkChartXAxisGridLines.Checked
    End Sub

    Private Sub chkChartXAxisSideMargin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartXAxisSideMargin.CheckedChanged
        Me.Chart.ChartAreas.Item(0).AxisX.Margin = chkChartXAxisSideMargin.Checked
    End Sub

    Private Sub chkChartXAxisInterlacedStrips_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartXAxisInterlacedStrips.CheckedChanged
        Me.Chart.ChartAreas.Item(0).AxisX.Interlaced = chkChartXAxisInterlacedStrips.Checked
    End Sub

    Private Sub UcColorChartXAxisInterlacedStrips_ColorSelected(ByVal _color As System.Drawing.Color) Handles UcColorAxisXStrip.ColorChanged
        Me.Chart.ChartAreas.Item(0).AxisX.InterlacedColor = _color
    End Sub

    Private Sub chkChartYAxisGridLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartYAxisGridLines.CheckedChanged
        Me.Chart.ChartAreas.Item(0).AxisY.MajorGrid.Enabled = chkChartYAxisGridLines.Checked
    End Sub

    Private Sub chkChartYAxisStartFromZero_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartYAxisStartFromZero.CheckedChanged
        Me.Chart.ChartAreas.Item(0).AxisY.StartFromZero = chkChartYAxisStartFromZero.Checked
    End Sub

    Private Sub chkChartYAxisInterlacedStrips_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartYAxisInterlacedStrips.CheckedChanged
        Me.Chart.ChartAreas.Item(0).AxisY.Interlaced = chkChartYAxisInterlacedStrips.Checked
    End Sub

    Private Sub UcColorChartYAxisInterlacedStrips_ColorSelected(ByVal _color As System.Drawing.Color) Handles UcColorAxisYStrip.ColorChanged
        Me.Chart.ChartAreas.Item(0).AxisY.InterlacedColor = _color
    End Sub

#End Region

#Region "Legend"

    Private Sub chkChartLegendVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartLegendVisible.CheckedChanged
        ' The legend detail panel is shown or hidden together with the legend, so its settings are
        ' only offered while the legend is enabled.
        Me.Chart.Legends.Item(0).Enabled = chkChartLegendVisible.Checked
        Me.pnlChartLegend.Visible = chkChartLegendVisible.Checked
    End Sub

    Private Sub ucChartLegendStyle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChartLegendStyle.ValueChanged

        With Me.ucChartLegendStyle.cboType
            Me.Chart.Legends.Item(0).LegendStyle = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub ucChartLegendDocking_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChartLegendDocking.ValueChanged

        With Me.ucChartLegendDocking.cboType
            Me.Chart.Legends.Item(0).Docking = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub ucChartLegendAlignment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChartLegendAlignment.ValueChanged

        With Me.ucChartLegendAlignment.cboType
            Me.Chart.Legends.Item(0).Alignment = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub chkChartLegendInsidePlotArea_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartLegendInsidePlotArea.CheckedChanged
        ' The dock area is forced to "Default" whenever this box changes, so a later load reads
        ' the box back as checked only if it was left checked.
        Me.Chart.Legends.Item(0).DockToChartArea = "Default"
        Me.Chart.Legends.Item(0).DockInsideChartArea = chkChartLegendInsidePlotArea.Checked
    End Sub

#End Region

#Region "Points"

    Private Sub chkChartPointsVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChartPointsVisible.CheckedChanged
        ' Unlike the loader, which reads only the first series, this handler and the three point
        ' handlers below apply to every series in the chart.
        Me.pnlChartPoints.Visible = chkChartPointsVisible.Checked
        For Each serie As Dundas.Charting.WinControl.Series In Me.Chart.Series
            serie.ShowLabelAsValue = chkChartPointsVisible.Checked
        Next
    End Sub

    Private Sub UcFontChartPoint_FontSelected(ByVal _font As System.Drawing.Font) Handles UcFontChartPoint.SelectedFontChanged
        For Each serie As Dundas.Charting.WinControl.Series In Me.Chart.Series
            serie.Font = _font
        Next
    End Sub

    Private Sub UcColorChartPoint_ColorSelected(ByVal _color As System.Drawing.Color) Handles UcColorChartPoint.ColorChanged
        For Each Serie As Dundas.Charting.WinControl.Series In Me.Chart.Series
            Serie.FontColor = _color
        Next
    End Sub

    Private Sub neChartPointsAngle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neChartPointsAngle.ValueChanged
        For Each Serie As Dundas.Charting.WinControl.Series In Me.Chart.Series
            Serie.FontAngle = neChartPointsAngle.Value
        Next
    End Sub

#End Region

#Region "Title"

    Private Sub txtChartTitleText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtChartTitleText.ValueChanged
        Me.Chart.Titles.Item(0).Text = txtChartTitleText.Text
    End Sub

    Private Sub UcColorChartTitle_ColorSelected(ByVal _color As System.Drawing.Color) Handles UcColorChartTitle.ColorChanged
        Me.Chart.Titles.Item(0).Color = _color
    End Sub

    Private Sub UcFontChartTitle_FontSelected(ByVal _font As System.Drawing.Font) Handles UcFontChartTitle.SelectedFontChanged
        Me.Chart.Titles.Item(0).Font = _font
    End Sub

    Private Sub ucChartTitleDocking_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChartTitleDocking.ValueChanged

        With Me.ucChartTitleDocking.cboType
            Me.Chart.Titles.Item(0).Docking = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub ucChartTitleAlignment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChartTitleAlignment.ValueChanged

        With Me.ucChartTitleAlignment.cboType
            Me.Chart.Titles.Item(0).Alignment = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

#End Region

#End Region

#Region "Gauge Logic"

    Private Sub ShowGauge()

        Try

            Me.UcGaugeBackFrameStyle.EnumType = GetType(Dundas.Gauges.WinControl.BackFrameStyle)
            Me.UcGaugeBackFrameShape.EnumType = GetType(Dundas.Gauges.WinControl.BackFrameShape)
            Me.ucGaugeBackgroundGradient.EnumType = GetType(Dundas.Gauges.WinControl.GradientType)
            Me.ucGaugeBackgroundHatching.EnumType = GetType(Dundas.Gauges.WinControl.GaugeHatchStyle)
            Me.ucGaugeBackFrameGradient.EnumType = GetType(Dundas.Gauges.WinControl.GradientType)
            Me.ucGaugeBackFrameHatching.EnumType = GetType(Dundas.Gauges.WinControl.GaugeHatchStyle)

            ' The clone is placed at the panel origin without docking, so it keeps its own size.
            Me.pnlGauge.Controls.Add(Me.mControl)
            Me.mControl.Location = New System.Drawing.Point(0, 0)

            ' The form widens by the overflow. For example, a 400-pixel control in a 300-pixel
            ' panel makes the form 100 pixels wider.
            If Me.mControl.Width > Me.pnlGauge.Width Then
                Me.Width += Me.mControl.Width - Me.pnlGauge.Width
            End If

            ' With no circular gauge, the editors keep their designer values and the preview is
            ' still shown.
            If Not Me.CircularGauge Is Nothing Then

                With Me.CircularGauge

                    If .Scales.Count > 0 Then 'Has Scale
                        ' The editor shows the first scale's start angle, but its handler writes
                        ' the value to every scale.
                        Me.neGaugeStartAngle.Value = .Scales.Item(0).StartAngle
                        ' The Title custom label is handed to the property grid, which edits that
                        ' label object directly rather than through a change handler.
                        If .Scales.Item(0).CustomLabels.GetIndex("Title") >= 0 Then 'Has Custom Label
                            Me.propgTitle.SelectedObject = .Scales.Item(0).CustomLabels("Title")
                        Else
                            ' With no Title label on the first scale, the Title tab is disabled
                            ' and hidden.
                            Me.tcGaugeMain.Tabs("Title").Enabled = False
                            Me.tcGaugeMain.Tabs("Title").Visible = False
                        End If
                        Me.gbGaugeStartAngle.Visible = True
                    Else

                        ' A gauge with no scales hides the start-angle group, since its handler
                        ' has nothing to update.
                        Me.gbGaugeStartAngle.Visible = False
                    End If

                    'back frame
                    Me.UcGaugeBackFrameStyle.cboType.Value = .BackFrame.Style
                    Me.neGaugeBackFrameWidth.Value = .BackFrame.FrameWidth
                    Me.UcGaugeBackFrameShape.cboType.Value = .BackFrame.Shape
                    Me.neGaugeBackFrameShadow.Value = .BackFrame.ShadowOffset
                    ' Only the Around effect shows as checked. Any other glass effect loads
                    ' unchecked and becomes None if the box is toggled.
                    Me.chkGaugeGlassEffect.Checked = (.BackFrame.GlassEffect = Dundas.Gauges.WinControl.GlassEffect.Around)

                    'background fill
                    Me.ucGaugeBackgroundGradient.cboType.Value = .BackFrame.BackGradientType
                    Me.ucGaugeBackgroundFillColor.UltraColorPicker1.Color = .BackFrame.BackColor
                    Me.ucGaugeBackgroundHatching.cboType.Value = .BackFrame.BackHatchStyle
                    Me.ucGaugeBackgroundEndColor.UltraColorPicker1.Color = .BackFrame.BackGradientEndColor

                    'backframe fill
                    Me.ucGaugeBackFrameGradient.cboType.Value = .BackFrame.FrameGradientType
                    Me.ucGaugeBackFrameFillColorBegin.UltraColorPicker1.Color = .BackFrame.FrameColor
                    Me.ucGaugeBackFrameHatching.cboType.Value = .BackFrame.FrameHatchStyle
                    Me.ucGaugeBackFrameEndColor.UltraColorPicker1.Color = .BackFrame.FrameGradientEndColor

                    'border
                    Me.neGaugeBorderWidth.Value = .BackFrame.BorderWidth
                    Me.ucGaugeBorderColor.UltraColorPicker1.Color = .BackFrame.BorderColor

                End With

            End If

        Catch ex As Exception
            ' Same logging as ShowChart; the suffix ".2" marks failures in gauge setup.
            AppUtilities.LogException(ex, ModuleCode & ".2", True)
        End Try

    End Sub

    Private Sub neGaugeStartAngle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neGaugeStartAngle.ValueChanged
        ' When there are no scales the loop body never runs; each scale gets the same angle,
        ' converted to Single.
        For i As Integer = 0 To Me.CircularGauge.Scales.Count - 1
            Me.CircularGauge.Scales.Item(i).StartAngle = CType(Me.neGaugeStartAngle.Value, Single)
        Next
    End Sub

    Private Sub UcGaugeBackFrameStyle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcGaugeBackFrameStyle.ValueChanged

        With Me.UcGaugeBackFrameStyle.cboType
            Me.CircularGauge.BackFrame.Style = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub neGaugeBackFrameWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neGaugeBackFrameWidth.ValueChanged
        ' The numeric editor's value is converted to Single, the type of FrameWidth.
        Me.CircularGauge.BackFrame.FrameWidth = CSng(Me.neGaugeBackFrameWidth.Value)
    End Sub

    Private Sub UcGaugeBackFrameShape_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcGaugeBackFrameShape.ValueChanged

        With Me.UcGaugeBackFrameShape.cboType
            Me.CircularGauge.BackFrame.Shape = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With

    End Sub

    Private Sub neGaugeBackFrameShadow_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neGaugeBackFrameShadow.ValueChanged
        Me.CircularGauge.BackFrame.ShadowOffset = CSng(Me.neGaugeBackFrameShadow.Value)
    End Sub

    Private Sub chkGaugeGlassEffect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGaugeGlassEffect.CheckedChanged
        If chkGaugeGlassEffect.Checked Then
            ' The checkbox maps to only two glass effects: checked is Around and unchecked is
            ' None.
            Me.CircularGauge.BackFrame.GlassEffect = Dundas.Gauges.WinControl.GlassEffect.Around
        Else
            Me.CircularGauge.BackFrame.GlassEffect = Dundas.Gauges.WinControl.GlassEffect.None
        End If
    End Sub

    ''' <summary>
    ''' Parses the gradient name against the enum type in the combo's Tag, like the other enum
    ''' combos; this one drives the background fill.
    ''' </summary>
    Private Sub UcBackgroundFill_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucGaugeBackgroundGradient.ValueChanged
        With Me.ucGaugeBackgroundGradient.cboType
            Me.CircularGauge.BackFrame.BackGradientType = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With
    End Sub

    Private Sub ucGaugeFillColor_ColorSelected(ByVal _color As System.Drawing.Color) Handles ucGaugeBackgroundFillColor.ColorChanged
        Me.CircularGauge.BackFrame.BackColor = _color
    End Sub

    Private Sub ucBackgroundHatching_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucGaugeBackgroundHatching.ValueChanged
        With Me.ucGaugeBackgroundHatching.cboType
            Me.CircularGauge.BackFrame.BackHatchStyle = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With
    End Sub

    Private Sub ucGaugeGradColor_ColorSelected(ByVal _color As System.Drawing.Color) Handles ucGaugeBackgroundEndColor.ColorChanged
        Me.CircularGauge.BackFrame.BackGradientEndColor = _color
    End Sub

    ''' <summary>
    ''' Same parsing as the background gradient, but it sets the frame fill's gradient type instead.
    ''' </summary>
    Private Sub ucBackFrameFill_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucGaugeBackFrameGradient.ValueChanged
        With Me.ucGaugeBackFrameGradient.cboType
            Me.CircularGauge.BackFrame.FrameGradientType = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With
    End Sub

    Private Sub ucFillColorBegin_ColorSelected(ByVal _color As System.Drawing.Color) Handles ucGaugeBackFrameFillColorBegin.ColorChanged
        Me.CircularGauge.BackFrame.FrameColor = _color
    End Sub

    Private Sub ucBackFrameHatching_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucGaugeBackFrameHatching.ValueChanged
        With ucGaugeBackFrameHatching.cboType
            Me.CircularGauge.BackFrame.FrameHatchStyle = CInt(System.Enum.Parse(CType(.Tag, System.Type), .Text))
        End With
    End Sub

    Private Sub ucGaugeBackFrameEndColor_ColorSelected(ByVal _color As System.Drawing.Color) Handles ucGaugeBackFrameEndColor.ColorChanged
        Me.CircularGauge.BackFrame.FrameGradientEndColor = _color
    End Sub

    Private Sub neGaugeBorderWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neGaugeBorderWidth.ValueChanged
        ' CInt rounds to the nearest integer, and ties go to the even value, so 2.5 becomes 2 and
        ' 3.5 becomes 4.
        Me.CircularGauge.BackFrame.BorderWidth = CInt(Me.neGaugeBorderWidth.Value)
    End Sub

    Private Sub ucGaugeBorderColor_ColorSelected(ByVal _color As System.Drawing.Color) Handles ucGaugeBorderColor.ColorChanged
        Me.CircularGauge.BackFrame.BorderColor = _color
    End Sub

#End Region

End Class
