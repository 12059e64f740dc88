<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartGaugePreferencesForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance139 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("InputValue")
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PID")
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab15 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab16 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab17 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab18 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab13 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.cboPIDs = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.tpGaugeGeneral = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gbGaugeBackgroundFill = New Infragistics.Win.Misc.UltraGroupBox
        Me.ucGaugeBackgroundHatching = New Garleno.ucChartGaugeSelectType
        Me.ucGaugeBackgroundEndColor = New Garleno.ColorPickerControl
        Me.ucGaugeBackgroundGradient = New Garleno.ucChartGaugeSelectType
        Me.ucGaugeBackgroundFillColor = New Garleno.ColorPickerControl
        Me.gbGaugeBackFrame = New Infragistics.Win.Misc.UltraGroupBox
        Me.gbGaugeStartAngle = New Infragistics.Win.Misc.UltraGroupBox
        Me.neGaugeStartAngle = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.gbGaugeBackFrameShadow = New Infragistics.Win.Misc.UltraGroupBox
        Me.neGaugeBackFrameShadow = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.gbGaugeBackFrameWidth = New Infragistics.Win.Misc.UltraGroupBox
        Me.neGaugeBackFrameWidth = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.chkGaugeGlassEffect = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.UcGaugeBackFrameStyle = New Garleno.ucChartGaugeSelectType
        Me.UcGaugeBackFrameShape = New Garleno.ucChartGaugeSelectType
        Me.tpGaugeBackFrame = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gbGaugeBorder = New Infragistics.Win.Misc.UltraGroupBox
        Me.ucGaugeBorderColor = New Garleno.ColorPickerControl
        Me.gbGaugeBorderWidth = New Infragistics.Win.Misc.UltraGroupBox
        Me.neGaugeBorderWidth = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.gbBackFrameFill = New Infragistics.Win.Misc.UltraGroupBox
        Me.ucGaugeBackFrameHatching = New Garleno.ucChartGaugeSelectType
        Me.ucGaugeBackFrameEndColor = New Garleno.ColorPickerControl
        Me.ucGaugeBackFrameGradient = New Garleno.ucChartGaugeSelectType
        Me.ucGaugeBackFrameFillColorBegin = New Garleno.ColorPickerControl
        Me.tpGaugeTitle = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tpChartGeneral = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gbRollingTicks = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblNumberofRollingTicks = New Infragistics.Win.Misc.UltraLabel
        Me.neRollingTicks = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.chkRollingMinMax = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.UcColorChartBackColor = New Garleno.ColorPickerControl
        Me.UcColorChartSeries = New Garleno.ColorPickerControl
        Me.ucChartAppearanceStyle = New Garleno.ucChartGaugeSelectType
        Me.tpChartAxis = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gbChartYAxis = New Infragistics.Win.Misc.UltraGroupBox
        Me.UcColorAxisYStrip = New Garleno.ColorPickerControl
        Me.chkChartYAxisStartFromZero = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkChartYAxisGridLines = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkChartYAxisInterlacedStrips = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.gbChartXAxis = New Infragistics.Win.Misc.UltraGroupBox
        Me.chkChartXAxisSideMargin = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkChartXAxisGridLines = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkChartXAxisInterlacedStrips = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.UcColorAxisXStrip = New Garleno.ColorPickerControl
        Me.tpChartLegend = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlChartLegend = New System.Windows.Forms.Panel
        Me.chkChartLegendInsidePlotArea = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ucChartLegendAlignment = New Garleno.ucChartGaugeSelectType
        Me.ucChartLegendDocking = New Garleno.ucChartGaugeSelectType
        Me.ucChartLegendStyle = New Garleno.ucChartGaugeSelectType
        Me.chkChartLegendVisible = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.tpChartPoints = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlChartPoints = New System.Windows.Forms.Panel
        Me.ucChartPointsPosition = New Garleno.ucChartGaugeSelectType
        Me.gbPointAngle = New Infragistics.Win.Misc.UltraGroupBox
        Me.neChartPointsAngle = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UcColorChartPoint = New Garleno.ColorPickerControl
        Me.UcFontChartPoint = New Garleno.FontPickerControl
        Me.chkChartPointsVisible = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.tpChartTitle = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.ucChartTitleAlignment = New Garleno.ucChartGaugeSelectType
        Me.ucChartTitleDocking = New Garleno.ucChartGaugeSelectType
        Me.UcFontChartTitle = New Garleno.FontPickerControl
        Me.UcColorChartTitle = New Garleno.ColorPickerControl
        Me.gbChartTitleText = New Infragistics.Win.Misc.UltraGroupBox
        Me.txtChartTitleText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.grdMainPIDs = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.chkMainShowNotSupported = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.tpGauge = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlGauge = New System.Windows.Forms.Panel
        Me.tcGaugeMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.tpChart = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlChart = New System.Windows.Forms.Panel
        Me.tcChartMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnBack = New Infragistics.Win.Misc.UltraButton
        Me.btnNext = New Infragistics.Win.Misc.UltraButton
        Me.btnFinish = New Infragistics.Win.Misc.UltraButton
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.tcMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.propgTitle = New System.Windows.Forms.PropertyGrid
        CType(Me.cboPIDs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGaugeGeneral.SuspendLayout()
        CType(Me.gbGaugeBackgroundFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeBackgroundFill.SuspendLayout()
        CType(Me.gbGaugeBackFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeBackFrame.SuspendLayout()
        CType(Me.gbGaugeStartAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeStartAngle.SuspendLayout()
        CType(Me.neGaugeStartAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGaugeBackFrameShadow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeBackFrameShadow.SuspendLayout()
        CType(Me.neGaugeBackFrameShadow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGaugeBackFrameWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeBackFrameWidth.SuspendLayout()
        CType(Me.neGaugeBackFrameWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGaugeBackFrame.SuspendLayout()
        CType(Me.gbGaugeBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeBorder.SuspendLayout()
        CType(Me.gbGaugeBorderWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGaugeBorderWidth.SuspendLayout()
        CType(Me.neGaugeBorderWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbBackFrameFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackFrameFill.SuspendLayout()
        Me.tpGaugeTitle.SuspendLayout()
        Me.tpChartGeneral.SuspendLayout()
        CType(Me.gbRollingTicks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRollingTicks.SuspendLayout()
        CType(Me.neRollingTicks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpChartAxis.SuspendLayout()
        CType(Me.gbChartYAxis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbChartYAxis.SuspendLayout()
        CType(Me.gbChartXAxis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbChartXAxis.SuspendLayout()
        Me.tpChartLegend.SuspendLayout()
        Me.pnlChartLegend.SuspendLayout()
        Me.tpChartPoints.SuspendLayout()
        Me.pnlChartPoints.SuspendLayout()
        CType(Me.gbPointAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPointAngle.SuspendLayout()
        CType(Me.neChartPointsAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpChartTitle.SuspendLayout()
        CType(Me.gbChartTitleText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbChartTitleText.SuspendLayout()
        CType(Me.txtChartTitleText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.grdMainPIDs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGauge.SuspendLayout()
        CType(Me.tcGaugeMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcGaugeMain.SuspendLayout()
        Me.tpChart.SuspendLayout()
        CType(Me.tcChartMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcChartMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboPIDs
        '
        Me.cboPIDs.DisplayMember = "SensorName"
        Me.cboPIDs.Location = New System.Drawing.Point(272, 126)
        Me.cboPIDs.Name = "cboPIDs"
        Me.cboPIDs.Size = New System.Drawing.Size(144, 21)
        Me.cboPIDs.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboPIDs.TabIndex = 25
        Me.cboPIDs.ValueMember = "PID"
        Me.cboPIDs.Visible = False
        '
        'tpGaugeGeneral
        '
        Me.tpGaugeGeneral.AutoScroll = True
        Me.tpGaugeGeneral.Controls.Add(Me.gbGaugeBackgroundFill)
        Me.tpGaugeGeneral.Controls.Add(Me.gbGaugeBackFrame)
        Me.tpGaugeGeneral.Controls.Add(Me.UcGaugeBackFrameShape)
        Me.tpGaugeGeneral.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpGaugeGeneral.Name = "tpGaugeGeneral"
        Me.tpGaugeGeneral.Size = New System.Drawing.Size(266, 363)
        '
        'gbGaugeBackgroundFill
        '
        Me.gbGaugeBackgroundFill.Controls.Add(Me.ucGaugeBackgroundHatching)
        Me.gbGaugeBackgroundFill.Controls.Add(Me.ucGaugeBackgroundEndColor)
        Me.gbGaugeBackgroundFill.Controls.Add(Me.ucGaugeBackgroundGradient)
        Me.gbGaugeBackgroundFill.Controls.Add(Me.ucGaugeBackgroundFillColor)
        Me.gbGaugeBackgroundFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbGaugeBackgroundFill.Location = New System.Drawing.Point(0, 144)
        Me.gbGaugeBackgroundFill.Name = "gbGaugeBackgroundFill"
        Me.gbGaugeBackgroundFill.Size = New System.Drawing.Size(266, 116)
        Me.gbGaugeBackgroundFill.TabIndex = 4
        Me.gbGaugeBackgroundFill.Text = "Background Fill"
        '
        'ucGaugeBackgroundHatching
        '
        Me.ucGaugeBackgroundHatching.Location = New System.Drawing.Point(6, 67)
        Me.ucGaugeBackgroundHatching.Name = "ucGaugeBackgroundHatching"
        Me.ucGaugeBackgroundHatching.Nullable = False
        Me.ucGaugeBackgroundHatching.NullText = ""
        Me.ucGaugeBackgroundHatching.Size = New System.Drawing.Size(145, 42)
        Me.ucGaugeBackgroundHatching.TabIndex = 4
        Me.ucGaugeBackgroundHatching.Title = "Hatching"
        '
        'ucGaugeBackgroundEndColor
        '
        Me.ucGaugeBackgroundEndColor.Location = New System.Drawing.Point(157, 67)
        Me.ucGaugeBackgroundEndColor.Name = "ucGaugeBackgroundEndColor"
        Me.ucGaugeBackgroundEndColor.Size = New System.Drawing.Size(101, 42)
        Me.ucGaugeBackgroundEndColor.TabIndex = 3
        Me.ucGaugeBackgroundEndColor.Text = "End Color"
        '
        'ucGaugeBackgroundGradient
        '
        Me.ucGaugeBackgroundGradient.Location = New System.Drawing.Point(6, 19)
        Me.ucGaugeBackgroundGradient.Name = "ucGaugeBackgroundGradient"
        Me.ucGaugeBackgroundGradient.Nullable = False
        Me.ucGaugeBackgroundGradient.NullText = ""
        Me.ucGaugeBackgroundGradient.Size = New System.Drawing.Size(145, 42)
        Me.ucGaugeBackgroundGradient.TabIndex = 2
        Me.ucGaugeBackgroundGradient.Title = "Gradient"
        '
        'ucGaugeBackgroundFillColor
        '
        Me.ucGaugeBackgroundFillColor.Location = New System.Drawing.Point(157, 19)
        Me.ucGaugeBackgroundFillColor.Name = "ucGaugeBackgroundFillColor"
        Me.ucGaugeBackgroundFillColor.Size = New System.Drawing.Size(101, 42)
        Me.ucGaugeBackgroundFillColor.TabIndex = 0
        Me.ucGaugeBackgroundFillColor.Text = "Fill Color"
        '
        'gbGaugeBackFrame
        '
        Me.gbGaugeBackFrame.Controls.Add(Me.gbGaugeStartAngle)
        Me.gbGaugeBackFrame.Controls.Add(Me.gbGaugeBackFrameShadow)
        Me.gbGaugeBackFrame.Controls.Add(Me.gbGaugeBackFrameWidth)
        Me.gbGaugeBackFrame.Controls.Add(Me.chkGaugeGlassEffect)
        Me.gbGaugeBackFrame.Controls.Add(Me.UcGaugeBackFrameStyle)
        Me.gbGaugeBackFrame.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbGaugeBackFrame.Location = New System.Drawing.Point(0, 0)
        Me.gbGaugeBackFrame.Name = "gbGaugeBackFrame"
        Me.gbGaugeBackFrame.Size = New System.Drawing.Size(266, 144)
        Me.gbGaugeBackFrame.TabIndex = 7
        Me.gbGaugeBackFrame.Text = "Appearance"
        '
        'gbGaugeStartAngle
        '
        Me.gbGaugeStartAngle.Controls.Add(Me.neGaugeStartAngle)
        Me.gbGaugeStartAngle.Location = New System.Drawing.Point(6, 67)
        Me.gbGaugeStartAngle.Name = "gbGaugeStartAngle"
        Me.gbGaugeStartAngle.Size = New System.Drawing.Size(145, 42)
        Me.gbGaugeStartAngle.TabIndex = 6
        Me.gbGaugeStartAngle.Text = "Start Angle"
        '
        'neGaugeStartAngle
        '
        Me.neGaugeStartAngle.Location = New System.Drawing.Point(25, 16)
        Me.neGaugeStartAngle.MaxValue = 360
        Me.neGaugeStartAngle.MinValue = 0
        Me.neGaugeStartAngle.Name = "neGaugeStartAngle"
        Me.neGaugeStartAngle.Size = New System.Drawing.Size(94, 21)
        Me.neGaugeStartAngle.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.neGaugeStartAngle.SpinWrap = True
        Me.neGaugeStartAngle.TabIndex = 8
        '
        'gbGaugeBackFrameShadow
        '
        Me.gbGaugeBackFrameShadow.Controls.Add(Me.neGaugeBackFrameShadow)
        Me.gbGaugeBackFrameShadow.Location = New System.Drawing.Point(157, 67)
        Me.gbGaugeBackFrameShadow.Name = "gbGaugeBackFrameShadow"
        Me.gbGaugeBackFrameShadow.Size = New System.Drawing.Size(101, 42)
        Me.gbGaugeBackFrameShadow.TabIndex = 4
        Me.gbGaugeBackFrameShadow.Text = "Shadow"
        '
        'neGaugeBackFrameShadow
        '
        Me.neGaugeBackFrameShadow.Location = New System.Drawing.Point(4, 15)
        Me.neGaugeBackFrameShadow.MaxValue = 30
        Me.neGaugeBackFrameShadow.MinValue = 0
        Me.neGaugeBackFrameShadow.Name = "neGaugeBackFrameShadow"
        Me.neGaugeBackFrameShadow.Size = New System.Drawing.Size(94, 21)
        Me.neGaugeBackFrameShadow.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.neGaugeBackFrameShadow.TabIndex = 9
        '
        'gbGaugeBackFrameWidth
        '
        Me.gbGaugeBackFrameWidth.Controls.Add(Me.neGaugeBackFrameWidth)
        Me.gbGaugeBackFrameWidth.Location = New System.Drawing.Point(157, 19)
        Me.gbGaugeBackFrameWidth.Name = "gbGaugeBackFrameWidth"
        Me.gbGaugeBackFrameWidth.Size = New System.Drawing.Size(101, 42)
        Me.gbGaugeBackFrameWidth.TabIndex = 2
        Me.gbGaugeBackFrameWidth.Text = "Width"
        '
        'neGaugeBackFrameWidth
        '
        Me.neGaugeBackFrameWidth.Location = New System.Drawing.Point(4, 15)
        Me.neGaugeBackFrameWidth.MaxValue = 30
        Me.neGaugeBackFrameWidth.MinValue = 0
        Me.neGaugeBackFrameWidth.Name = "neGaugeBackFrameWidth"
        Me.neGaugeBackFrameWidth.Size = New System.Drawing.Size(94, 21)
        Me.neGaugeBackFrameWidth.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.neGaugeBackFrameWidth.TabIndex = 8
        '
        'chkGaugeGlassEffect
        '
        Me.chkGaugeGlassEffect.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGaugeGlassEffect.Location = New System.Drawing.Point(6, 115)
        Me.chkGaugeGlassEffect.Name = "chkGaugeGlassEffect"
        Me.chkGaugeGlassEffect.Size = New System.Drawing.Size(252, 21)
        Me.chkGaugeGlassEffect.TabIndex = 5
        Me.chkGaugeGlassEffect.Text = "Glass Effect:"
        '
        'UcGaugeBackFrameStyle
        '
        Me.UcGaugeBackFrameStyle.Location = New System.Drawing.Point(6, 19)
        Me.UcGaugeBackFrameStyle.Name = "UcGaugeBackFrameStyle"
        Me.UcGaugeBackFrameStyle.Nullable = False
        Me.UcGaugeBackFrameStyle.NullText = ""
        Me.UcGaugeBackFrameStyle.Size = New System.Drawing.Size(145, 42)
        Me.UcGaugeBackFrameStyle.TabIndex = 1
        Me.UcGaugeBackFrameStyle.Title = "Style"
        '
        'UcGaugeBackFrameShape
        '
        Me.UcGaugeBackFrameShape.Location = New System.Drawing.Point(3, 308)
        Me.UcGaugeBackFrameShape.Name = "UcGaugeBackFrameShape"
        Me.UcGaugeBackFrameShape.Nullable = False
        Me.UcGaugeBackFrameShape.NullText = ""
        Me.UcGaugeBackFrameShape.Size = New System.Drawing.Size(145, 42)
        Me.UcGaugeBackFrameShape.TabIndex = 3
        Me.UcGaugeBackFrameShape.Title = "Shape"
        Me.UcGaugeBackFrameShape.Visible = False
        '
        'tpGaugeBackFrame
        '
        Me.tpGaugeBackFrame.AutoScroll = True
        Me.tpGaugeBackFrame.Controls.Add(Me.gbGaugeBorder)
        Me.tpGaugeBackFrame.Controls.Add(Me.gbBackFrameFill)
        Me.tpGaugeBackFrame.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpGaugeBackFrame.Name = "tpGaugeBackFrame"
        Me.tpGaugeBackFrame.Size = New System.Drawing.Size(266, 363)
        '
        'gbGaugeBorder
        '
        Me.gbGaugeBorder.Controls.Add(Me.ucGaugeBorderColor)
        Me.gbGaugeBorder.Controls.Add(Me.gbGaugeBorderWidth)
        Me.gbGaugeBorder.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbGaugeBorder.Location = New System.Drawing.Point(0, 116)
        Me.gbGaugeBorder.Name = "gbGaugeBorder"
        Me.gbGaugeBorder.Size = New System.Drawing.Size(266, 68)
        Me.gbGaugeBorder.TabIndex = 6
        Me.gbGaugeBorder.Text = "Border"
        '
        'ucGaugeBorderColor
        '
        Me.ucGaugeBorderColor.Location = New System.Drawing.Point(157, 19)
        Me.ucGaugeBorderColor.Name = "ucGaugeBorderColor"
        Me.ucGaugeBorderColor.Size = New System.Drawing.Size(101, 42)
        Me.ucGaugeBorderColor.TabIndex = 5
        Me.ucGaugeBorderColor.Text = "Color"
        '
        'gbGaugeBorderWidth
        '
        Me.gbGaugeBorderWidth.Controls.Add(Me.neGaugeBorderWidth)
        Me.gbGaugeBorderWidth.Location = New System.Drawing.Point(6, 19)
        Me.gbGaugeBorderWidth.Name = "gbGaugeBorderWidth"
        Me.gbGaugeBorderWidth.Size = New System.Drawing.Size(145, 42)
        Me.gbGaugeBorderWidth.TabIndex = 4
        Me.gbGaugeBorderWidth.Text = "Width"
        '
        'neGaugeBorderWidth
        '
        Me.neGaugeBorderWidth.Location = New System.Drawing.Point(48, 15)
        Me.neGaugeBorderWidth.MaxValue = 30
        Me.neGaugeBorderWidth.MinValue = 0
        Me.neGaugeBorderWidth.Name = "neGaugeBorderWidth"
        Me.neGaugeBorderWidth.Size = New System.Drawing.Size(94, 21)
        Me.neGaugeBorderWidth.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.neGaugeBorderWidth.TabIndex = 8
        '
        'gbBackFrameFill
        '
        Me.gbBackFrameFill.Controls.Add(Me.ucGaugeBackFrameHatching)
        Me.gbBackFrameFill.Controls.Add(Me.ucGaugeBackFrameEndColor)
        Me.gbBackFrameFill.Controls.Add(Me.ucGaugeBackFrameGradient)
        Me.gbBackFrameFill.Controls.Add(Me.ucGaugeBackFrameFillColorBegin)
        Me.gbBackFrameFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbBackFrameFill.Location = New System.Drawing.Point(0, 0)
        Me.gbBackFrameFill.Name = "gbBackFrameFill"
        Me.gbBackFrameFill.Size = New System.Drawing.Size(266, 116)
        Me.gbBackFrameFill.TabIndex = 3
        Me.gbBackFrameFill.Text = "Fill"
        '
        'ucGaugeBackFrameHatching
        '
        Me.ucGaugeBackFrameHatching.Location = New System.Drawing.Point(6, 67)
        Me.ucGaugeBackFrameHatching.Name = "ucGaugeBackFrameHatching"
        Me.ucGaugeBackFrameHatching.Nullable = False
        Me.ucGaugeBackFrameHatching.NullText = ""
        Me.ucGaugeBackFrameHatching.Size = New System.Drawing.Size(145, 42)
        Me.ucGaugeBackFrameHatching.TabIndex = 4
        Me.ucGaugeBackFrameHatching.Title = "Hatching"
        '
        'ucGaugeBackFrameEndColor
        '
        Me.ucGaugeBackFrameEndColor.Location = New System.Drawing.Point(157, 67)
        Me.ucGaugeBackFrameEndColor.Name = "ucGaugeBackFrameEndColor"
        Me.ucGaugeBackFrameEndColor.Size = New System.Drawing.Size(101, 42)
        Me.ucGaugeBackFrameEndColor.TabIndex = 3
        Me.ucGaugeBackFrameEndColor.Text = "End Color"
        '
        'ucGaugeBackFrameGradient
        '
        Me.ucGaugeBackFrameGradient.Location = New System.Drawing.Point(6, 19)
        Me.ucGaugeBackFrameGradient.Name = "ucGaugeBackFrameGradient"
        Me.ucGaugeBackFrameGradient.Nullable = False
        Me.ucGaugeBackFrameGradient.NullText = ""
        Me.ucGaugeBackFrameGradient.Size = New System.Drawing.Size(145, 42)
        Me.ucGaugeBackFrameGradient.TabIndex = 2
        Me.ucGaugeBackFrameGradient.Title = "Gradient"
        '
        'ucGaugeBackFrameFillColorBegin
        '
        Me.ucGaugeBackFrameFillColorBegin.Location = New System.Drawing.Point(157, 19)
        Me.ucGaugeBackFrameFillColorBegin.Name = "ucGaugeBackFrameFillColorBegin"
        Me.ucGaugeBackFrameFillColorBegin.Size = New System.Drawing.Size(101, 42)
        Me.ucGaugeBackFrameFillColorBegin.TabIndex = 0
        Me.ucGaugeBackFrameFillColorBegin.Text = "Fill Color"
        '
        'tpGaugeTitle
        '
        Me.tpGaugeTitle.AutoScroll = True
        Me.tpGaugeTitle.Controls.Add(Me.propgTitle)
        Me.tpGaugeTitle.Location = New System.Drawing.Point(2, 21)
        Me.tpGaugeTitle.Name = "tpGaugeTitle"
        Me.tpGaugeTitle.Size = New System.Drawing.Size(266, 363)
        '
        'tpChartGeneral
        '
        Me.tpChartGeneral.Controls.Add(Me.gbRollingTicks)
        Me.tpChartGeneral.Controls.Add(Me.UcColorChartBackColor)
        Me.tpChartGeneral.Controls.Add(Me.UcColorChartSeries)
        Me.tpChartGeneral.Controls.Add(Me.ucChartAppearanceStyle)
        Me.tpChartGeneral.Location = New System.Drawing.Point(2, 21)
        Me.tpChartGeneral.Name = "tpChartGeneral"
        Me.tpChartGeneral.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.tpChartGeneral.Size = New System.Drawing.Size(270, 363)
        '
        'gbRollingTicks
        '
        Me.gbRollingTicks.Controls.Add(Me.lblNumberofRollingTicks)
        Me.gbRollingTicks.Controls.Add(Me.neRollingTicks)
        Me.gbRollingTicks.Controls.Add(Me.chkRollingMinMax)
        Me.gbRollingTicks.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbRollingTicks.Location = New System.Drawing.Point(0, 129)
        Me.gbRollingTicks.Name = "gbRollingTicks"
        Me.gbRollingTicks.Size = New System.Drawing.Size(270, 49)
        Me.gbRollingTicks.TabIndex = 8
        Me.gbRollingTicks.Text = "Rolling Ticks"
        '
        'lblNumberofRollingTicks
        '
        Me.lblNumberofRollingTicks.Location = New System.Drawing.Point(3, 23)
        Me.lblNumberofRollingTicks.Name = "lblNumberofRollingTicks"
        Me.lblNumberofRollingTicks.Size = New System.Drawing.Size(145, 17)
        Me.lblNumberofRollingTicks.TabIndex = 8
        Me.lblNumberofRollingTicks.Text = "Number of Rolling Ticks"
        '
        'neRollingTicks
        '
        Me.neRollingTicks.Location = New System.Drawing.Point(172, 19)
        Me.neRollingTicks.MaxValue = 2048
        Me.neRollingTicks.MinValue = 10
        Me.neRollingTicks.Name = "neRollingTicks"
        Me.neRollingTicks.Size = New System.Drawing.Size(94, 21)
        Me.neRollingTicks.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.neRollingTicks.TabIndex = 7
        '
        'chkRollingMinMax
        '
        Me.chkRollingMinMax.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRollingMinMax.Location = New System.Drawing.Point(1, 37)
        Me.chkRollingMinMax.Name = "chkRollingMinMax"
        Me.chkRollingMinMax.Size = New System.Drawing.Size(250, 20)
        Me.chkRollingMinMax.TabIndex = 6
        Me.chkRollingMinMax.Text = "Use Rolling Values for Min/Max Bounds"
        Me.chkRollingMinMax.Visible = False
        '
        'UcColorChartBackColor
        '
        Me.UcColorChartBackColor.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcColorChartBackColor.Location = New System.Drawing.Point(0, 88)
        Me.UcColorChartBackColor.Name = "UcColorChartBackColor"
        Me.UcColorChartBackColor.Size = New System.Drawing.Size(270, 41)
        Me.UcColorChartBackColor.TabIndex = 9
        Me.UcColorChartBackColor.Text = "Back Color"
        '
        'UcColorChartSeries
        '
        Me.UcColorChartSeries.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcColorChartSeries.Location = New System.Drawing.Point(0, 47)
        Me.UcColorChartSeries.Name = "UcColorChartSeries"
        Me.UcColorChartSeries.Size = New System.Drawing.Size(270, 41)
        Me.UcColorChartSeries.TabIndex = 5
        Me.UcColorChartSeries.Text = "Series Color"
        '
        'ucChartAppearanceStyle
        '
        Me.ucChartAppearanceStyle.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartAppearanceStyle.Location = New System.Drawing.Point(0, 6)
        Me.ucChartAppearanceStyle.Name = "ucChartAppearanceStyle"
        Me.ucChartAppearanceStyle.Nullable = False
        Me.ucChartAppearanceStyle.NullText = ""
        Me.ucChartAppearanceStyle.Size = New System.Drawing.Size(270, 41)
        Me.ucChartAppearanceStyle.TabIndex = 3
        Me.ucChartAppearanceStyle.Title = "Appearance Styles"
        Me.ucChartAppearanceStyle.Visible = False
        '
        'tpChartAxis
        '
        Me.tpChartAxis.Controls.Add(Me.gbChartYAxis)
        Me.tpChartAxis.Controls.Add(Me.gbChartXAxis)
        Me.tpChartAxis.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpChartAxis.Name = "tpChartAxis"
        Me.tpChartAxis.Size = New System.Drawing.Size(270, 363)
        '
        'gbChartYAxis
        '
        Me.gbChartYAxis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbChartYAxis.Controls.Add(Me.UcColorAxisYStrip)
        Me.gbChartYAxis.Controls.Add(Me.chkChartYAxisStartFromZero)
        Me.gbChartYAxis.Controls.Add(Me.chkChartYAxisGridLines)
        Me.gbChartYAxis.Controls.Add(Me.chkChartYAxisInterlacedStrips)
        Me.gbChartYAxis.Location = New System.Drawing.Point(29, 154)
        Me.gbChartYAxis.Name = "gbChartYAxis"
        Me.gbChartYAxis.Size = New System.Drawing.Size(211, 138)
        Me.gbChartYAxis.TabIndex = 11
        Me.gbChartYAxis.Text = "Y Axis"
        '
        'UcColorAxisYStrip
        '
        Me.UcColorAxisYStrip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcColorAxisYStrip.Location = New System.Drawing.Point(19, 86)
        Me.UcColorAxisYStrip.Name = "UcColorAxisYStrip"
        Me.UcColorAxisYStrip.Size = New System.Drawing.Size(186, 41)
        Me.UcColorAxisYStrip.TabIndex = 11
        Me.UcColorAxisYStrip.Text = "Interlaced Strip Color"
        '
        'chkChartYAxisStartFromZero
        '
        Me.chkChartYAxisStartFromZero.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartYAxisStartFromZero.Location = New System.Drawing.Point(19, 39)
        Me.chkChartYAxisStartFromZero.Name = "chkChartYAxisStartFromZero"
        Me.chkChartYAxisStartFromZero.Size = New System.Drawing.Size(151, 20)
        Me.chkChartYAxisStartFromZero.TabIndex = 9
        Me.chkChartYAxisStartFromZero.Text = "Start From Zero:"
        '
        'chkChartYAxisGridLines
        '
        Me.chkChartYAxisGridLines.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartYAxisGridLines.Location = New System.Drawing.Point(19, 19)
        Me.chkChartYAxisGridLines.Name = "chkChartYAxisGridLines"
        Me.chkChartYAxisGridLines.Size = New System.Drawing.Size(151, 20)
        Me.chkChartYAxisGridLines.TabIndex = 7
        Me.chkChartYAxisGridLines.Text = "Grid Lines:"
        '
        'chkChartYAxisInterlacedStrips
        '
        Me.chkChartYAxisInterlacedStrips.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartYAxisInterlacedStrips.Location = New System.Drawing.Point(19, 59)
        Me.chkChartYAxisInterlacedStrips.Name = "chkChartYAxisInterlacedStrips"
        Me.chkChartYAxisInterlacedStrips.Size = New System.Drawing.Size(151, 20)
        Me.chkChartYAxisInterlacedStrips.TabIndex = 8
        Me.chkChartYAxisInterlacedStrips.Text = "Interlaced Strips:"
        '
        'gbChartXAxis
        '
        Me.gbChartXAxis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbChartXAxis.Controls.Add(Me.chkChartXAxisSideMargin)
        Me.gbChartXAxis.Controls.Add(Me.chkChartXAxisGridLines)
        Me.gbChartXAxis.Controls.Add(Me.chkChartXAxisInterlacedStrips)
        Me.gbChartXAxis.Controls.Add(Me.UcColorAxisXStrip)
        Me.gbChartXAxis.Location = New System.Drawing.Point(29, 13)
        Me.gbChartXAxis.Name = "gbChartXAxis"
        Me.gbChartXAxis.Size = New System.Drawing.Size(211, 135)
        Me.gbChartXAxis.TabIndex = 10
        Me.gbChartXAxis.Text = "X Axis"
        '
        'chkChartXAxisSideMargin
        '
        Me.chkChartXAxisSideMargin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartXAxisSideMargin.Location = New System.Drawing.Point(19, 39)
        Me.chkChartXAxisSideMargin.Name = "chkChartXAxisSideMargin"
        Me.chkChartXAxisSideMargin.Size = New System.Drawing.Size(151, 20)
        Me.chkChartXAxisSideMargin.TabIndex = 9
        Me.chkChartXAxisSideMargin.Text = "Side Margin:"
        '
        'chkChartXAxisGridLines
        '
        Me.chkChartXAxisGridLines.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartXAxisGridLines.Location = New System.Drawing.Point(19, 19)
        Me.chkChartXAxisGridLines.Name = "chkChartXAxisGridLines"
        Me.chkChartXAxisGridLines.Size = New System.Drawing.Size(151, 20)
        Me.chkChartXAxisGridLines.TabIndex = 7
        Me.chkChartXAxisGridLines.Text = "Grid Lines:"
        '
        'chkChartXAxisInterlacedStrips
        '
        Me.chkChartXAxisInterlacedStrips.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartXAxisInterlacedStrips.Location = New System.Drawing.Point(19, 59)
        Me.chkChartXAxisInterlacedStrips.Name = "chkChartXAxisInterlacedStrips"
        Me.chkChartXAxisInterlacedStrips.Size = New System.Drawing.Size(151, 20)
        Me.chkChartXAxisInterlacedStrips.TabIndex = 8
        Me.chkChartXAxisInterlacedStrips.Text = "Interlaced Strips:"
        '
        'UcColorAxisXStrip
        '
        Me.UcColorAxisXStrip.Location = New System.Drawing.Point(19, 86)
        Me.UcColorAxisXStrip.Name = "UcColorAxisXStrip"
        Me.UcColorAxisXStrip.Size = New System.Drawing.Size(173, 41)
        Me.UcColorAxisXStrip.TabIndex = 10
        Me.UcColorAxisXStrip.Text = "Interlaced Strip Color"
        '
        'tpChartLegend
        '
        Me.tpChartLegend.Controls.Add(Me.pnlChartLegend)
        Me.tpChartLegend.Controls.Add(Me.chkChartLegendVisible)
        Me.tpChartLegend.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpChartLegend.Name = "tpChartLegend"
        Me.tpChartLegend.Size = New System.Drawing.Size(270, 363)
        '
        'pnlChartLegend
        '
        Me.pnlChartLegend.Controls.Add(Me.chkChartLegendInsidePlotArea)
        Me.pnlChartLegend.Controls.Add(Me.ucChartLegendAlignment)
        Me.pnlChartLegend.Controls.Add(Me.ucChartLegendDocking)
        Me.pnlChartLegend.Controls.Add(Me.ucChartLegendStyle)
        Me.pnlChartLegend.Location = New System.Drawing.Point(1, 29)
        Me.pnlChartLegend.Name = "pnlChartLegend"
        Me.pnlChartLegend.Size = New System.Drawing.Size(268, 209)
        Me.pnlChartLegend.TabIndex = 9
        Me.pnlChartLegend.Visible = False
        '
        'chkChartLegendInsidePlotArea
        '
        Me.chkChartLegendInsidePlotArea.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartLegendInsidePlotArea.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkChartLegendInsidePlotArea.Location = New System.Drawing.Point(0, 123)
        Me.chkChartLegendInsidePlotArea.Name = "chkChartLegendInsidePlotArea"
        Me.chkChartLegendInsidePlotArea.Size = New System.Drawing.Size(268, 20)
        Me.chkChartLegendInsidePlotArea.TabIndex = 9
        Me.chkChartLegendInsidePlotArea.Text = "Legend Inside Plot Area:"
        '
        'ucChartLegendAlignment
        '
        Me.ucChartLegendAlignment.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartLegendAlignment.Location = New System.Drawing.Point(0, 82)
        Me.ucChartLegendAlignment.Name = "ucChartLegendAlignment"
        Me.ucChartLegendAlignment.Nullable = False
        Me.ucChartLegendAlignment.NullText = ""
        Me.ucChartLegendAlignment.Size = New System.Drawing.Size(268, 41)
        Me.ucChartLegendAlignment.TabIndex = 12
        Me.ucChartLegendAlignment.Title = "Alignment"
        '
        'ucChartLegendDocking
        '
        Me.ucChartLegendDocking.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartLegendDocking.Location = New System.Drawing.Point(0, 41)
        Me.ucChartLegendDocking.Name = "ucChartLegendDocking"
        Me.ucChartLegendDocking.Nullable = False
        Me.ucChartLegendDocking.NullText = ""
        Me.ucChartLegendDocking.Size = New System.Drawing.Size(268, 41)
        Me.ucChartLegendDocking.TabIndex = 11
        Me.ucChartLegendDocking.Title = "Docking"
        '
        'ucChartLegendStyle
        '
        Me.ucChartLegendStyle.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartLegendStyle.Location = New System.Drawing.Point(0, 0)
        Me.ucChartLegendStyle.Name = "ucChartLegendStyle"
        Me.ucChartLegendStyle.Nullable = False
        Me.ucChartLegendStyle.NullText = ""
        Me.ucChartLegendStyle.Size = New System.Drawing.Size(268, 41)
        Me.ucChartLegendStyle.TabIndex = 10
        Me.ucChartLegendStyle.Title = "Style"
        '
        'chkChartLegendVisible
        '
        Me.chkChartLegendVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartLegendVisible.Location = New System.Drawing.Point(3, 3)
        Me.chkChartLegendVisible.Name = "chkChartLegendVisible"
        Me.chkChartLegendVisible.Size = New System.Drawing.Size(107, 20)
        Me.chkChartLegendVisible.TabIndex = 8
        Me.chkChartLegendVisible.Text = "Legend Visibility:"
        '
        'tpChartPoints
        '
        Me.tpChartPoints.Controls.Add(Me.pnlChartPoints)
        Me.tpChartPoints.Controls.Add(Me.chkChartPointsVisible)
        Me.tpChartPoints.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpChartPoints.Name = "tpChartPoints"
        Me.tpChartPoints.Size = New System.Drawing.Size(270, 363)
        '
        'pnlChartPoints
        '
        Me.pnlChartPoints.Controls.Add(Me.ucChartPointsPosition)
        Me.pnlChartPoints.Controls.Add(Me.gbPointAngle)
        Me.pnlChartPoints.Controls.Add(Me.UcColorChartPoint)
        Me.pnlChartPoints.Controls.Add(Me.UcFontChartPoint)
        Me.pnlChartPoints.Location = New System.Drawing.Point(1, 29)
        Me.pnlChartPoints.Name = "pnlChartPoints"
        Me.pnlChartPoints.Size = New System.Drawing.Size(268, 203)
        Me.pnlChartPoints.TabIndex = 10
        Me.pnlChartPoints.Visible = False
        '
        'ucChartPointsPosition
        '
        Me.ucChartPointsPosition.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartPointsPosition.Location = New System.Drawing.Point(0, 123)
        Me.ucChartPointsPosition.Name = "ucChartPointsPosition"
        Me.ucChartPointsPosition.Nullable = True
        Me.ucChartPointsPosition.NullText = "Auto"
        Me.ucChartPointsPosition.Size = New System.Drawing.Size(268, 41)
        Me.ucChartPointsPosition.TabIndex = 13
        Me.ucChartPointsPosition.Title = "Position"
        Me.ucChartPointsPosition.Visible = False
        '
        'gbPointAngle
        '
        Me.gbPointAngle.Controls.Add(Me.neChartPointsAngle)
        Me.gbPointAngle.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbPointAngle.Location = New System.Drawing.Point(0, 82)
        Me.gbPointAngle.Name = "gbPointAngle"
        Me.gbPointAngle.Size = New System.Drawing.Size(268, 41)
        Me.gbPointAngle.TabIndex = 5
        Me.gbPointAngle.Text = "Angle"
        '
        'neChartPointsAngle
        '
        Me.neChartPointsAngle.Dock = System.Windows.Forms.DockStyle.Left
        Me.neChartPointsAngle.Location = New System.Drawing.Point(3, 16)
        Me.neChartPointsAngle.MaxValue = 90
        Me.neChartPointsAngle.MinValue = -90
        Me.neChartPointsAngle.Name = "neChartPointsAngle"
        Me.neChartPointsAngle.Size = New System.Drawing.Size(101, 21)
        Me.neChartPointsAngle.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.neChartPointsAngle.TabIndex = 3
        '
        'UcColorChartPoint
        '
        Me.UcColorChartPoint.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcColorChartPoint.Location = New System.Drawing.Point(0, 41)
        Me.UcColorChartPoint.Name = "UcColorChartPoint"
        Me.UcColorChartPoint.Size = New System.Drawing.Size(268, 41)
        Me.UcColorChartPoint.TabIndex = 4
        Me.UcColorChartPoint.Text = "Color"
        '
        'UcFontChartPoint
        '
        Me.UcFontChartPoint.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcFontChartPoint.Location = New System.Drawing.Point(0, 0)
        Me.UcFontChartPoint.Name = "UcFontChartPoint"
        Me.UcFontChartPoint.Padding = New System.Windows.Forms.Padding(1)
        Me.UcFontChartPoint.Size = New System.Drawing.Size(268, 41)
        Me.UcFontChartPoint.TabIndex = 1
        '
        'chkChartPointsVisible
        '
        Me.chkChartPointsVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkChartPointsVisible.Location = New System.Drawing.Point(3, 3)
        Me.chkChartPointsVisible.Name = "chkChartPointsVisible"
        Me.chkChartPointsVisible.Size = New System.Drawing.Size(135, 20)
        Me.chkChartPointsVisible.TabIndex = 9
        Me.chkChartPointsVisible.Text = "Display Point Labels:"
        '
        'tpChartTitle
        '
        Me.tpChartTitle.AutoScroll = True
        Me.tpChartTitle.Controls.Add(Me.ucChartTitleAlignment)
        Me.tpChartTitle.Controls.Add(Me.ucChartTitleDocking)
        Me.tpChartTitle.Controls.Add(Me.UcFontChartTitle)
        Me.tpChartTitle.Controls.Add(Me.UcColorChartTitle)
        Me.tpChartTitle.Controls.Add(Me.gbChartTitleText)
        Me.tpChartTitle.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpChartTitle.Name = "tpChartTitle"
        Me.tpChartTitle.Size = New System.Drawing.Size(270, 363)
        '
        'ucChartTitleAlignment
        '
        Me.ucChartTitleAlignment.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartTitleAlignment.Location = New System.Drawing.Point(0, 164)
        Me.ucChartTitleAlignment.Name = "ucChartTitleAlignment"
        Me.ucChartTitleAlignment.Nullable = False
        Me.ucChartTitleAlignment.NullText = ""
        Me.ucChartTitleAlignment.Size = New System.Drawing.Size(270, 41)
        Me.ucChartTitleAlignment.TabIndex = 12
        Me.ucChartTitleAlignment.Title = "Alignment"
        '
        'ucChartTitleDocking
        '
        Me.ucChartTitleDocking.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucChartTitleDocking.Location = New System.Drawing.Point(0, 123)
        Me.ucChartTitleDocking.Name = "ucChartTitleDocking"
        Me.ucChartTitleDocking.Nullable = False
        Me.ucChartTitleDocking.NullText = ""
        Me.ucChartTitleDocking.Size = New System.Drawing.Size(270, 41)
        Me.ucChartTitleDocking.TabIndex = 11
        Me.ucChartTitleDocking.Title = "Docking"
        '
        'UcFontChartTitle
        '
        Me.UcFontChartTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcFontChartTitle.Location = New System.Drawing.Point(0, 82)
        Me.UcFontChartTitle.Name = "UcFontChartTitle"
        Me.UcFontChartTitle.Padding = New System.Windows.Forms.Padding(1)
        Me.UcFontChartTitle.Size = New System.Drawing.Size(270, 41)
        Me.UcFontChartTitle.TabIndex = 9
        '
        'UcColorChartTitle
        '
        Me.UcColorChartTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcColorChartTitle.Location = New System.Drawing.Point(0, 41)
        Me.UcColorChartTitle.Name = "UcColorChartTitle"
        Me.UcColorChartTitle.Size = New System.Drawing.Size(270, 41)
        Me.UcColorChartTitle.TabIndex = 8
        Me.UcColorChartTitle.Text = "Color"
        '
        'gbChartTitleText
        '
        Me.gbChartTitleText.Controls.Add(Me.txtChartTitleText)
        Me.gbChartTitleText.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbChartTitleText.Location = New System.Drawing.Point(0, 0)
        Me.gbChartTitleText.Name = "gbChartTitleText"
        Me.gbChartTitleText.Size = New System.Drawing.Size(270, 41)
        Me.gbChartTitleText.TabIndex = 7
        Me.gbChartTitleText.Text = "Text"
        '
        'txtChartTitleText
        '
        Me.txtChartTitleText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtChartTitleText.Location = New System.Drawing.Point(3, 16)
        Me.txtChartTitleText.Name = "txtChartTitleText"
        Me.txtChartTitleText.Size = New System.Drawing.Size(264, 21)
        Me.txtChartTitleText.TabIndex = 0
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.grdMainPIDs)
        Me.UltraTabPageControl1.Controls.Add(Me.chkMainShowNotSupported)
        Me.UltraTabPageControl1.Controls.Add(Me.cboPIDs)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(602, 386)
        '
        'grdMainPIDs
        '
        Appearance139.BackColor = System.Drawing.SystemColors.Window
        Appearance139.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdMainPIDs.DisplayLayout.Appearance = Appearance139
        Me.grdMainPIDs.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridColumn5.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        UltraGridColumn5.Header.VisiblePosition = 0
        UltraGridColumn6.EditorControl = Me.cboPIDs
        UltraGridColumn6.Header.VisiblePosition = 1
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn5, UltraGridColumn6})
        Me.grdMainPIDs.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.grdMainPIDs.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdMainPIDs.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance58.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.grdMainPIDs.DisplayLayout.GroupByBox.Appearance = Appearance58
        Appearance70.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdMainPIDs.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance70
        Me.grdMainPIDs.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdMainPIDs.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.grdMainPIDs.DisplayLayout.MaxColScrollRegions = 1
        Me.grdMainPIDs.DisplayLayout.MaxRowScrollRegions = 1
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdMainPIDs.DisplayLayout.Override.ActiveCellAppearance = Appearance10
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdMainPIDs.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.grdMainPIDs.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.grdMainPIDs.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdMainPIDs.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdMainPIDs.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.grdMainPIDs.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.grdMainPIDs.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False
        Me.grdMainPIDs.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.grdMainPIDs.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdMainPIDs.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance48.BackColor = System.Drawing.SystemColors.Window
        Me.grdMainPIDs.DisplayLayout.Override.CardAreaAppearance = Appearance48
        Appearance62.BorderColor = System.Drawing.Color.Silver
        Appearance62.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdMainPIDs.DisplayLayout.Override.CellAppearance = Appearance62
        Me.grdMainPIDs.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdMainPIDs.DisplayLayout.Override.CellPadding = 0
        Appearance28.BackColor = System.Drawing.SystemColors.Control
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.grdMainPIDs.DisplayLayout.Override.GroupByRowAppearance = Appearance28
        Appearance7.TextHAlignAsString = "Left"
        Me.grdMainPIDs.DisplayLayout.Override.HeaderAppearance = Appearance7
        Me.grdMainPIDs.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Me.grdMainPIDs.DisplayLayout.Override.RowAppearance = Appearance3
        Me.grdMainPIDs.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdMainPIDs.DisplayLayout.Override.TemplateAddRowAppearance = Appearance4
        Me.grdMainPIDs.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdMainPIDs.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdMainPIDs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMainPIDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grdMainPIDs.Location = New System.Drawing.Point(0, 0)
        Me.grdMainPIDs.Name = "grdMainPIDs"
        Me.grdMainPIDs.Size = New System.Drawing.Size(602, 366)
        Me.grdMainPIDs.TabIndex = 24
        Me.grdMainPIDs.Text = "UltraGrid1"
        '
        'chkMainShowNotSupported
        '
        Appearance8.TextHAlignAsString = "Right"
        Me.chkMainShowNotSupported.Appearance = Appearance8
        Me.chkMainShowNotSupported.BackColor = System.Drawing.Color.Transparent
        Me.chkMainShowNotSupported.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMainShowNotSupported.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkMainShowNotSupported.Location = New System.Drawing.Point(0, 366)
        Me.chkMainShowNotSupported.Name = "chkMainShowNotSupported"
        Me.chkMainShowNotSupported.Size = New System.Drawing.Size(602, 20)
        Me.chkMainShowNotSupported.TabIndex = 26
        Me.chkMainShowNotSupported.Text = "Show Not Supported"
        '
        'tpGauge
        '
        Me.tpGauge.Controls.Add(Me.pnlGauge)
        Me.tpGauge.Controls.Add(Me.tcGaugeMain)
        Me.tpGauge.Location = New System.Drawing.Point(0, 0)
        Me.tpGauge.Name = "tpGauge"
        Me.tpGauge.Size = New System.Drawing.Size(602, 386)
        '
        'pnlGauge
        '
        Me.pnlGauge.AutoScroll = True
        Me.pnlGauge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGauge.Location = New System.Drawing.Point(270, 0)
        Me.pnlGauge.Name = "pnlGauge"
        Me.pnlGauge.Size = New System.Drawing.Size(332, 386)
        Me.pnlGauge.TabIndex = 1
        '
        'tcGaugeMain
        '
        Me.tcGaugeMain.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.tcGaugeMain.Controls.Add(Me.tpGaugeGeneral)
        Me.tcGaugeMain.Controls.Add(Me.tpGaugeBackFrame)
        Me.tcGaugeMain.Controls.Add(Me.tpGaugeTitle)
        Me.tcGaugeMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.tcGaugeMain.Location = New System.Drawing.Point(0, 0)
        Me.tcGaugeMain.Name = "tcGaugeMain"
        Me.tcGaugeMain.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.tcGaugeMain.Size = New System.Drawing.Size(270, 386)
        Me.tcGaugeMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Outlook
        Me.tcGaugeMain.TabIndex = 0
        UltraTab15.Key = "General"
        UltraTab15.TabPage = Me.tpGaugeGeneral
        UltraTab15.Text = "General"
        UltraTab16.Key = "BackFrame"
        UltraTab16.TabPage = Me.tpGaugeBackFrame
        UltraTab16.Text = "Back Frame"
        UltraTab17.Key = "Title"
        UltraTab17.TabPage = Me.tpGaugeTitle
        UltraTab17.Text = "Title"
        Me.tcGaugeMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab15, UltraTab16, UltraTab17})
        '
        'UltraTabSharedControlsPage3
        '
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(266, 363)
        '
        'tpChart
        '
        Me.tpChart.Controls.Add(Me.pnlChart)
        Me.tpChart.Controls.Add(Me.tcChartMain)
        Me.tpChart.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpChart.Name = "tpChart"
        Me.tpChart.Size = New System.Drawing.Size(602, 386)
        '
        'pnlChart
        '
        Me.pnlChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChart.Location = New System.Drawing.Point(274, 0)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(328, 386)
        Me.pnlChart.TabIndex = 3
        '
        'tcChartMain
        '
        Me.tcChartMain.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tcChartMain.Controls.Add(Me.tpChartGeneral)
        Me.tcChartMain.Controls.Add(Me.tpChartAxis)
        Me.tcChartMain.Controls.Add(Me.tpChartLegend)
        Me.tcChartMain.Controls.Add(Me.tpChartPoints)
        Me.tcChartMain.Controls.Add(Me.tpChartTitle)
        Me.tcChartMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.tcChartMain.Location = New System.Drawing.Point(0, 0)
        Me.tcChartMain.Name = "tcChartMain"
        Me.tcChartMain.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tcChartMain.Size = New System.Drawing.Size(274, 386)
        Me.tcChartMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Outlook
        Me.tcChartMain.TabIndex = 7
        UltraTab18.Key = "General"
        UltraTab18.TabPage = Me.tpChartGeneral
        UltraTab18.Text = "General"
        UltraTab2.Key = "Axis"
        UltraTab2.TabPage = Me.tpChartAxis
        UltraTab2.Text = "Axis"
        UltraTab3.Key = "Legend"
        UltraTab3.TabPage = Me.tpChartLegend
        UltraTab3.Text = "Legend"
        UltraTab4.Key = "Points"
        UltraTab4.TabPage = Me.tpChartPoints
        UltraTab4.Text = "Points"
        UltraTab5.Key = "Title"
        UltraTab5.TabPage = Me.tpChartTitle
        UltraTab5.Text = "Title"
        Me.tcChartMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab18, UltraTab2, UltraTab3, UltraTab4, UltraTab5})
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(270, 363)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Controls.Add(Me.btnFinish)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(20, 399)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(602, 42)
        Me.Panel1.TabIndex = 1
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(385, 6)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(59, 30)
        Me.btnBack.TabIndex = 5
        Me.btnBack.Text = "&Back"
        Me.btnBack.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(450, 6)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(59, 30)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "&Next"
        Me.btnNext.Visible = False
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFinish.Location = New System.Drawing.Point(530, 6)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(59, 30)
        Me.btnFinish.TabIndex = 3
        Me.btnFinish.Text = "&Finish"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(3, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(59, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(20, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(602, 13)
        Me.pnlTop.TabIndex = 2
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tcMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tcMain.Controls.Add(Me.tpGauge)
        Me.tcMain.Controls.Add(Me.tpChart)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Location = New System.Drawing.Point(20, 13)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tcMain.Size = New System.Drawing.Size(602, 386)
        Me.tcMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard
        Me.tcMain.StyleSetName = "Wizard"
        Me.tcMain.TabIndex = 3
        UltraTab13.Key = "PIDs"
        UltraTab13.TabPage = Me.UltraTabPageControl1
        UltraTab13.Text = "PIDs"
        UltraTab13.Visible = False
        UltraTab6.Key = "Gauge"
        UltraTab6.TabPage = Me.tpGauge
        UltraTab6.Text = "Gauge"
        UltraTab1.Key = "Chart"
        UltraTab1.TabPage = Me.tpChart
        UltraTab1.Text = "Chart"
        Me.tcMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab13, UltraTab6, UltraTab1})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(602, 386)
        '
        'propgTitle
        '
        Me.propgTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propgTitle.Location = New System.Drawing.Point(0, 0)
        Me.propgTitle.Name = "propgTitle"
        Me.propgTitle.Size = New System.Drawing.Size(266, 363)
        Me.propgTitle.TabIndex = 1
        '
        'ChartGaugePreferencesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 446)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(350, 250)
        Me.Name = "frmChartGaugePreferences"
        Me.Padding = New System.Windows.Forms.Padding(20, 0, 20, 5)
        Me.Text = "Preferences"
        CType(Me.cboPIDs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGaugeGeneral.ResumeLayout(False)
        CType(Me.gbGaugeBackgroundFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeBackgroundFill.ResumeLayout(False)
        CType(Me.gbGaugeBackFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeBackFrame.ResumeLayout(False)
        CType(Me.gbGaugeStartAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeStartAngle.ResumeLayout(False)
        Me.gbGaugeStartAngle.PerformLayout()
        CType(Me.neGaugeStartAngle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGaugeBackFrameShadow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeBackFrameShadow.ResumeLayout(False)
        Me.gbGaugeBackFrameShadow.PerformLayout()
        CType(Me.neGaugeBackFrameShadow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGaugeBackFrameWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeBackFrameWidth.ResumeLayout(False)
        Me.gbGaugeBackFrameWidth.PerformLayout()
        CType(Me.neGaugeBackFrameWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGaugeBackFrame.ResumeLayout(False)
        CType(Me.gbGaugeBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeBorder.ResumeLayout(False)
        CType(Me.gbGaugeBorderWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGaugeBorderWidth.ResumeLayout(False)
        Me.gbGaugeBorderWidth.PerformLayout()
        CType(Me.neGaugeBorderWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbBackFrameFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackFrameFill.ResumeLayout(False)
        Me.tpGaugeTitle.ResumeLayout(False)
        Me.tpChartGeneral.ResumeLayout(False)
        CType(Me.gbRollingTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRollingTicks.ResumeLayout(False)
        Me.gbRollingTicks.PerformLayout()
        CType(Me.neRollingTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpChartAxis.ResumeLayout(False)
        CType(Me.gbChartYAxis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbChartYAxis.ResumeLayout(False)
        CType(Me.gbChartXAxis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbChartXAxis.ResumeLayout(False)
        Me.tpChartLegend.ResumeLayout(False)
        Me.pnlChartLegend.ResumeLayout(False)
        Me.tpChartPoints.ResumeLayout(False)
        Me.pnlChartPoints.ResumeLayout(False)
        CType(Me.gbPointAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPointAngle.ResumeLayout(False)
        Me.gbPointAngle.PerformLayout()
        CType(Me.neChartPointsAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpChartTitle.ResumeLayout(False)
        CType(Me.gbChartTitleText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbChartTitleText.ResumeLayout(False)
        Me.gbChartTitleText.PerformLayout()
        CType(Me.txtChartTitleText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.grdMainPIDs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGauge.ResumeLayout(False)
        CType(Me.tcGaugeMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcGaugeMain.ResumeLayout(False)
        Me.tpChart.ResumeLayout(False)
        CType(Me.tcChartMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcChartMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnFinish As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents tcMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnNext As Infragistics.Win.Misc.UltraButton
    Friend WithEvents tpGauge As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdMainPIDs As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cboPIDs As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents chkMainShowNotSupported As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents tpChart As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlChart As System.Windows.Forms.Panel
    Friend WithEvents tcChartMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tpChartGeneral As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tpChartAxis As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents gbChartXAxis As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkChartXAxisSideMargin As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkChartXAxisGridLines As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkChartXAxisInterlacedStrips As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents tpChartLegend As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents gbChartYAxis As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkChartYAxisStartFromZero As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkChartYAxisGridLines As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkChartYAxisInterlacedStrips As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents pnlChartLegend As System.Windows.Forms.Panel
    Friend WithEvents chkChartLegendVisible As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkChartLegendInsidePlotArea As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents tpChartPoints As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlChartPoints As System.Windows.Forms.Panel
    Friend WithEvents chkChartPointsVisible As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UcFontChartPoint As Garleno.FontPickerControl
    Friend WithEvents neChartPointsAngle As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UcColorChartPoint As Garleno.ColorPickerControl
    Friend WithEvents gbPointAngle As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents tpChartTitle As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UcFontChartTitle As Garleno.FontPickerControl
    Friend WithEvents UcColorChartTitle As Garleno.ColorPickerControl
    Friend WithEvents gbChartTitleText As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents txtChartTitleText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ucChartTitleAlignment As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucChartTitleDocking As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucChartAppearanceStyle As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucChartLegendAlignment As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucChartLegendDocking As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucChartLegendStyle As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucChartPointsPosition As Garleno.ucChartGaugeSelectType
    Friend WithEvents UcColorChartSeries As Garleno.ColorPickerControl
    Friend WithEvents gbRollingTicks As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents neRollingTicks As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents chkRollingMinMax As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblNumberofRollingTicks As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UcColorChartBackColor As Garleno.ColorPickerControl
    Friend WithEvents UcColorAxisXStrip As Garleno.ColorPickerControl
    Friend WithEvents UcColorAxisYStrip As Garleno.ColorPickerControl
    Friend WithEvents tcGaugeMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tpGaugeGeneral As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tpGaugeBackFrame As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlGauge As System.Windows.Forms.Panel
    Friend WithEvents gbBackFrameFill As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ucGaugeBackFrameHatching As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucGaugeBackFrameEndColor As Garleno.ColorPickerControl
    Friend WithEvents ucGaugeBackFrameGradient As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucGaugeBackFrameFillColorBegin As Garleno.ColorPickerControl
    Friend WithEvents gbGaugeBackgroundFill As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ucGaugeBackgroundHatching As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucGaugeBackgroundEndColor As Garleno.ColorPickerControl
    Friend WithEvents ucGaugeBackgroundGradient As Garleno.ucChartGaugeSelectType
    Friend WithEvents ucGaugeBackgroundFillColor As Garleno.ColorPickerControl
    Friend WithEvents gbGaugeStartAngle As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents neGaugeStartAngle As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents tpGaugeTitle As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents gbGaugeBackFrame As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents gbGaugeBackFrameShadow As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents neGaugeBackFrameShadow As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents gbGaugeBackFrameWidth As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents neGaugeBackFrameWidth As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents chkGaugeGlassEffect As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UcGaugeBackFrameStyle As Garleno.ucChartGaugeSelectType
    Friend WithEvents UcGaugeBackFrameShape As Garleno.ucChartGaugeSelectType
    Friend WithEvents gbGaugeBorder As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ucGaugeBorderColor As Garleno.ColorPickerControl
    Friend WithEvents gbGaugeBorderWidth As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents neGaugeBorderWidth As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents propgTitle As System.Windows.Forms.PropertyGrid
End Class
