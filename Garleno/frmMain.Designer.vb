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
        Me._frmMain_Fill_Panel = New System.Windows.Forms.Panel()
        Me.LeftDockArea = New UltraToolbarsDockArea()
        Me.RightDockArea = New UltraToolbarsDockArea()
        Me.TopDockArea = New UltraToolbarsDockArea()
        Me.BottomDockArea = New UltraToolbarsDockArea()
        Me.sbMain = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.tcMain = New UltraTabControl()
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager()
        Me.tpMainMain = New UltraTabPageControl()
        Me.MainPidGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlMainBottom = New System.Windows.Forms.Panel()
        Me.chkMainAllSupported = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkMainShowNotSupported = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.tpMainGauges = New UltraTabPageControl()
        Me.tpMainCharts = New UltraTabPageControl()
        Me.tpMainDataLog = New UltraTabPageControl()
        Me.grdDataLog = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.DataLogBottomPanel = New System.Windows.Forms.Panel()
        Me.btnDataLogSave = New Infragistics.Win.Misc.UltraButton()
        Me.DataLogClearButton = New Infragistics.Win.Misc.UltraButton()
        Me.chkDataLogDirectFile = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.DataLogTimeStampLabel = New System.Windows.Forms.Label()
        Me.cboDataLogTimeStamp = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.tpMainTroubleCodes = New UltraTabPageControl()
        Me.pnlTroubleCodesLeft = New System.Windows.Forms.Panel()
        Me.picTroubleCodesMIL = New System.Windows.Forms.PictureBox()
        Me.lblTroubleCodesDTCCount = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTroubleCodesDTCCount = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblTroubleCodesPendingDTCCount = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTroubleCodesPendingDTCCount = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.btnTroubleCodesDTCRefresh = New Infragistics.Win.Misc.UltraButton()
        Me.btnTroubleCodesPendingDTCRefresh = New Infragistics.Win.Misc.UltraButton()
        Me.btnTroubleCodesDTCClear = New Infragistics.Win.Misc.UltraButton()
        Me.spltTroubleCodes = New System.Windows.Forms.SplitContainer()
        Me.gbTroubleCodesDTCs = New Infragistics.Win.Misc.UltraGroupBox()
        Me.grdTroubleCodesCurrent = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.gbTroubleCodesPendingDTCs = New Infragistics.Win.Misc.UltraGroupBox()
        Me.grdTroubleCodesPending = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tpMainFreezeFrame = New UltraTabPageControl()
        Me.pnlFreezeFrameTop = New System.Windows.Forms.Panel()
        Me.lblFreezeFrameNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.neFreezeFrameNo = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.FreezeFrameReadButton = New Infragistics.Win.Misc.UltraButton()
        Me.FreezeFramePrintButton = New Infragistics.Win.Misc.UltraButton()
        Me.lblFreezeFrameDTCFault = New Infragistics.Win.Misc.UltraLabel()
        Me.FreezeFrameDtcLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.FreezeFrameDtcDescriptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.grdFreezeFrame = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tpMainTesting = New UltraTabPageControl()
        Me.spltTesting = New System.Windows.Forms.SplitContainer()
        Me.grdTestingContinuous = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.grdTestingNonContinuous = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlTestingBottom = New System.Windows.Forms.Panel()
        Me.cboMonitorStatus = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnTestingRefresh = New Infragistics.Win.Misc.UltraButton()
        Me.lblTestingOBDTypeLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTestingOBDType = New Infragistics.Win.Misc.UltraLabel()
        Me.O2SensorsTab = New UltraTabPageControl()
        Me.O2SensorTopPanel = New System.Windows.Forms.Panel()
        Me.cboO2Sensor = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnO2SensorTestRead = New Infragistics.Win.Misc.UltraButton()
        Me.O2SensorTestResultsLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.grdO2Sensors = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tpMainQuarterMile = New UltraTabPageControl()
        Me.gcQuarterMileTime = New Dundas.Gauges.WinControl.GaugeContainer()
        Me.gcQuarterMileSpeed = New Dundas.Gauges.WinControl.GaugeContainer()
        Me.QuarterMileRightPanel = New System.Windows.Forms.Panel()
        Me.gbQuarterMileTimes = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblQuarterMileCurrentSpeed = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblQuarterMile60Time = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblQuarterMile8Time = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblQuarterMile8Speed = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblQuarterMile4Time = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblQuarterMile4Speed = New Infragistics.Win.Misc.UltraLabel()
        Me.btnQuarterMileStart = New Infragistics.Win.Misc.UltraButton()
        Me.tpMainDyno = New UltraTabPageControl()
        Me.DynoChart = New Dundas.Charting.WinControl.Chart()
        Me.DynoRightPanel = New System.Windows.Forms.Panel()
        Me.gbDynoData = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.neDynoWeight = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.cboDynoWeightMeasurement = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDynoTireWidth = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDynoAspectRatio = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDynoWheelDiameter = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblDynoHorsepower = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblDynoTorque = New Infragistics.Win.Misc.UltraLabel()
        Me.btnDynoStart = New Infragistics.Win.Misc.UltraButton()
        Me.tpMainTerminal = New UltraTabPageControl()
        Me.txtTerminal = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TerminalBottomPanel = New System.Windows.Forms.Panel()
        Me.TerminalSendTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TerminalSendButton = New Infragistics.Win.Misc.UltraButton()
        Me.ToolbarsManager.BeginInit()
        Me.tcMain.BeginInit()
        Me._frmMain_Fill_Panel.SuspendLayout()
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
        'sbMain
        '
        Me.sbMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels("ProgramStatus").Text = ""
        '
        '_frmMain_Fill_Panel
        '
        Me._frmMain_Fill_Panel.Controls.Add(Me.tcMain)
        Me._frmMain_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me._frmMain_Fill_Panel.Name = "_frmMain_Fill_Panel"
        '
        'tcMain
        '
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Name = "tcMain"
        Dim TabMain As New UltraTab()
        TabMain.Key = "Main"
        TabMain.Text = "Main"
        TabMain.TabPage = Me.tpMainMain
        Dim TabGauges As New UltraTab()
        TabGauges.Key = "Gauges"
        TabGauges.Text = "Gauges"
        TabGauges.TabPage = Me.tpMainGauges
        Dim TabCharts As New UltraTab()
        TabCharts.Key = "Charts"
        TabCharts.Text = "Charts"
        TabCharts.TabPage = Me.tpMainCharts
        Dim TabDataLog As New UltraTab()
        TabDataLog.Key = "DataLog"
        TabDataLog.Text = "Data Log"
        TabDataLog.TabPage = Me.tpMainDataLog
        Dim TabTroubleCodes As New UltraTab()
        TabTroubleCodes.Key = "TroubleCodes"
        TabTroubleCodes.Text = "Trouble Codes"
        TabTroubleCodes.ToolTipText = "Trouble Codes"
        TabTroubleCodes.TabPage = Me.tpMainTroubleCodes
        Dim TabFreezeFrame As New UltraTab()
        TabFreezeFrame.Key = "FreezeFrame"
        TabFreezeFrame.Text = "Freeze Frame"
        TabFreezeFrame.TabPage = Me.tpMainFreezeFrame
        Dim TabTesting As New UltraTab()
        TabTesting.Key = "Testing"
        TabTesting.Text = "Testing"
        TabTesting.TabPage = Me.tpMainTesting
        Dim TabO2Sensors As New UltraTab()
        TabO2Sensors.Key = "O2Sensors"
        TabO2Sensors.Text = "O2 Sensors"
        TabO2Sensors.TabPage = Me.O2SensorsTab
        Dim TabQuarterMile As New UltraTab()
        TabQuarterMile.Key = "QuarterMile"
        TabQuarterMile.Text = "Quarter Mile"
        TabQuarterMile.TabPage = Me.tpMainQuarterMile
        Dim TabDyno As New UltraTab()
        TabDyno.Key = "Dyno"
        TabDyno.Text = "Dyno"
        TabDyno.TabPage = Me.tpMainDyno
        Dim TabTerminal As New UltraTab()
        TabTerminal.Key = "Terminal"
        TabTerminal.Text = "Terminal"
        TabTerminal.TabPage = Me.tpMainTerminal
        Me.tcMain.Tabs.AddRange(New UltraTab() {TabMain, TabGauges, TabCharts, TabDataLog, TabTroubleCodes, TabFreezeFrame, TabTesting, _
            TabO2Sensors, TabQuarterMile, TabDyno, TabTerminal})
        '
        'tpMainMain
        '
        Me.tpMainMain.Controls.Add(Me.MainPidGrid)
        Me.tpMainMain.Controls.Add(Me.pnlMainBottom)
        Me.tpMainMain.Name = "tpMainMain"
        '
        'MainPidGrid
        '
        Dim MainPidTable As DataTable = ObdDevice.GetSupportedPIDs()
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
        'pnlMainBottom
        '
        Me.pnlMainBottom.Controls.Add(Me.chkMainAllSupported)
        Me.pnlMainBottom.Controls.Add(Me.chkMainShowNotSupported)
        Me.pnlMainBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMainBottom.Height = 32
        Me.pnlMainBottom.Name = "pnlMainBottom"
        Me.chkMainAllSupported.Location = New System.Drawing.Point(8, 6)
        Me.chkMainAllSupported.Name = "chkMainAllSupported"
        Me.chkMainAllSupported.Size = New System.Drawing.Size(200, 20)
        Me.chkMainAllSupported.Text = "Check all supported PIDs"
        Me.chkMainShowNotSupported.Location = New System.Drawing.Point(220, 6)
        Me.chkMainShowNotSupported.Name = "chkMainShowNotSupported"
        Me.chkMainShowNotSupported.Size = New System.Drawing.Size(200, 20)
        Me.chkMainShowNotSupported.Text = "Show not supported PIDs"
        '
        'tpMainGauges, tpMainCharts
        '
        Me.tpMainGauges.AutoScroll = True
        Me.tpMainGauges.Name = "tpMainGauges"
        Me.tpMainCharts.AutoScroll = True
        Me.tpMainCharts.Name = "tpMainCharts"
        '
        'tpMainDataLog
        '
        Me.tpMainDataLog.Controls.Add(Me.grdDataLog)
        Me.tpMainDataLog.Controls.Add(Me.DataLogBottomPanel)
        Me.tpMainDataLog.Name = "tpMainDataLog"
        Me.LogTable = New DataTable("DataLog")
        Me.LogTable.Columns.Add("Query", GetType(String))
        Me.LogTable.Columns.Add("Value", GetType(String))
        Me.LogTable.Columns.Add("Metric", GetType(Boolean))
        Me.LogTable.Columns.Add("TimeStamp", GetType(String))
        Me.grdDataLog.DisplayLayout.Bands(0).Columns("TimeStamp").Header.Caption = "Time Stamp"
        Me.grdDataLog.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.grdDataLog.DataSource = Me.LogTable
        Me.grdDataLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDataLog.Name = "grdDataLog"
        Me.DataLogBottomPanel.Controls.Add(Me.btnDataLogSave)
        Me.DataLogBottomPanel.Controls.Add(Me.DataLogClearButton)
        Me.DataLogBottomPanel.Controls.Add(Me.chkDataLogDirectFile)
        Me.DataLogBottomPanel.Controls.Add(Me.DataLogTimeStampLabel)
        Me.DataLogBottomPanel.Controls.Add(Me.cboDataLogTimeStamp)
        Me.DataLogBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataLogBottomPanel.Height = 36
        Me.DataLogBottomPanel.Name = "DataLogBottomPanel"
        Me.btnDataLogSave.Location = New System.Drawing.Point(8, 6)
        Me.btnDataLogSave.Name = "btnDataLogSave"
        Me.btnDataLogSave.Size = New System.Drawing.Size(80, 24)
        Me.btnDataLogSave.Text = "Save..."
        Me.DataLogClearButton.Location = New System.Drawing.Point(96, 6)
        Me.DataLogClearButton.Name = "DataLogClearButton"
        Me.DataLogClearButton.Size = New System.Drawing.Size(80, 24)
        Me.DataLogClearButton.Text = "Clear"
        Me.chkDataLogDirectFile.Location = New System.Drawing.Point(190, 8)
        Me.chkDataLogDirectFile.Name = "chkDataLogDirectFile"
        Me.chkDataLogDirectFile.Size = New System.Drawing.Size(180, 20)
        Me.chkDataLogDirectFile.Text = "Log straight to a file"
        Me.DataLogTimeStampLabel.Location = New System.Drawing.Point(380, 10)
        Me.DataLogTimeStampLabel.Name = "DataLogTimeStampLabel"
        Me.DataLogTimeStampLabel.Size = New System.Drawing.Size(80, 20)
        Me.DataLogTimeStampLabel.Text = "Time stamp:"
        Me.cboDataLogTimeStamp.Items.Add(CShort(0), "Date and Time")
        Me.cboDataLogTimeStamp.Items.Add(CShort(1), "File Time")
        Me.cboDataLogTimeStamp.Items.Add(CShort(2), "Ticks Since Start")
        Me.cboDataLogTimeStamp.Items.Add(CShort(3), "Seconds Since Start")
        Me.cboDataLogTimeStamp.Location = New System.Drawing.Point(460, 6)
        Me.cboDataLogTimeStamp.Name = "cboDataLogTimeStamp"
        Me.cboDataLogTimeStamp.Size = New System.Drawing.Size(180, 24)
        '
        'tpMainTroubleCodes
        '
        Me.tpMainTroubleCodes.Controls.Add(Me.spltTroubleCodes)
        Me.tpMainTroubleCodes.Controls.Add(Me.pnlTroubleCodesLeft)
        Me.tpMainTroubleCodes.Name = "tpMainTroubleCodes"
        Me.pnlTroubleCodesLeft.Controls.Add(Me.picTroubleCodesMIL)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.lblTroubleCodesDTCCount)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.txtTroubleCodesDTCCount)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.lblTroubleCodesPendingDTCCount)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.txtTroubleCodesPendingDTCCount)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.btnTroubleCodesDTCRefresh)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.btnTroubleCodesPendingDTCRefresh)
        Me.pnlTroubleCodesLeft.Controls.Add(Me.btnTroubleCodesDTCClear)
        Me.pnlTroubleCodesLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTroubleCodesLeft.Name = "pnlTroubleCodesLeft"
        Me.pnlTroubleCodesLeft.Width = 200
        Me.picTroubleCodesMIL.Location = New System.Drawing.Point(8, 8)
        Me.picTroubleCodesMIL.Name = "picTroubleCodesMIL"
        Me.picTroubleCodesMIL.Size = New System.Drawing.Size(50, 50)
        Me.lblTroubleCodesDTCCount.Location = New System.Drawing.Point(8, 70)
        Me.lblTroubleCodesDTCCount.Name = "lblTroubleCodesDTCCount"
        Me.lblTroubleCodesDTCCount.Size = New System.Drawing.Size(110, 20)
        Me.lblTroubleCodesDTCCount.Text = "Trouble codes:"
        Me.txtTroubleCodesDTCCount.Location = New System.Drawing.Point(120, 68)
        Me.txtTroubleCodesDTCCount.Name = "txtTroubleCodesDTCCount"
        Me.txtTroubleCodesDTCCount.ReadOnly = True
        Me.txtTroubleCodesDTCCount.Size = New System.Drawing.Size(60, 20)
        Me.lblTroubleCodesPendingDTCCount.Location = New System.Drawing.Point(8, 96)
        Me.lblTroubleCodesPendingDTCCount.Name = "lblTroubleCodesPendingDTCCount"
        Me.lblTroubleCodesPendingDTCCount.Size = New System.Drawing.Size(110, 20)
        Me.lblTroubleCodesPendingDTCCount.Text = "Pending codes:"
        Me.txtTroubleCodesPendingDTCCount.Location = New System.Drawing.Point(120, 94)
        Me.txtTroubleCodesPendingDTCCount.Name = "txtTroubleCodesPendingDTCCount"
        Me.txtTroubleCodesPendingDTCCount.ReadOnly = True
        Me.txtTroubleCodesPendingDTCCount.Size = New System.Drawing.Size(60, 20)
        Me.btnTroubleCodesDTCRefresh.Location = New System.Drawing.Point(8, 130)
        Me.btnTroubleCodesDTCRefresh.Name = "btnTroubleCodesDTCRefresh"
        Me.btnTroubleCodesDTCRefresh.Size = New System.Drawing.Size(172, 26)
        Me.btnTroubleCodesDTCRefresh.Text = "Read Trouble Codes"
        Me.btnTroubleCodesPendingDTCRefresh.Location = New System.Drawing.Point(8, 162)
        Me.btnTroubleCodesPendingDTCRefresh.Name = "btnTroubleCodesPendingDTCRefresh"
        Me.btnTroubleCodesPendingDTCRefresh.Size = New System.Drawing.Size(172, 26)
        Me.btnTroubleCodesPendingDTCRefresh.Text = "Read Pending Codes"
        Me.btnTroubleCodesDTCClear.Location = New System.Drawing.Point(8, 194)
        Me.btnTroubleCodesDTCClear.Name = "btnTroubleCodesDTCClear"
        Me.btnTroubleCodesDTCClear.Size = New System.Drawing.Size(172, 26)
        Me.btnTroubleCodesDTCClear.Text = "Clear Trouble Codes..."
        Me.spltTroubleCodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltTroubleCodes.Name = "spltTroubleCodes"
        Me.spltTroubleCodes.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.spltTroubleCodes.Panel1.Controls.Add(Me.gbTroubleCodesDTCs)
        Me.spltTroubleCodes.Panel2.Controls.Add(Me.gbTroubleCodesPendingDTCs)
        Me.gbTroubleCodesDTCs.Controls.Add(Me.grdTroubleCodesCurrent)
        Me.gbTroubleCodesDTCs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbTroubleCodesDTCs.Name = "gbTroubleCodesDTCs"
        Me.gbTroubleCodesDTCs.Text = "Trouble Codes"
        Me.gbTroubleCodesPendingDTCs.Controls.Add(Me.grdTroubleCodesPending)
        Me.gbTroubleCodesPendingDTCs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbTroubleCodesPendingDTCs.Name = "gbTroubleCodesPendingDTCs"
        Me.gbTroubleCodesPendingDTCs.Text = "Pending Trouble Codes"
        Dim CurrentCodesTable As New DataTable("TroubleCodes")
        CurrentCodesTable.Columns.Add("Code", GetType(String))
        CurrentCodesTable.Columns.Add("Description", GetType(String))
        CurrentCodesTable.Columns.Add("Status", GetType(String))
        Me.grdTroubleCodesCurrent.DataSource = CurrentCodesTable
        Me.grdTroubleCodesCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTroubleCodesCurrent.Name = "grdTroubleCodesCurrent"
        Me.grdTroubleCodesPending.DataSource = CurrentCodesTable.Clone()
        Me.grdTroubleCodesPending.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTroubleCodesPending.Name = "grdTroubleCodesPending"
        '
        'tpMainFreezeFrame
        '
        Me.tpMainFreezeFrame.Controls.Add(Me.grdFreezeFrame)
        Me.tpMainFreezeFrame.Controls.Add(Me.pnlFreezeFrameTop)
        Me.tpMainFreezeFrame.Name = "tpMainFreezeFrame"
        Me.pnlFreezeFrameTop.Controls.Add(Me.lblFreezeFrameNumber)
        Me.pnlFreezeFrameTop.Controls.Add(Me.neFreezeFrameNo)
        Me.pnlFreezeFrameTop.Controls.Add(Me.FreezeFrameReadButton)
        Me.pnlFreezeFrameTop.Controls.Add(Me.FreezeFramePrintButton)
        Me.pnlFreezeFrameTop.Controls.Add(Me.lblFreezeFrameDTCFault)
        Me.pnlFreezeFrameTop.Controls.Add(Me.FreezeFrameDtcLabel)
        Me.pnlFreezeFrameTop.Controls.Add(Me.FreezeFrameDtcDescriptionLabel)
        Me.pnlFreezeFrameTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFreezeFrameTop.Height = 64
        Me.pnlFreezeFrameTop.Name = "pnlFreezeFrameTop"
        Me.lblFreezeFrameNumber.Location = New System.Drawing.Point(8, 10)
        Me.lblFreezeFrameNumber.Name = "lblFreezeFrameNumber"
        Me.lblFreezeFrameNumber.Size = New System.Drawing.Size(90, 20)
        Me.lblFreezeFrameNumber.Text = "Frame number:"
        Me.neFreezeFrameNo.Location = New System.Drawing.Point(100, 8)
        Me.neFreezeFrameNo.MaxValue = 255
        Me.neFreezeFrameNo.MinValue = 0
        Me.neFreezeFrameNo.Name = "neFreezeFrameNo"
        Me.neFreezeFrameNo.Size = New System.Drawing.Size(60, 22)
        Me.FreezeFrameReadButton.Location = New System.Drawing.Point(170, 6)
        Me.FreezeFrameReadButton.Name = "FreezeFrameReadButton"
        Me.FreezeFrameReadButton.Size = New System.Drawing.Size(80, 26)
        Me.FreezeFrameReadButton.Text = "Read"
        Me.FreezeFramePrintButton.Location = New System.Drawing.Point(260, 6)
        Me.FreezeFramePrintButton.Name = "FreezeFramePrintButton"
        Me.FreezeFramePrintButton.Size = New System.Drawing.Size(80, 26)
        Me.FreezeFramePrintButton.Text = "Print..."
        Me.lblFreezeFrameDTCFault.Location = New System.Drawing.Point(8, 38)
        Me.lblFreezeFrameDTCFault.Name = "lblFreezeFrameDTCFault"
        Me.lblFreezeFrameDTCFault.Size = New System.Drawing.Size(90, 20)
        Me.lblFreezeFrameDTCFault.Text = "Stored by:"
        Me.FreezeFrameDtcLabel.Location = New System.Drawing.Point(100, 38)
        Me.FreezeFrameDtcLabel.Name = "FreezeFrameDtcLabel"
        Me.FreezeFrameDtcLabel.Size = New System.Drawing.Size(60, 20)
        Me.FreezeFrameDtcDescriptionLabel.Location = New System.Drawing.Point(170, 38)
        Me.FreezeFrameDtcDescriptionLabel.Name = "FreezeFrameDtcDescriptionLabel"
        Me.FreezeFrameDtcDescriptionLabel.Size = New System.Drawing.Size(500, 20)
        Dim FreezeFrameTable As DataTable = ObdDevice.GetSupportedPIDs()
        FreezeFrameTable.Columns.Add("Value", GetType(String))
        Me.grdFreezeFrame.DisplayLayout.Bands(0).Columns("SensorName").Header.Caption = "Sensor"
        Me.grdFreezeFrame.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.grdFreezeFrame.DataSource = FreezeFrameTable
        Me.grdFreezeFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFreezeFrame.Name = "grdFreezeFrame"
        '
        'tpMainTesting
        '
        Me.tpMainTesting.Controls.Add(Me.spltTesting)
        Me.tpMainTesting.Controls.Add(Me.pnlTestingBottom)
        Me.tpMainTesting.Name = "tpMainTesting"
        Me.spltTesting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltTesting.Name = "spltTesting"
        Me.spltTesting.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.spltTesting.Panel1.Controls.Add(Me.grdTestingContinuous)
        Me.spltTesting.Panel2.Controls.Add(Me.grdTestingNonContinuous)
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
        Me.grdTestingContinuous.DisplayLayout.Bands(0).Columns("Test").Header.Caption = "Continuous Test"
        Me.grdTestingContinuous.DisplayLayout.Bands(0).Columns("Test").Header.VisiblePosition = 0
        Me.grdTestingContinuous.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.grdTestingContinuous.DataSource = ContinuousTestTable
        Me.grdTestingContinuous.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTestingContinuous.Name = "grdTestingContinuous"
        Me.grdTestingNonContinuous.DisplayLayout.Bands(0).Columns("Test").Header.Caption = "Non-Continuous Test"
        Me.grdTestingNonContinuous.DisplayLayout.Bands(0).Columns("Test").Header.VisiblePosition = 0
        Me.grdTestingNonContinuous.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.grdTestingNonContinuous.DataSource = NonContinuousTestTable
        Me.grdTestingNonContinuous.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTestingNonContinuous.Name = "grdTestingNonContinuous"
        Me.pnlTestingBottom.Controls.Add(Me.cboMonitorStatus)
        Me.pnlTestingBottom.Controls.Add(Me.btnTestingRefresh)
        Me.pnlTestingBottom.Controls.Add(Me.lblTestingOBDTypeLabel)
        Me.pnlTestingBottom.Controls.Add(Me.lblTestingOBDType)
        Me.pnlTestingBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTestingBottom.Height = 36
        Me.pnlTestingBottom.Name = "pnlTestingBottom"
        Me.cboMonitorStatus.Items.Add(CByte(1), "Since Trouble Codes Cleared")
        Me.cboMonitorStatus.Items.Add(CByte(65), "This Drive Cycle")
        Me.cboMonitorStatus.Location = New System.Drawing.Point(8, 6)
        Me.cboMonitorStatus.Name = "cboMonitorStatus"
        Me.cboMonitorStatus.Size = New System.Drawing.Size(200, 24)
        Me.btnTestingRefresh.Location = New System.Drawing.Point(216, 5)
        Me.btnTestingRefresh.Name = "btnTestingRefresh"
        Me.btnTestingRefresh.Size = New System.Drawing.Size(80, 26)
        Me.btnTestingRefresh.Text = "Refresh"
        Me.lblTestingOBDTypeLabel.Location = New System.Drawing.Point(320, 10)
        Me.lblTestingOBDTypeLabel.Name = "lblTestingOBDTypeLabel"
        Me.lblTestingOBDTypeLabel.Size = New System.Drawing.Size(70, 20)
        Me.lblTestingOBDTypeLabel.Text = "OBD type:"
        Me.lblTestingOBDType.Location = New System.Drawing.Point(390, 10)
        Me.lblTestingOBDType.Name = "lblTestingOBDType"
        Me.lblTestingOBDType.Size = New System.Drawing.Size(400, 20)
        '
        'O2SensorsTab
        '
        Me.O2SensorsTab.Controls.Add(Me.grdO2Sensors)
        Me.O2SensorsTab.Controls.Add(Me.O2SensorTopPanel)
        Me.O2SensorsTab.Name = "O2SensorsTab"
        Me.O2SensorTopPanel.Controls.Add(Me.cboO2Sensor)
        Me.O2SensorTopPanel.Controls.Add(Me.btnO2SensorTestRead)
        Me.O2SensorTopPanel.Controls.Add(Me.O2SensorTestResultsLabel)
        Me.O2SensorTopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.O2SensorTopPanel.Height = 36
        Me.O2SensorTopPanel.Name = "O2SensorTopPanel"
        Me.cboO2Sensor.Location = New System.Drawing.Point(8, 6)
        Me.cboO2Sensor.Name = "cboO2Sensor"
        Me.cboO2Sensor.Size = New System.Drawing.Size(200, 24)
        Me.btnO2SensorTestRead.Location = New System.Drawing.Point(216, 5)
        Me.btnO2SensorTestRead.Name = "btnO2SensorTestRead"
        Me.btnO2SensorTestRead.Size = New System.Drawing.Size(80, 26)
        Me.btnO2SensorTestRead.Text = "Read"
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
        Me.grdO2Sensors.DisplayLayout.Bands(0).Columns("MinMaxLimits").Header.Caption = "Min / Max Limits"
        Me.grdO2Sensors.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.grdO2Sensors.DataSource = O2SensorTable
        Me.grdO2Sensors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdO2Sensors.Name = "grdO2Sensors"
        '
        'tpMainQuarterMile
        '
        Me.tpMainQuarterMile.Controls.Add(Me.gcQuarterMileSpeed)
        Me.tpMainQuarterMile.Controls.Add(Me.gcQuarterMileTime)
        Me.tpMainQuarterMile.Controls.Add(Me.QuarterMileRightPanel)
        Me.tpMainQuarterMile.Name = "tpMainQuarterMile"
        Dim QuarterMileTimeIndicator As New Dundas.Gauges.WinControl.NumericIndicator()
        QuarterMileTimeIndicator.Digits = 5
        QuarterMileTimeIndicator.Decimals = 3
        QuarterMileTimeIndicator.Location.X = 5
        QuarterMileTimeIndicator.Location.Y = 10
        QuarterMileTimeIndicator.Size.Width = 90
        QuarterMileTimeIndicator.Size.Height = 80
        Me.gcQuarterMileTime.NumericIndicators.Add(QuarterMileTimeIndicator)
        Me.gcQuarterMileTime.Values.Add(New Dundas.Gauges.WinControl.InputValue() With {.Name = "Time"})
        Me.gcQuarterMileTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.gcQuarterMileTime.Height = 100
        Me.gcQuarterMileTime.Name = "gcQuarterMileTime"
        Dim QuarterMileSpeedGauge As New Dundas.Gauges.WinControl.CircularGauge() With {.Name = "Speed"}
        QuarterMileSpeedGauge.Scales.Add(New Dundas.Gauges.WinControl.CircularScale() With {.Name = "Speed", .Minimum = 0, .Maximum = 200})
        QuarterMileSpeedGauge.Scales(0).CustomLabels.Add(New Dundas.Gauges.WinControl.CustomLabel() With {.Name = "Title", .Text = "Speed"})
        QuarterMileSpeedGauge.Pointers.Add(New Dundas.Gauges.WinControl.CircularPointer() With {.Name = "Speed"})
        Me.gcQuarterMileSpeed.CircularGauges.Add(QuarterMileSpeedGauge)
        Me.gcQuarterMileSpeed.Values.Add(New Dundas.Gauges.WinControl.InputValue() With {.Name = "Speed"})
        Me.gcQuarterMileSpeed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcQuarterMileSpeed.Name = "gcQuarterMileSpeed"
        Me.QuarterMileRightPanel.Controls.Add(Me.gbQuarterMileTimes)
        Me.QuarterMileRightPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.QuarterMileRightPanel.Name = "QuarterMileRightPanel"
        Me.QuarterMileRightPanel.Width = 280
        Me.gbQuarterMileTimes.Controls.Add(Me.UltraLabel2)
        Me.gbQuarterMileTimes.Controls.Add(Me.lblQuarterMileCurrentSpeed)
        Me.gbQuarterMileTimes.Controls.Add(Me.UltraLabel3)
        Me.gbQuarterMileTimes.Controls.Add(Me.lblQuarterMile60Time)
        Me.gbQuarterMileTimes.Controls.Add(Me.UltraLabel4)
        Me.gbQuarterMileTimes.Controls.Add(Me.lblQuarterMile8Time)
        Me.gbQuarterMileTimes.Controls.Add(Me.UltraLabel5)
        Me.gbQuarterMileTimes.Controls.Add(Me.lblQuarterMile8Speed)
        Me.gbQuarterMileTimes.Controls.Add(Me.UltraLabel6)
        Me.gbQuarterMileTimes.Controls.Add(Me.lblQuarterMile4Time)
        Me.gbQuarterMileTimes.Controls.Add(Me.UltraLabel7)
        Me.gbQuarterMileTimes.Controls.Add(Me.lblQuarterMile4Speed)
        Me.gbQuarterMileTimes.Controls.Add(Me.btnQuarterMileStart)
        Me.gbQuarterMileTimes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbQuarterMileTimes.Name = "gbQuarterMileTimes"
        Me.gbQuarterMileTimes.Text = "Quarter Mile"
        Me.UltraLabel2.Location = New System.Drawing.Point(10, 24)
        Me.UltraLabel2.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel2.Text = "Current speed:"
        Me.lblQuarterMileCurrentSpeed.Location = New System.Drawing.Point(140, 24)
        Me.lblQuarterMileCurrentSpeed.Name = "lblQuarterMileCurrentSpeed"
        Me.lblQuarterMileCurrentSpeed.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel3.Location = New System.Drawing.Point(10, 50)
        Me.UltraLabel3.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel3.Text = "0-60 time:"
        Me.lblQuarterMile60Time.Location = New System.Drawing.Point(140, 50)
        Me.lblQuarterMile60Time.Name = "lblQuarterMile60Time"
        Me.lblQuarterMile60Time.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel4.Location = New System.Drawing.Point(10, 76)
        Me.UltraLabel4.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel4.Text = "1/8 mile time:"
        Me.lblQuarterMile8Time.Location = New System.Drawing.Point(140, 76)
        Me.lblQuarterMile8Time.Name = "lblQuarterMile8Time"
        Me.lblQuarterMile8Time.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel5.Location = New System.Drawing.Point(10, 102)
        Me.UltraLabel5.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel5.Text = "1/8 mile speed:"
        Me.lblQuarterMile8Speed.Location = New System.Drawing.Point(140, 102)
        Me.lblQuarterMile8Speed.Name = "lblQuarterMile8Speed"
        Me.lblQuarterMile8Speed.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel6.Location = New System.Drawing.Point(10, 128)
        Me.UltraLabel6.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel6.Text = "1/4 mile time:"
        Me.lblQuarterMile4Time.Location = New System.Drawing.Point(140, 128)
        Me.lblQuarterMile4Time.Name = "lblQuarterMile4Time"
        Me.lblQuarterMile4Time.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel7.Location = New System.Drawing.Point(10, 154)
        Me.UltraLabel7.Size = New System.Drawing.Size(120, 20)
        Me.UltraLabel7.Text = "1/4 mile speed:"
        Me.lblQuarterMile4Speed.Location = New System.Drawing.Point(140, 154)
        Me.lblQuarterMile4Speed.Name = "lblQuarterMile4Speed"
        Me.lblQuarterMile4Speed.Size = New System.Drawing.Size(120, 20)
        Me.btnQuarterMileStart.Location = New System.Drawing.Point(10, 190)
        Me.btnQuarterMileStart.Name = "btnQuarterMileStart"
        Me.btnQuarterMileStart.Size = New System.Drawing.Size(100, 28)
        Me.btnQuarterMileStart.Text = "Start"
        '
        'tpMainDyno
        '
        Me.tpMainDyno.Controls.Add(Me.DynoChart)
        Me.tpMainDyno.Controls.Add(Me.DynoRightPanel)
        Me.tpMainDyno.Name = "tpMainDyno"
        Me.DynoChart.ChartAreas.Add(New Dundas.Charting.WinControl.ChartArea() With {.Name = "Dyno"})
        Me.DynoChart.ChartAreas(0).AxisX.Title = "RPM"
        Me.DynoChart.Legends.Add(New Dundas.Charting.WinControl.Legend() With {.Name = "Dyno"})
        Me.DynoChart.Series.Add("Torque")
        Me.DynoChart.Series.Add("Power")
        Me.DynoChart.Titles.Add(New Dundas.Charting.WinControl.Title() With {.Name = "Dyno", .Text = "Dyno"})
        Me.DynoChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DynoChart.Name = "DynoChart"
        Me.DynoRightPanel.Controls.Add(Me.gbDynoData)
        Me.DynoRightPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.DynoRightPanel.Name = "DynoRightPanel"
        Me.DynoRightPanel.Width = 280
        Me.gbDynoData.Controls.Add(Me.UltraLabel8)
        Me.gbDynoData.Controls.Add(Me.neDynoWeight)
        Me.gbDynoData.Controls.Add(Me.cboDynoWeightMeasurement)
        Me.gbDynoData.Controls.Add(Me.UltraLabel11)
        Me.gbDynoData.Controls.Add(Me.txtDynoTireWidth)
        Me.gbDynoData.Controls.Add(Me.UltraLabel10)
        Me.gbDynoData.Controls.Add(Me.txtDynoAspectRatio)
        Me.gbDynoData.Controls.Add(Me.UltraLabel9)
        Me.gbDynoData.Controls.Add(Me.txtDynoWheelDiameter)
        Me.gbDynoData.Controls.Add(Me.UltraLabel12)
        Me.gbDynoData.Controls.Add(Me.lblDynoHorsepower)
        Me.gbDynoData.Controls.Add(Me.UltraLabel13)
        Me.gbDynoData.Controls.Add(Me.lblDynoTorque)
        Me.gbDynoData.Controls.Add(Me.btnDynoStart)
        Me.gbDynoData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbDynoData.Name = "gbDynoData"
        Me.gbDynoData.Text = "Dyno"
        Me.UltraLabel8.Location = New System.Drawing.Point(10, 26)
        Me.UltraLabel8.Size = New System.Drawing.Size(110, 20)
        Me.UltraLabel8.Text = "Vehicle weight:"
        Me.neDynoWeight.Location = New System.Drawing.Point(124, 24)
        Me.neDynoWeight.MaxValue = 100000
        Me.neDynoWeight.MinValue = 0
        Me.neDynoWeight.Name = "neDynoWeight"
        Me.neDynoWeight.Size = New System.Drawing.Size(80, 22)
        Me.cboDynoWeightMeasurement.Items.Add("lbs", "lbs")
        Me.cboDynoWeightMeasurement.Items.Add("kg", "kg")
        Me.cboDynoWeightMeasurement.Location = New System.Drawing.Point(208, 24)
        Me.cboDynoWeightMeasurement.Name = "cboDynoWeightMeasurement"
        Me.cboDynoWeightMeasurement.Size = New System.Drawing.Size(60, 22)
        Me.UltraLabel11.Location = New System.Drawing.Point(10, 54)
        Me.UltraLabel11.Size = New System.Drawing.Size(110, 20)
        Me.UltraLabel11.Text = "Tire width (mm):"
        Me.txtDynoTireWidth.Location = New System.Drawing.Point(124, 52)
        Me.txtDynoTireWidth.Name = "txtDynoTireWidth"
        Me.txtDynoTireWidth.Size = New System.Drawing.Size(80, 22)
        Me.UltraLabel10.Location = New System.Drawing.Point(10, 82)
        Me.UltraLabel10.Size = New System.Drawing.Size(110, 20)
        Me.UltraLabel10.Text = "Aspect ratio (%):"
        Me.txtDynoAspectRatio.Location = New System.Drawing.Point(124, 80)
        Me.txtDynoAspectRatio.Name = "txtDynoAspectRatio"
        Me.txtDynoAspectRatio.Size = New System.Drawing.Size(80, 22)
        Me.UltraLabel9.Location = New System.Drawing.Point(10, 110)
        Me.UltraLabel9.Size = New System.Drawing.Size(110, 20)
        Me.UltraLabel9.Text = "Wheel (in):"
        Me.txtDynoWheelDiameter.Location = New System.Drawing.Point(124, 108)
        Me.txtDynoWheelDiameter.Name = "txtDynoWheelDiameter"
        Me.txtDynoWheelDiameter.Size = New System.Drawing.Size(80, 22)
        Me.UltraLabel12.Location = New System.Drawing.Point(10, 146)
        Me.UltraLabel12.Size = New System.Drawing.Size(110, 20)
        Me.UltraLabel12.Text = "Peak power:"
        Me.lblDynoHorsepower.Location = New System.Drawing.Point(124, 146)
        Me.lblDynoHorsepower.Name = "lblDynoHorsepower"
        Me.lblDynoHorsepower.Size = New System.Drawing.Size(140, 20)
        Me.UltraLabel13.Location = New System.Drawing.Point(10, 172)
        Me.UltraLabel13.Size = New System.Drawing.Size(110, 20)
        Me.UltraLabel13.Text = "Peak torque:"
        Me.lblDynoTorque.Location = New System.Drawing.Point(124, 172)
        Me.lblDynoTorque.Name = "lblDynoTorque"
        Me.lblDynoTorque.Size = New System.Drawing.Size(140, 20)
        Me.btnDynoStart.Location = New System.Drawing.Point(10, 206)
        Me.btnDynoStart.Name = "btnDynoStart"
        Me.btnDynoStart.Size = New System.Drawing.Size(100, 28)
        Me.btnDynoStart.Text = "Start"
        '
        'tpMainTerminal
        '
        Me.tpMainTerminal.Controls.Add(Me.txtTerminal)
        Me.tpMainTerminal.Controls.Add(Me.TerminalBottomPanel)
        Me.tpMainTerminal.Name = "tpMainTerminal"
        Me.txtTerminal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTerminal.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.txtTerminal.Multiline = True
        Me.txtTerminal.Name = "txtTerminal"
        Me.txtTerminal.ReadOnly = True
        Me.txtTerminal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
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
        Me.Controls.Add(Me._frmMain_Fill_Panel)
        Me.Controls.Add(Me.LeftDockArea)
        Me.Controls.Add(Me.RightDockArea)
        Me.Controls.Add(Me.TopDockArea)
        Me.Controls.Add(Me.BottomDockArea)
        Me.Controls.Add(Me.sbMain)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Garleno"
        Me.tcMain.EndInit()
        Me.ToolbarsManager.EndInit()
        Me._frmMain_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
