Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl

Partial Public Class frmMain

    Friend WithEvents FreezeFramePrintButton As Infragistics.Win.Misc.UltraButton

    ''' <summary>
    ''' Creates the main window's controls: the menu bar and toolbar, the status bar and the tabs
    ''' with their grids, gauges and charts. The grids are bound to their tables here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Components = New System.ComponentModel.Container()
        Me.ToolbarsManager = New UltraToolbarsManager(Me.Components)
        Me.FillPanel = New System.Windows.Forms.Panel()
        Me.LeftDockArea = New UltraToolbarsDockArea()
        Me.RightDockArea = New UltraToolbarsDockArea()
        Me.TopDockArea = New UltraToolbarsDockArea()
        Me.BottomDockArea = New UltraToolbarsDockArea()
        Me.StatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.MainTabs = New UltraTabControl()
        Me.ToolTipManager = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager()
        Me.MainTab = New UltraTabPageControl()
        Me.MainPidGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.AllSupportedCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ShowNotSupportedCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.GaugesTab = New UltraTabPageControl()
        Me.ChartsTab = New UltraTabPageControl()
        Me.DataLogTab = New UltraTabPageControl()
        Me.DataLogGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.DataLogBottomPanel = New System.Windows.Forms.Panel()
        Me.DataLogSaveButton = New Infragistics.Win.Misc.UltraButton()
        Me.DataLogClearButton = New Infragistics.Win.Misc.UltraButton()
        Me.DirectFileCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.DataLogTimeStampLabel = New System.Windows.Forms.Label()
        Me.DataLogTimeStampCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TroubleCodesTab = New UltraTabPageControl()
        Me.TroubleCodesLeftPanel = New System.Windows.Forms.Panel()
        Me.TroubleCodesMilPicture = New System.Windows.Forms.PictureBox()
        Me.DtcCountLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.DtcCountTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.PendingDtcCountLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.PendingDtcCountTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.DtcRefreshButton = New Infragistics.Win.Misc.UltraButton()
        Me.PendingDtcRefreshButton = New Infragistics.Win.Misc.UltraButton()
        Me.DtcClearButton = New Infragistics.Win.Misc.UltraButton()
        Me.TroubleCodesSplitter = New System.Windows.Forms.SplitContainer()
        Me.DtcsGroupBox = New Infragistics.Win.Misc.UltraGroupBox()
        Me.CurrentDtcGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.PendingDtcsGroupBox = New Infragistics.Win.Misc.UltraGroupBox()
        Me.PendingDtcGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.FreezeFrameTab = New UltraTabPageControl()
        Me.FreezeFrameTopPanel = New System.Windows.Forms.Panel()
        Me.FreezeFrameNumberLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.FreezeFrameNumberEditor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.FreezeFrameReadButton = New Infragistics.Win.Misc.UltraButton()
        Me.FreezeFramePrintButton = New Infragistics.Win.Misc.UltraButton()
        Me.FreezeFrameDtcFaultLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.FreezeFrameDtcLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.FreezeFrameDtcDescriptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.FreezeFrameGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.TestingTab = New UltraTabPageControl()
        Me.TestingSplitter = New System.Windows.Forms.SplitContainer()
        Me.ContinuousTestGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.NonContinuousTestGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.TestingBottomPanel = New System.Windows.Forms.Panel()
        Me.MonitorStatusCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TestingRefreshButton = New Infragistics.Win.Misc.UltraButton()
        Me.ObdTypeCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.ObdTypeLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.O2SensorsTab = New UltraTabPageControl()
        Me.O2SensorTopPanel = New System.Windows.Forms.Panel()
        Me.O2SensorCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.O2SensorTestReadButton = New Infragistics.Win.Misc.UltraButton()
        Me.O2SensorTestResultsLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.O2SensorsGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.QuarterMileTab = New UltraTabPageControl()
        Me.QuarterMileTimeGauge = New Dundas.Gauges.WinControl.GaugeContainer()
        Me.QuarterMileSpeedGauge = New Dundas.Gauges.WinControl.GaugeContainer()
        Me.QuarterMileRightPanel = New System.Windows.Forms.Panel()
        Me.QuarterMileTimesGroupBox = New Infragistics.Win.Misc.UltraGroupBox()
        Me.CurrentSpeedCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.CurrentSpeedLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter60TimeCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter60TimeLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter8TimeCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter8TimeLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter8SpeedCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter8SpeedLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter4TimeCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter4TimeLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter4SpeedCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.Quarter4SpeedLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.QuarterMileStartButton = New Infragistics.Win.Misc.UltraButton()
        Me.DynoTab = New UltraTabPageControl()
        Me.DynoChart = New Dundas.Charting.WinControl.Chart()
        Me.DynoRightPanel = New System.Windows.Forms.Panel()
        Me.DynoDataGroupBox = New Infragistics.Win.Misc.UltraGroupBox()
        Me.DynoWeightCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.DynoWeightEditor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.DynoWeightUnitCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TireWidthCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.TireWidthTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.AspectRatioCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.AspectRatioTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.WheelDiameterCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.WheelDiameterTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.HorsepowerCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.HorsepowerLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.TorqueCaptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.TorqueLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.DynoStartButton = New Infragistics.Win.Misc.UltraButton()
        Me.TerminalTab = New UltraTabPageControl()
        Me.TerminalTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TerminalBottomPanel = New System.Windows.Forms.Panel()
        Me.TerminalSendTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TerminalSendButton = New Infragistics.Win.Misc.UltraButton()
        Me.ToolbarsManager.BeginInit()
        Me.MainTabs.BeginInit()
        Me.FillPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolbarsManager
        '
        Me.ToolbarsManager.DockWithinContainer = Me
        Dim mnuFile As New PopupMenuTool("mnuFile")
        mnuFile.SharedProps.Caption = "&File"
        Dim mnuConnect As New ButtonTool("mnuConnect")
        mnuConnect.SharedProps.Caption = "&Connect"
        Dim mnuDisconnect As New ButtonTool("mnuDisconnect")
        mnuDisconnect.SharedProps.Caption = "&Disconnect"
        Dim mnuReaderSettings As New ButtonTool("mnuReaderSettings")
        mnuReaderSettings.SharedProps.Caption = "&Reader Settings..."
        Dim mnuGarlenoOnline As New ButtonTool("mnuGarlenoOnline")
        mnuGarlenoOnline.SharedProps.Caption = "Garleno &Online..."
        Dim mnuExit As New ButtonTool("mnuExit")
        mnuExit.SharedProps.Caption = "E&xit"
        Dim mnuScan As New PopupMenuTool("mnuScan")
        mnuScan.SharedProps.Caption = "&Scan"
        Dim mnuScanStart As New ButtonTool("mnuScanStart")
        mnuScanStart.SharedProps.Caption = "&Start Scan"
        Dim mnuScanPause As New ButtonTool("mnuScanPause")
        mnuScanPause.SharedProps.Caption = "&Pause Scan"
        Dim mnuScanStop As New ButtonTool("mnuScanStop")
        mnuScanStop.SharedProps.Caption = "S&top Scan"
        Dim mnuTabMainCheckAllSupported As New StateButtonTool("mnuTabMainCheckAllSupported")
        mnuTabMainCheckAllSupported.SharedProps.Caption = "Check &All Supported PIDs"
        Dim mnuTabMainShowNotSupported As New StateButtonTool("mnuTabMainShowNotSupported")
        mnuTabMainShowNotSupported.SharedProps.Caption = "Show &Not Supported PIDs"
        Dim mnuDataLog As New PopupMenuTool("mnuDataLog")
        mnuDataLog.SharedProps.Caption = "&Data Log"
        Dim mnuDataLogStart As New ButtonTool("mnuDataLogStart")
        mnuDataLogStart.SharedProps.Caption = "&Start Data Log"
        Dim mnuDataLogPause As New ButtonTool("mnuDataLogPause")
        mnuDataLogPause.SharedProps.Caption = "&Pause Data Log"
        Dim mnuDataLogStop As New ButtonTool("mnuDataLogStop")
        mnuDataLogStop.SharedProps.Caption = "S&top Data Log"
        Dim mnuDataLogSave As New ButtonTool("mnuDataLogSave")
        mnuDataLogSave.SharedProps.Caption = "Sa&ve Data Log..."
        Dim mnuDataLogClear As New ButtonTool("mnuDataLogClear")
        mnuDataLogClear.SharedProps.Caption = "&Clear Data Log"
        Dim mnuDataLogPrint As New ButtonTool("mnuDataLogPrint")
        mnuDataLogPrint.SharedProps.Caption = "P&rint Data Log..."
        Dim mnuDataLogTimeStamp As New ComboBoxTool("mnuDataLogTimeStamp")
        mnuDataLogTimeStamp.SharedProps.Caption = "&Time Stamp"
        mnuDataLogTimeStamp.Items.Add(CShort(0), "Date and Time")
        mnuDataLogTimeStamp.Items.Add(CShort(1), "File Time")
        mnuDataLogTimeStamp.Items.Add(CShort(2), "Ticks Since Start")
        mnuDataLogTimeStamp.Items.Add(CShort(3), "Seconds Since Start")
        Dim mnuGauges As New PopupMenuTool("mnuGauges")
        mnuGauges.SharedProps.Caption = "&Gauges"
        Dim mnuAddGauge As New ButtonTool("mnuAddGauge")
        mnuAddGauge.SharedProps.Caption = "&Add Gauge..."
        Dim mnuRemoveGauge As New ButtonTool("mnuRemoveGauge")
        mnuRemoveGauge.SharedProps.Caption = "&Remove Gauge"
        mnuRemoveGauge.SharedProps.Enabled = False
        Dim mnuGaugeProperties As New ButtonTool("mnuGaugeProperties")
        mnuGaugeProperties.SharedProps.Caption = "&Properties..."
        mnuGaugeProperties.SharedProps.Enabled = False
        Dim mnuGaugePrint As New ButtonTool("mnuGaugePrint")
        mnuGaugePrint.SharedProps.Caption = "Pr&int Gauge..."
        mnuGaugePrint.SharedProps.Enabled = False
        Dim mnuGaugeSaveAsImage As New ButtonTool("mnuGaugeSaveAsImage")
        mnuGaugeSaveAsImage.SharedProps.Caption = "&Save as Image..."
        mnuGaugeSaveAsImage.SharedProps.Enabled = False
        Dim mnuCharts As New PopupMenuTool("mnuCharts")
        mnuCharts.SharedProps.Caption = "&Charts"
        Dim mnuAddChart As New ButtonTool("mnuAddChart")
        mnuAddChart.SharedProps.Caption = "&Add Chart..."
        Dim mnuRemoveChart As New ButtonTool("mnuRemoveChart")
        mnuRemoveChart.SharedProps.Caption = "&Remove Chart"
        mnuRemoveChart.SharedProps.Enabled = False
        Dim mnuChartProperties As New ButtonTool("mnuChartProperties")
        mnuChartProperties.SharedProps.Caption = "&Properties..."
        mnuChartProperties.SharedProps.Enabled = False
        Dim mnuChartPrint As New ButtonTool("mnuChartPrint")
        mnuChartPrint.SharedProps.Caption = "Pr&int Chart..."
        mnuChartPrint.SharedProps.Enabled = False
        Dim mnuChartSaveAsImage As New ButtonTool("mnuChartSaveAsImage")
        mnuChartSaveAsImage.SharedProps.Caption = "&Save as Image..."
        mnuChartSaveAsImage.SharedProps.Enabled = False
        Dim mnuDynoPrint As New ButtonTool("mnuDynoPrint")
        mnuDynoPrint.SharedProps.Caption = "Print &Dyno Chart..."
        Dim mnuView As New PopupMenuTool("mnuView")
        mnuView.SharedProps.Caption = "&View"
        Dim mnuViewGauges As New StateButtonTool("mnuViewGauges")
        mnuViewGauges.SharedProps.Caption = "&Gauges"
        Dim mnuViewCharts As New StateButtonTool("mnuViewCharts")
        mnuViewCharts.SharedProps.Caption = "&Charts"
        Dim mnuViewDataLog As New StateButtonTool("mnuViewDataLog")
        mnuViewDataLog.SharedProps.Caption = "&Data Log"
        Dim mnuViewTroubleCodes As New StateButtonTool("mnuViewTroubleCodes")
        mnuViewTroubleCodes.SharedProps.Caption = "&Trouble Codes"
        Dim mnuViewFreezeFrame As New StateButtonTool("mnuViewFreezeFrame")
        mnuViewFreezeFrame.SharedProps.Caption = "&Freeze Frame"
        Dim mnuViewTesting As New StateButtonTool("mnuViewTesting")
        mnuViewTesting.SharedProps.Caption = "T&esting"
        Dim mnuViewO2Sensors As New StateButtonTool("mnuViewO2Sensors")
        mnuViewO2Sensors.SharedProps.Caption = "&O2 Sensors"
        Dim mnuViewQuarterMile As New StateButtonTool("mnuViewQuarterMile")
        mnuViewQuarterMile.SharedProps.Caption = "&Quarter Mile"
        Dim mnuViewDyno As New StateButtonTool("mnuViewDyno")
        mnuViewDyno.SharedProps.Caption = "D&yno"
        Dim mnuViewTerminal As New StateButtonTool("mnuViewTerminal")
        mnuViewTerminal.SharedProps.Caption = "Te&rminal"
        Dim mnuOptions As New PopupMenuTool("mnuOptions")
        mnuOptions.SharedProps.Caption = "&Options"
        Dim mnuMeasurement As New ComboBoxTool("mnuMeasurement")
        mnuMeasurement.SharedProps.Caption = "&Units"
        mnuMeasurement.Items.Add(CByte(0), "Metric")
        mnuMeasurement.Items.Add(CByte(1), "Standard")
        Dim mnuShowUnits As New StateButtonTool("mnuShowUnits")
        mnuShowUnits.SharedProps.Caption = "&Show Units"
        Dim mnuStyle As New ComboBoxTool("mnuStyle")
        mnuStyle.SharedProps.Caption = "S&tyle"
        mnuStyle.Items.Add("", "Default")
        Dim mnuToolDisplayStyle As New ComboBoxTool("mnuToolDisplayStyle")
        mnuToolDisplayStyle.SharedProps.Caption = "Tool &Display Style"
        mnuToolDisplayStyle.Items.Add(CInt(Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.DefaultForToolType), "Default")
        mnuToolDisplayStyle.Items.Add(CInt(Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars), "Image Only")
        mnuToolDisplayStyle.Items.Add(CInt(Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways), "Text Only")
        mnuToolDisplayStyle.Items.Add(CInt(Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText), "Image and Text")
        Dim mnuAutoConnect As New StateButtonTool("mnuAutoConnect")
        mnuAutoConnect.SharedProps.Caption = "Auto &Connect"
        Dim mnuAutoCheckDTCs As New StateButtonTool("mnuAutoCheckDTCs")
        mnuAutoCheckDTCs.SharedProps.Caption = "Auto Check Trouble C&odes"
        Me.ToolbarsManager.Tools.AddRange(New ToolBase() {mnuFile, mnuConnect, mnuDisconnect, mnuReaderSettings, mnuGarlenoOnline, mnuExit, _
            mnuScan, mnuScanStart, mnuScanPause, mnuScanStop, mnuTabMainCheckAllSupported, mnuTabMainShowNotSupported, _
            mnuDataLog, mnuDataLogStart, mnuDataLogPause, mnuDataLogStop, mnuDataLogSave, mnuDataLogClear, mnuDataLogPrint, mnuDataLogTimeStamp, _
            mnuGauges, mnuAddGauge, mnuRemoveGauge, mnuGaugeProperties, mnuGaugePrint, mnuGaugeSaveAsImage, _
            mnuCharts, mnuAddChart, mnuRemoveChart, mnuChartProperties, mnuChartPrint, mnuChartSaveAsImage, mnuDynoPrint, _
            mnuView, mnuViewGauges, mnuViewCharts, mnuViewDataLog, mnuViewTroubleCodes, mnuViewFreezeFrame, mnuViewTesting, _
            mnuViewO2Sensors, mnuViewQuarterMile, mnuViewDyno, mnuViewTerminal, _
            mnuOptions, mnuMeasurement, mnuShowUnits, mnuStyle, mnuToolDisplayStyle, mnuAutoConnect, mnuAutoCheckDTCs})
        mnuFile.Tools.AddRange(New ToolBase() {New ButtonTool("mnuConnect"), New ButtonTool("mnuDisconnect"), New ButtonTool("mnuReaderSettings"), _
            New ButtonTool("mnuGarlenoOnline"), New ButtonTool("mnuExit")})
        mnuScan.Tools.AddRange(New ToolBase() {New ButtonTool("mnuScanStart"), New ButtonTool("mnuScanPause"), New ButtonTool("mnuScanStop"), _
            New StateButtonTool("mnuTabMainCheckAllSupported"), New StateButtonTool("mnuTabMainShowNotSupported")})
        mnuDataLog.Tools.AddRange(New ToolBase() {New ButtonTool("mnuDataLogStart"), New ButtonTool("mnuDataLogPause"), New ButtonTool("mnuDataLogStop"), _
            New ButtonTool("mnuDataLogSave"), New ButtonTool("mnuDataLogClear"), New ButtonTool("mnuDataLogPrint"), New ComboBoxTool("mnuDataLogTimeStamp")})
        mnuGauges.Tools.AddRange(New ToolBase() {New ButtonTool("mnuAddGauge"), New ButtonTool("mnuRemoveGauge"), New ButtonTool("mnuGaugeProperties"), _
            New ButtonTool("mnuGaugePrint"), New ButtonTool("mnuGaugeSaveAsImage")})
        mnuCharts.Tools.AddRange(New ToolBase() {New ButtonTool("mnuAddChart"), New ButtonTool("mnuRemoveChart"), New ButtonTool("mnuChartProperties"), _
            New ButtonTool("mnuChartPrint"), New ButtonTool("mnuChartSaveAsImage"), New ButtonTool("mnuDynoPrint")})
        mnuView.Tools.AddRange(New ToolBase() {New StateButtonTool("mnuViewGauges"), New StateButtonTool("mnuViewCharts"), New StateButtonTool("mnuViewDataLog"), _
            New StateButtonTool("mnuViewTroubleCodes"), New StateButtonTool("mnuViewFreezeFrame"), New StateButtonTool("mnuViewTesting"), _
            New StateButtonTool("mnuViewO2Sensors"), New StateButtonTool("mnuViewQuarterMile"), New StateButtonTool("mnuViewDyno"), New StateButtonTool("mnuViewTerminal")})
        mnuOptions.Tools.AddRange(New ToolBase() {New ComboBoxTool("mnuMeasurement"), New StateButtonTool("mnuShowUnits"), New ComboBoxTool("mnuStyle"), _
            New ComboBoxTool("mnuToolDisplayStyle"), New StateButtonTool("mnuAutoConnect"), New StateButtonTool("mnuAutoCheckDTCs")})
        Dim MainMenuBar As New UltraToolbar("MainMenuBar")
        MainMenuBar.IsMainMenuBar = True
        MainMenuBar.Tools.AddRange(New ToolBase() {New PopupMenuTool("mnuFile"), New PopupMenuTool("mnuScan"), New PopupMenuTool("mnuDataLog"), _
            New PopupMenuTool("mnuGauges"), New PopupMenuTool("mnuCharts"), New PopupMenuTool("mnuView"), New PopupMenuTool("mnuOptions")})
        Dim MainToolbar As New UltraToolbar("MainToolbar")
        MainToolbar.Tools.AddRange(New ToolBase() {New ButtonTool("mnuConnect"), New ButtonTool("mnuDisconnect"), New ButtonTool("mnuScanStart"), _
            New ButtonTool("mnuScanPause"), New ButtonTool("mnuScanStop"), New ButtonTool("mnuDataLogStart"), New ButtonTool("mnuDataLogStop"), _
            New ButtonTool("mnuAddGauge"), New ButtonTool("mnuAddChart")})
        Me.ToolbarsManager.Toolbars.AddRange(New UltraToolbar() {MainMenuBar, MainToolbar})
        '
        'Dock areas
        '
        Me.LeftDockArea.DockedPosition = DockedPosition.Left
        Me.LeftDockArea.Name = "LeftDockArea"
        Me.LeftDockArea.ToolbarsManager = Me.ToolbarsManager
        Me.LeftDockArea.Width = 0
        Me.RightDockArea.DockedPosition = DockedPosition.Right
        Me.RightDockArea.Name = "RightDockArea"
        Me.RightDockArea.ToolbarsManager = Me.ToolbarsManager
        Me.RightDockArea.Width = 0
        Me.TopDockArea.DockedPosition = DockedPosition.Top
        Me.TopDockArea.Name = "TopDockArea"
        Me.TopDockArea.ToolbarsManager = Me.ToolbarsManager
        Me.BottomDockArea.DockedPosition = DockedPosition.Bottom
        Me.BottomDockArea.Name = "BottomDockArea"
        Me.BottomDockArea.ToolbarsManager = Me.ToolbarsManager
        Me.BottomDockArea.Height = 0
        '
        'StatusBar
        '
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels("ProgramStatus").Text = ""
        '
        'FillPanel
        '
        Me.FillPanel.Controls.Add(Me.MainTabs)
        Me.FillPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FillPanel.Name = "FillPanel"
        '
        'MainTabs
        '
        Me.MainTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabs.Name = "MainTabs"
        Dim TabMain As New UltraTab()
        TabMain.Key = "Main"
        TabMain.Text = "Main"
        TabMain.TabPage = Me.MainTab
        Dim TabGauges As New UltraTab()
        TabGauges.Key = "Gauges"
        TabGauges.Text = "Gauges"
        TabGauges.TabPage = Me.GaugesTab
        Dim TabCharts As New UltraTab()
        TabCharts.Key = "Charts"
        TabCharts.Text = "Charts"
        TabCharts.TabPage = Me.ChartsTab
        Dim TabDataLog As New UltraTab()
        TabDataLog.Key = "DataLog"
        TabDataLog.Text = "Data Log"
        TabDataLog.TabPage = Me.DataLogTab
        Dim TabTroubleCodes As New UltraTab()
        TabTroubleCodes.Key = "TroubleCodes"
        TabTroubleCodes.Text = "Trouble Codes"
        TabTroubleCodes.ToolTipText = "Trouble Codes"
        TabTroubleCodes.TabPage = Me.TroubleCodesTab
        Dim TabFreezeFrame As New UltraTab()
        TabFreezeFrame.Key = "FreezeFrame"
        TabFreezeFrame.Text = "Freeze Frame"
        TabFreezeFrame.TabPage = Me.FreezeFrameTab
        Dim TabTesting As New UltraTab()
        TabTesting.Key = "Testing"
        TabTesting.Text = "Testing"
        TabTesting.TabPage = Me.TestingTab
        Dim TabO2Sensors As New UltraTab()
        TabO2Sensors.Key = "O2Sensors"
        TabO2Sensors.Text = "O2 Sensors"
        TabO2Sensors.TabPage = Me.O2SensorsTab
        Dim TabQuarterMile As New UltraTab()
        TabQuarterMile.Key = "QuarterMile"
        TabQuarterMile.Text = "Quarter Mile"
        TabQuarterMile.TabPage = Me.QuarterMileTab
        Dim TabDyno As New UltraTab()
        TabDyno.Key = "Dyno"
        TabDyno.Text = "Dyno"
        TabDyno.TabPage = Me.DynoTab
        Dim TabTerminal As New UltraTab()
        TabTerminal.Key = "Terminal"
        TabTerminal.Text = "Terminal"
        TabTerminal.TabPage = Me.TerminalTab
        Me.MainTabs.Tabs.AddRange(New UltraTab() {TabMain, TabGauges, TabCharts, TabDataLog, TabTroubleCodes, TabFreezeFrame, TabTesting, _
            TabO2Sensors, TabQuarterMile, TabDyno, TabTerminal})
        '
        'MainTab
        '
        Me.MainTab.Controls.Add(Me.MainPidGrid)
        Me.MainTab.Controls.Add(Me.BottomPanel)
        Me.MainTab.Name = "MainTab"
        '
        'MainPidGrid
        '
        Dim MainPidTable As DataTable = ObdDevice.CreatePidTable()
        MainPidTable.Columns.Add("Selected", GetType(Boolean)).DefaultValue = False
        MainPidTable.Columns.Add("Value", GetType(String))
        With Me.MainPidGrid.DisplayLayout.Bands(0)
            .Columns("Selected").Header.VisiblePosition = 0
            .Columns("PID").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            .Columns("SensorName").Header.Caption = "Sensor"
            .Columns("SensorName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            .Columns("Value").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        End With
        Me.MainPidGrid.DataSource = MainPidTable
        Me.MainPidGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPidGrid.Name = "MainPidGrid"
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.AllSupportedCheck)
        Me.BottomPanel.Controls.Add(Me.ShowNotSupportedCheck)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Height = 32
        Me.BottomPanel.Name = "BottomPanel"
        Me.AllSupportedCheck.Location = New System.Drawing.Point(8, 6)
        Me.AllSupportedCheck.Name = "AllSupportedCheck"
        Me.AllSupportedCheck.Size = New System.Drawing.Size(200, 20)
        Me.AllSupportedCheck.Text = "Check all supported PIDs"
        Me.ShowNotSupportedCheck.Location = New System.Drawing.Point(220, 6)
        Me.ShowNotSupportedCheck.Name = "ShowNotSupportedCheck"
        Me.ShowNotSupportedCheck.Size = New System.Drawing.Size(200, 20)
        Me.ShowNotSupportedCheck.Text = "Show not supported PIDs"
        '
        'GaugesTab, ChartsTab
        '
        Me.GaugesTab.AutoScroll = True
        Me.GaugesTab.Name = "GaugesTab"
        Me.ChartsTab.AutoScroll = True
        Me.ChartsTab.Name = "ChartsTab"
        '
        'DataLogTab
        '
        Me.DataLogTab.Controls.Add(Me.DataLogGrid)
        Me.DataLogTab.Controls.Add(Me.DataLogBottomPanel)
        Me.DataLogTab.Name = "DataLogTab"
        Me.LogTable = New DataTable("DataLog")
        Me.LogTable.Columns.Add("Query", GetType(String))
        Me.LogTable.Columns.Add("Value", GetType(String))
        Me.LogTable.Columns.Add("Metric", GetType(Boolean))
        Me.LogTable.Columns.Add("TimeStamp", GetType(String))
        Me.DataLogGrid.DisplayLayout.Bands(0).Columns("TimeStamp").Header.Caption = "Time Stamp"
        Me.DataLogGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.DataLogGrid.DataSource = Me.LogTable
        Me.DataLogGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataLogGrid.Name = "DataLogGrid"
        Me.DataLogBottomPanel.Controls.Add(Me.DataLogSaveButton)
        Me.DataLogBottomPanel.Controls.Add(Me.DataLogClearButton)
        Me.DataLogBottomPanel.Controls.Add(Me.DirectFileCheck)
        Me.DataLogBottomPanel.Controls.Add(Me.DataLogTimeStampLabel)
        Me.DataLogBottomPanel.Controls.Add(Me.DataLogTimeStampCombo)
        Me.DataLogBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataLogBottomPanel.Height = 36
        Me.DataLogBottomPanel.Name = "DataLogBottomPanel"
        Me.DataLogSaveButton.Location = New System.Drawing.Point(8, 6)
        Me.DataLogSaveButton.Name = "DataLogSaveButton"
        Me.DataLogSaveButton.Size = New System.Drawing.Size(80, 24)
        Me.DataLogSaveButton.Text = "Save..."
        Me.DataLogClearButton.Location = New System.Drawing.Point(96, 6)
        Me.DataLogClearButton.Name = "DataLogClearButton"
        Me.DataLogClearButton.Size = New System.Drawing.Size(80, 24)
        Me.DataLogClearButton.Text = "Clear"
        Me.DirectFileCheck.Location = New System.Drawing.Point(190, 8)
        Me.DirectFileCheck.Name = "DirectFileCheck"
        Me.DirectFileCheck.Size = New System.Drawing.Size(180, 20)
        Me.DirectFileCheck.Text = "Log straight to a file"
        Me.DataLogTimeStampLabel.Location = New System.Drawing.Point(380, 10)
        Me.DataLogTimeStampLabel.Name = "DataLogTimeStampLabel"
        Me.DataLogTimeStampLabel.Size = New System.Drawing.Size(80, 20)
        Me.DataLogTimeStampLabel.Text = "Time stamp:"
        Me.DataLogTimeStampCombo.Items.Add(CShort(0), "Date and Time")
        Me.DataLogTimeStampCombo.Items.Add(CShort(1), "File Time")
        Me.DataLogTimeStampCombo.Items.Add(CShort(2), "Ticks Since Start")
        Me.DataLogTimeStampCombo.Items.Add(CShort(3), "Seconds Since Start")
        Me.DataLogTimeStampCombo.Location = New System.Drawing.Point(460, 6)
        Me.DataLogTimeStampCombo.Name = "DataLogTimeStampCombo"
        Me.DataLogTimeStampCombo.Size = New System.Drawing.Size(180, 24)
        '
        'TroubleCodesTab
        '
        Me.TroubleCodesTab.Controls.Add(Me.TroubleCodesSplitter)
        Me.TroubleCodesTab.Controls.Add(Me.TroubleCodesLeftPanel)
        Me.TroubleCodesTab.Name = "TroubleCodesTab"
        Me.TroubleCodesLeftPanel.Controls.Add(Me.TroubleCodesMilPicture)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.DtcCountLabel)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.DtcCountTextBox)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.PendingDtcCountLabel)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.PendingDtcCountTextBox)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.DtcRefreshButton)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.PendingDtcRefreshButton)
        Me.TroubleCodesLeftPanel.Controls.Add(Me.DtcClearButton)
        Me.TroubleCodesLeftPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.TroubleCodesLeftPanel.Name = "TroubleCodesLeftPanel"
        Me.TroubleCodesLeftPanel.Width = 200
        Me.TroubleCodesMilPicture.Location = New System.Drawing.Point(8, 8)
        Me.TroubleCodesMilPicture.Name = "TroubleCodesMilPicture"
        Me.TroubleCodesMilPicture.Size = New System.Drawing.Size(50, 50)
        Me.DtcCountLabel.Location = New System.Drawing.Point(8, 70)
        Me.DtcCountLabel.Name = "DtcCountLabel"
        Me.DtcCountLabel.Size = New System.Drawing.Size(110, 20)
        Me.DtcCountLabel.Text = "Trouble codes:"
        Me.DtcCountTextBox.Location = New System.Drawing.Point(120, 68)
        Me.DtcCountTextBox.Name = "DtcCountTextBox"
        Me.DtcCountTextBox.ReadOnly = True
        Me.DtcCountTextBox.Size = New System.Drawing.Size(60, 20)
        Me.PendingDtcCountLabel.Location = New System.Drawing.Point(8, 96)
        Me.PendingDtcCountLabel.Name = "PendingDtcCountLabel"
        Me.PendingDtcCountLabel.Size = New System.Drawing.Size(110, 20)
        Me.PendingDtcCountLabel.Text = "Pending codes:"
        Me.PendingDtcCountTextBox.Location = New System.Drawing.Point(120, 94)
        Me.PendingDtcCountTextBox.Name = "PendingDtcCountTextBox"
        Me.PendingDtcCountTextBox.ReadOnly = True
        Me.PendingDtcCountTextBox.Size = New System.Drawing.Size(60, 20)
        Me.DtcRefreshButton.Location = New System.Drawing.Point(8, 130)
        Me.DtcRefreshButton.Name = "DtcRefreshButton"
        Me.DtcRefreshButton.Size = New System.Drawing.Size(172, 26)
        Me.DtcRefreshButton.Text = "Read Trouble Codes"
        Me.PendingDtcRefreshButton.Location = New System.Drawing.Point(8, 162)
        Me.PendingDtcRefreshButton.Name = "PendingDtcRefreshButton"
        Me.PendingDtcRefreshButton.Size = New System.Drawing.Size(172, 26)
        Me.PendingDtcRefreshButton.Text = "Read Pending Codes"
        Me.DtcClearButton.Location = New System.Drawing.Point(8, 194)
        Me.DtcClearButton.Name = "DtcClearButton"
        Me.DtcClearButton.Size = New System.Drawing.Size(172, 26)
        Me.DtcClearButton.Text = "Clear Trouble Codes..."
        Me.TroubleCodesSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TroubleCodesSplitter.Name = "TroubleCodesSplitter"
        Me.TroubleCodesSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TroubleCodesSplitter.Panel1.Controls.Add(Me.DtcsGroupBox)
        Me.TroubleCodesSplitter.Panel2.Controls.Add(Me.PendingDtcsGroupBox)
        Me.DtcsGroupBox.Controls.Add(Me.CurrentDtcGrid)
        Me.DtcsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DtcsGroupBox.Name = "DtcsGroupBox"
        Me.DtcsGroupBox.Text = "Trouble Codes"
        Me.PendingDtcsGroupBox.Controls.Add(Me.PendingDtcGrid)
        Me.PendingDtcsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PendingDtcsGroupBox.Name = "PendingDtcsGroupBox"
        Me.PendingDtcsGroupBox.Text = "Pending Trouble Codes"
        Dim CurrentCodesTable As New DataTable("TroubleCodes")
        CurrentCodesTable.Columns.Add("Code", GetType(String))
        CurrentCodesTable.Columns.Add("Description", GetType(String))
        CurrentCodesTable.Columns.Add("Status", GetType(String))
        Me.CurrentDtcGrid.DataSource = CurrentCodesTable
        Me.CurrentDtcGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CurrentDtcGrid.Name = "CurrentDtcGrid"
        Me.PendingDtcGrid.DataSource = CurrentCodesTable.Clone()
        Me.PendingDtcGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PendingDtcGrid.Name = "PendingDtcGrid"
        '
        'FreezeFrameTab
        '
        Me.FreezeFrameTab.Controls.Add(Me.FreezeFrameGrid)
        Me.FreezeFrameTab.Controls.Add(Me.FreezeFrameTopPanel)
        Me.FreezeFrameTab.Name = "FreezeFrameTab"
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFrameNumberLabel)
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFrameNumberEditor)
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFrameReadButton)
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFramePrintButton)
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFrameDtcFaultLabel)
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFrameDtcLabel)
        Me.FreezeFrameTopPanel.Controls.Add(Me.FreezeFrameDtcDescriptionLabel)
        Me.FreezeFrameTopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FreezeFrameTopPanel.Height = 64
        Me.FreezeFrameTopPanel.Name = "FreezeFrameTopPanel"
        Me.FreezeFrameNumberLabel.Location = New System.Drawing.Point(8, 10)
        Me.FreezeFrameNumberLabel.Name = "FreezeFrameNumberLabel"
        Me.FreezeFrameNumberLabel.Size = New System.Drawing.Size(90, 20)
        Me.FreezeFrameNumberLabel.Text = "Frame number:"
        Me.FreezeFrameNumberEditor.Location = New System.Drawing.Point(100, 8)
        Me.FreezeFrameNumberEditor.MaxValue = 255
        Me.FreezeFrameNumberEditor.MinValue = 0
        Me.FreezeFrameNumberEditor.Name = "FreezeFrameNumberEditor"
        Me.FreezeFrameNumberEditor.Size = New System.Drawing.Size(60, 22)
        Me.FreezeFrameReadButton.Location = New System.Drawing.Point(170, 6)
        Me.FreezeFrameReadButton.Name = "FreezeFrameReadButton"
        Me.FreezeFrameReadButton.Size = New System.Drawing.Size(80, 26)
        Me.FreezeFrameReadButton.Text = "Read"
        Me.FreezeFramePrintButton.Location = New System.Drawing.Point(260, 6)
        Me.FreezeFramePrintButton.Name = "FreezeFramePrintButton"
        Me.FreezeFramePrintButton.Size = New System.Drawing.Size(80, 26)
        Me.FreezeFramePrintButton.Text = "Print..."
        Me.FreezeFrameDtcFaultLabel.Location = New System.Drawing.Point(8, 38)
        Me.FreezeFrameDtcFaultLabel.Name = "FreezeFrameDtcFaultLabel"
        Me.FreezeFrameDtcFaultLabel.Size = New System.Drawing.Size(90, 20)
        Me.FreezeFrameDtcFaultLabel.Text = "Stored by:"
        Me.FreezeFrameDtcLabel.Location = New System.Drawing.Point(100, 38)
        Me.FreezeFrameDtcLabel.Name = "FreezeFrameDtcLabel"
        Me.FreezeFrameDtcLabel.Size = New System.Drawing.Size(60, 20)
        Me.FreezeFrameDtcDescriptionLabel.Location = New System.Drawing.Point(170, 38)
        Me.FreezeFrameDtcDescriptionLabel.Name = "FreezeFrameDtcDescriptionLabel"
        Me.FreezeFrameDtcDescriptionLabel.Size = New System.Drawing.Size(500, 20)
        Dim FreezeFrameTable As DataTable = ObdDevice.CreatePidTable()
        FreezeFrameTable.Columns.Add("Value", GetType(String))
        Me.FreezeFrameGrid.DisplayLayout.Bands(0).Columns("SensorName").Header.Caption = "Sensor"
        Me.FreezeFrameGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.FreezeFrameGrid.DataSource = FreezeFrameTable
        Me.FreezeFrameGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FreezeFrameGrid.Name = "FreezeFrameGrid"
        '
        'TestingTab
        '
        Me.TestingTab.Controls.Add(Me.TestingSplitter)
        Me.TestingTab.Controls.Add(Me.TestingBottomPanel)
        Me.TestingTab.Name = "TestingTab"
        Me.TestingSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TestingSplitter.Name = "TestingSplitter"
        Me.TestingSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TestingSplitter.Panel1.Controls.Add(Me.ContinuousTestGrid)
        Me.TestingSplitter.Panel2.Controls.Add(Me.NonContinuousTestGrid)
        Dim ContinuousTestTable As New DataTable("ContinuousTests")
        ContinuousTestTable.Columns.Add("Supported", GetType(String))
        ContinuousTestTable.Columns.Add("Completed", GetType(String))
        ContinuousTestTable.Columns.Add("Test", GetType(String))
        Dim NonContinuousTestTable As DataTable = ContinuousTestTable.Clone()
        NonContinuousTestTable.TableName = "NonContinuousTests"
        For Each TestName As String In New String() {"Misfire", "Fuel System", "Components"}
            ContinuousTestTable.Rows.Add("", "", TestName)
        Next
        For Each TestName As String In New String() {"Catalyst", "Heated Catalyst", "EVAP", "Secondary Air", "A/C Refrigerant", "O2 Sensor", "O2 Heater", "EGR"}
            NonContinuousTestTable.Rows.Add("", "", TestName)
        Next
        Me.ContinuousTestGrid.DisplayLayout.Bands(0).Columns("Test").Header.Caption = "Continuous Test"
        Me.ContinuousTestGrid.DisplayLayout.Bands(0).Columns("Test").Header.VisiblePosition = 0
        Me.ContinuousTestGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ContinuousTestGrid.DataSource = ContinuousTestTable
        Me.ContinuousTestGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContinuousTestGrid.Name = "ContinuousTestGrid"
        Me.NonContinuousTestGrid.DisplayLayout.Bands(0).Columns("Test").Header.Caption = "Non-Continuous Test"
        Me.NonContinuousTestGrid.DisplayLayout.Bands(0).Columns("Test").Header.VisiblePosition = 0
        Me.NonContinuousTestGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.NonContinuousTestGrid.DataSource = NonContinuousTestTable
        Me.NonContinuousTestGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NonContinuousTestGrid.Name = "NonContinuousTestGrid"
        Me.TestingBottomPanel.Controls.Add(Me.MonitorStatusCombo)
        Me.TestingBottomPanel.Controls.Add(Me.TestingRefreshButton)
        Me.TestingBottomPanel.Controls.Add(Me.ObdTypeCaptionLabel)
        Me.TestingBottomPanel.Controls.Add(Me.ObdTypeLabel)
        Me.TestingBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TestingBottomPanel.Height = 36
        Me.TestingBottomPanel.Name = "TestingBottomPanel"
        Me.MonitorStatusCombo.Items.Add(CByte(1), "Since Trouble Codes Cleared")
        Me.MonitorStatusCombo.Items.Add(CByte(65), "This Drive Cycle")
        Me.MonitorStatusCombo.Location = New System.Drawing.Point(8, 6)
        Me.MonitorStatusCombo.Name = "MonitorStatusCombo"
        Me.MonitorStatusCombo.Size = New System.Drawing.Size(200, 24)
        Me.TestingRefreshButton.Location = New System.Drawing.Point(216, 5)
        Me.TestingRefreshButton.Name = "TestingRefreshButton"
        Me.TestingRefreshButton.Size = New System.Drawing.Size(80, 26)
        Me.TestingRefreshButton.Text = "Refresh"
        Me.ObdTypeCaptionLabel.Location = New System.Drawing.Point(320, 10)
        Me.ObdTypeCaptionLabel.Name = "ObdTypeCaptionLabel"
        Me.ObdTypeCaptionLabel.Size = New System.Drawing.Size(70, 20)
        Me.ObdTypeCaptionLabel.Text = "OBD type:"
        Me.ObdTypeLabel.Location = New System.Drawing.Point(390, 10)
        Me.ObdTypeLabel.Name = "ObdTypeLabel"
        Me.ObdTypeLabel.Size = New System.Drawing.Size(400, 20)
        '
        'O2SensorsTab
        '
        Me.O2SensorsTab.Controls.Add(Me.O2SensorsGrid)
        Me.O2SensorsTab.Controls.Add(Me.O2SensorTopPanel)
        Me.O2SensorsTab.Name = "O2SensorsTab"
        Me.O2SensorTopPanel.Controls.Add(Me.O2SensorCombo)
        Me.O2SensorTopPanel.Controls.Add(Me.O2SensorTestReadButton)
        Me.O2SensorTopPanel.Controls.Add(Me.O2SensorTestResultsLabel)
        Me.O2SensorTopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.O2SensorTopPanel.Height = 36
        Me.O2SensorTopPanel.Name = "O2SensorTopPanel"
        Me.O2SensorCombo.Location = New System.Drawing.Point(8, 6)
        Me.O2SensorCombo.Name = "O2SensorCombo"
        Me.O2SensorCombo.Size = New System.Drawing.Size(200, 24)
        Me.O2SensorTestReadButton.Location = New System.Drawing.Point(216, 5)
        Me.O2SensorTestReadButton.Name = "O2SensorTestReadButton"
        Me.O2SensorTestReadButton.Size = New System.Drawing.Size(80, 26)
        Me.O2SensorTestReadButton.Text = "Read"
        Me.O2SensorTestResultsLabel.Location = New System.Drawing.Point(310, 10)
        Me.O2SensorTestResultsLabel.Name = "O2SensorTestResultsLabel"
        Me.O2SensorTestResultsLabel.Size = New System.Drawing.Size(300, 20)
        Me.O2SensorTestResultsLabel.Text = "Oxygen sensor test results (mode 05)"
        Dim O2SensorTable As New DataTable("O2SensorTests")
        O2SensorTable.Columns.Add("Test", GetType(String))
        O2SensorTable.Columns.Add("Supported", GetType(Boolean)).DefaultValue = False
        O2SensorTable.Columns.Add("Value", GetType(String))
        O2SensorTable.Columns.Add("MinMaxLimits", GetType(String))
        For Each TestName As String In New String() {"$01 Rich to lean sensor threshold voltage", "$02 Lean to rich sensor threshold voltage", _
            "$03 Low sensor voltage for switch time calculation", "$04 High sensor voltage for switch time calculation", _
            "$05 Rich to lean sensor switch time", "$06 Lean to rich sensor switch time", "$07 Minimum sensor voltage for test cycle", _
            "$08 Maximum sensor voltage for test cycle", "$09 Time between sensor transitions", "$0A Sensor period"}
            O2SensorTable.Rows.Add(TestName)
        Next
        Me.O2SensorsGrid.DisplayLayout.Bands(0).Columns("MinMaxLimits").Header.Caption = "Min / Max Limits"
        Me.O2SensorsGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.O2SensorsGrid.DataSource = O2SensorTable
        Me.O2SensorsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.O2SensorsGrid.Name = "O2SensorsGrid"
        '
        'QuarterMileTab
        '
        Me.QuarterMileTab.Controls.Add(Me.QuarterMileSpeedGauge)
        Me.QuarterMileTab.Controls.Add(Me.QuarterMileTimeGauge)
        Me.QuarterMileTab.Controls.Add(Me.QuarterMileRightPanel)
        Me.QuarterMileTab.Name = "QuarterMileTab"
        Dim QuarterMileTimeIndicator As New Dundas.Gauges.WinControl.NumericIndicator()
        QuarterMileTimeIndicator.Digits = 5
        QuarterMileTimeIndicator.Decimals = 3
        QuarterMileTimeIndicator.Location.X = 5
        QuarterMileTimeIndicator.Location.Y = 10
        QuarterMileTimeIndicator.Size.Width = 90
        QuarterMileTimeIndicator.Size.Height = 80
        Me.QuarterMileTimeGauge.NumericIndicators.Add(QuarterMileTimeIndicator)
        Me.QuarterMileTimeGauge.Values.Add(New Dundas.Gauges.WinControl.InputValue() With {.Name = "Time"})
        Me.QuarterMileTimeGauge.Dock = System.Windows.Forms.DockStyle.Top
        Me.QuarterMileTimeGauge.Height = 100
        Me.QuarterMileTimeGauge.Name = "QuarterMileTimeGauge"
        Dim QuarterMileSpeedGauge As New Dundas.Gauges.WinControl.CircularGauge() With {.Name = "Speed"}
        QuarterMileSpeedGauge.Scales.Add(New Dundas.Gauges.WinControl.CircularScale() With {.Name = "Speed", .Minimum = 0, .Maximum = 200})
        QuarterMileSpeedGauge.Scales(0).CustomLabels.Add(New Dundas.Gauges.WinControl.CustomLabel() With {.Name = "Title", .Text = "Speed"})
        QuarterMileSpeedGauge.Pointers.Add(New Dundas.Gauges.WinControl.CircularPointer() With {.Name = "Speed"})
        Me.QuarterMileSpeedGauge.CircularGauges.Add(QuarterMileSpeedGauge)
        Me.QuarterMileSpeedGauge.Values.Add(New Dundas.Gauges.WinControl.InputValue() With {.Name = "Speed"})
        Me.QuarterMileSpeedGauge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuarterMileSpeedGauge.Name = "QuarterMileSpeedGauge"
        Me.QuarterMileRightPanel.Controls.Add(Me.QuarterMileTimesGroupBox)
        Me.QuarterMileRightPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.QuarterMileRightPanel.Name = "QuarterMileRightPanel"
        Me.QuarterMileRightPanel.Width = 280
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.CurrentSpeedCaptionLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.CurrentSpeedLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter60TimeCaptionLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter60TimeLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter8TimeCaptionLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter8TimeLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter8SpeedCaptionLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter8SpeedLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter4TimeCaptionLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter4TimeLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter4SpeedCaptionLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.Quarter4SpeedLabel)
        Me.QuarterMileTimesGroupBox.Controls.Add(Me.QuarterMileStartButton)
        Me.QuarterMileTimesGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuarterMileTimesGroupBox.Name = "QuarterMileTimesGroupBox"
        Me.QuarterMileTimesGroupBox.Text = "Quarter Mile"
        Me.CurrentSpeedCaptionLabel.Location = New System.Drawing.Point(10, 24)
        Me.CurrentSpeedCaptionLabel.Size = New System.Drawing.Size(120, 20)
        Me.CurrentSpeedCaptionLabel.Text = "Current speed:"
        Me.CurrentSpeedLabel.Location = New System.Drawing.Point(140, 24)
        Me.CurrentSpeedLabel.Name = "CurrentSpeedLabel"
        Me.CurrentSpeedLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter60TimeCaptionLabel.Location = New System.Drawing.Point(10, 50)
        Me.Quarter60TimeCaptionLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter60TimeCaptionLabel.Text = "0-60 time:"
        Me.Quarter60TimeLabel.Location = New System.Drawing.Point(140, 50)
        Me.Quarter60TimeLabel.Name = "Quarter60TimeLabel"
        Me.Quarter60TimeLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter8TimeCaptionLabel.Location = New System.Drawing.Point(10, 76)
        Me.Quarter8TimeCaptionLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter8TimeCaptionLabel.Text = "1/8 mile time:"
        Me.Quarter8TimeLabel.Location = New System.Drawing.Point(140, 76)
        Me.Quarter8TimeLabel.Name = "Quarter8TimeLabel"
        Me.Quarter8TimeLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter8SpeedCaptionLabel.Location = New System.Drawing.Point(10, 102)
        Me.Quarter8SpeedCaptionLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter8SpeedCaptionLabel.Text = "1/8 mile speed:"
        Me.Quarter8SpeedLabel.Location = New System.Drawing.Point(140, 102)
        Me.Quarter8SpeedLabel.Name = "Quarter8SpeedLabel"
        Me.Quarter8SpeedLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter4TimeCaptionLabel.Location = New System.Drawing.Point(10, 128)
        Me.Quarter4TimeCaptionLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter4TimeCaptionLabel.Text = "1/4 mile time:"
        Me.Quarter4TimeLabel.Location = New System.Drawing.Point(140, 128)
        Me.Quarter4TimeLabel.Name = "Quarter4TimeLabel"
        Me.Quarter4TimeLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter4SpeedCaptionLabel.Location = New System.Drawing.Point(10, 154)
        Me.Quarter4SpeedCaptionLabel.Size = New System.Drawing.Size(120, 20)
        Me.Quarter4SpeedCaptionLabel.Text = "1/4 mile speed:"
        Me.Quarter4SpeedLabel.Location = New System.Drawing.Point(140, 154)
        Me.Quarter4SpeedLabel.Name = "Quarter4SpeedLabel"
        Me.Quarter4SpeedLabel.Size = New System.Drawing.Size(120, 20)
        Me.QuarterMileStartButton.Location = New System.Drawing.Point(10, 190)
        Me.QuarterMileStartButton.Name = "QuarterMileStartButton"
        Me.QuarterMileStartButton.Size = New System.Drawing.Size(100, 28)
        Me.QuarterMileStartButton.Text = "Start"
        '
        'DynoTab
        '
        Me.DynoTab.Controls.Add(Me.DynoChart)
        Me.DynoTab.Controls.Add(Me.DynoRightPanel)
        Me.DynoTab.Name = "DynoTab"
        Me.DynoChart.ChartAreas.Add(New Dundas.Charting.WinControl.ChartArea() With {.Name = "Dyno"})
        Me.DynoChart.ChartAreas(0).AxisX.Title = "RPM"
        Me.DynoChart.Legends.Add(New Dundas.Charting.WinControl.Legend() With {.Name = "Dyno"})
        Me.DynoChart.Series.Add("Torque")
        Me.DynoChart.Series.Add("Power")
        Me.DynoChart.Titles.Add(New Dundas.Charting.WinControl.Title() With {.Name = "Dyno", .Text = "Dyno"})
        Me.DynoChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DynoChart.Name = "DynoChart"
        Me.DynoRightPanel.Controls.Add(Me.DynoDataGroupBox)
        Me.DynoRightPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.DynoRightPanel.Name = "DynoRightPanel"
        Me.DynoRightPanel.Width = 280
        Me.DynoDataGroupBox.Controls.Add(Me.DynoWeightCaptionLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.DynoWeightEditor)
        Me.DynoDataGroupBox.Controls.Add(Me.DynoWeightUnitCombo)
        Me.DynoDataGroupBox.Controls.Add(Me.TireWidthCaptionLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.TireWidthTextBox)
        Me.DynoDataGroupBox.Controls.Add(Me.AspectRatioCaptionLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.AspectRatioTextBox)
        Me.DynoDataGroupBox.Controls.Add(Me.WheelDiameterCaptionLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.WheelDiameterTextBox)
        Me.DynoDataGroupBox.Controls.Add(Me.HorsepowerCaptionLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.HorsepowerLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.TorqueCaptionLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.TorqueLabel)
        Me.DynoDataGroupBox.Controls.Add(Me.DynoStartButton)
        Me.DynoDataGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DynoDataGroupBox.Name = "DynoDataGroupBox"
        Me.DynoDataGroupBox.Text = "Dyno"
        Me.DynoWeightCaptionLabel.Location = New System.Drawing.Point(10, 26)
        Me.DynoWeightCaptionLabel.Size = New System.Drawing.Size(110, 20)
        Me.DynoWeightCaptionLabel.Text = "Vehicle weight:"
        Me.DynoWeightEditor.Location = New System.Drawing.Point(124, 24)
        Me.DynoWeightEditor.MaxValue = 100000
        Me.DynoWeightEditor.MinValue = 0
        Me.DynoWeightEditor.Name = "DynoWeightEditor"
        Me.DynoWeightEditor.Size = New System.Drawing.Size(80, 22)
        Me.DynoWeightUnitCombo.Items.Add("lbs", "lbs")
        Me.DynoWeightUnitCombo.Items.Add("kg", "kg")
        Me.DynoWeightUnitCombo.Location = New System.Drawing.Point(208, 24)
        Me.DynoWeightUnitCombo.Name = "DynoWeightUnitCombo"
        Me.DynoWeightUnitCombo.Size = New System.Drawing.Size(60, 22)
        Me.TireWidthCaptionLabel.Location = New System.Drawing.Point(10, 54)
        Me.TireWidthCaptionLabel.Size = New System.Drawing.Size(110, 20)
        Me.TireWidthCaptionLabel.Text = "Tire width (mm):"
        Me.TireWidthTextBox.Location = New System.Drawing.Point(124, 52)
        Me.TireWidthTextBox.Name = "TireWidthTextBox"
        Me.TireWidthTextBox.Size = New System.Drawing.Size(80, 22)
        Me.AspectRatioCaptionLabel.Location = New System.Drawing.Point(10, 82)
        Me.AspectRatioCaptionLabel.Size = New System.Drawing.Size(110, 20)
        Me.AspectRatioCaptionLabel.Text = "Aspect ratio (%):"
        Me.AspectRatioTextBox.Location = New System.Drawing.Point(124, 80)
        Me.AspectRatioTextBox.Name = "AspectRatioTextBox"
        Me.AspectRatioTextBox.Size = New System.Drawing.Size(80, 22)
        Me.WheelDiameterCaptionLabel.Location = New System.Drawing.Point(10, 110)
        Me.WheelDiameterCaptionLabel.Size = New System.Drawing.Size(110, 20)
        Me.WheelDiameterCaptionLabel.Text = "Wheel (in):"
        Me.WheelDiameterTextBox.Location = New System.Drawing.Point(124, 108)
        Me.WheelDiameterTextBox.Name = "WheelDiameterTextBox"
        Me.WheelDiameterTextBox.Size = New System.Drawing.Size(80, 22)
        Me.HorsepowerCaptionLabel.Location = New System.Drawing.Point(10, 146)
        Me.HorsepowerCaptionLabel.Size = New System.Drawing.Size(110, 20)
        Me.HorsepowerCaptionLabel.Text = "Peak power:"
        Me.HorsepowerLabel.Location = New System.Drawing.Point(124, 146)
        Me.HorsepowerLabel.Name = "HorsepowerLabel"
        Me.HorsepowerLabel.Size = New System.Drawing.Size(140, 20)
        Me.TorqueCaptionLabel.Location = New System.Drawing.Point(10, 172)
        Me.TorqueCaptionLabel.Size = New System.Drawing.Size(110, 20)
        Me.TorqueCaptionLabel.Text = "Peak torque:"
        Me.TorqueLabel.Location = New System.Drawing.Point(124, 172)
        Me.TorqueLabel.Name = "TorqueLabel"
        Me.TorqueLabel.Size = New System.Drawing.Size(140, 20)
        Me.DynoStartButton.Location = New System.Drawing.Point(10, 206)
        Me.DynoStartButton.Name = "DynoStartButton"
        Me.DynoStartButton.Size = New System.Drawing.Size(100, 28)
        Me.DynoStartButton.Text = "Start"
        '
        'TerminalTab
        '
        Me.TerminalTab.Controls.Add(Me.TerminalTextBox)
        Me.TerminalTab.Controls.Add(Me.TerminalBottomPanel)
        Me.TerminalTab.Name = "TerminalTab"
        Me.TerminalTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TerminalTextBox.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.TerminalTextBox.Multiline = True
        Me.TerminalTextBox.Name = "TerminalTextBox"
        Me.TerminalTextBox.ReadOnly = True
        Me.TerminalTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TerminalBottomPanel.Controls.Add(Me.TerminalSendTextBox)
        Me.TerminalBottomPanel.Controls.Add(Me.TerminalSendButton)
        Me.TerminalBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TerminalBottomPanel.Height = 34
        Me.TerminalBottomPanel.Name = "TerminalBottomPanel"
        Me.TerminalSendTextBox.Location = New System.Drawing.Point(8, 6)
        Me.TerminalSendTextBox.Name = "TerminalSendTextBox"
        Me.TerminalSendTextBox.Size = New System.Drawing.Size(300, 22)
        Me.TerminalSendButton.Location = New System.Drawing.Point(316, 4)
        Me.TerminalSendButton.Name = "TerminalSendButton"
        Me.TerminalSendButton.Size = New System.Drawing.Size(80, 26)
        Me.TerminalSendButton.Text = "Send"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.FillPanel)
        Me.Controls.Add(Me.LeftDockArea)
        Me.Controls.Add(Me.RightDockArea)
        Me.Controls.Add(Me.TopDockArea)
        Me.Controls.Add(Me.BottomDockArea)
        Me.Controls.Add(Me.StatusBar)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Garleno"
        Me.MainTabs.EndInit()
        Me.ToolbarsManager.EndInit()
        Me.FillPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
