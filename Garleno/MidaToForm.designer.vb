<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MidaToForm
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PackageID")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Selected")
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PackageName")
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PackageSize")
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PackageDate")
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PackageDescr")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MidaToForm))
        Dim Tab_Tools_Tool As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim Tab_Tools_Tool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim Tab_Tools_Tool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim Tab_Tools_Tool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Me.tpcUpload = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gbUploadData = New Infragistics.Win.Misc.UltraGroupBox
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel
        Me.txtUploadNotes = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.cboUploadType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.tpcDownload = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gbDownload = New Infragistics.Win.Misc.UltraGroupBox
        Me.grdDownloads = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlDownloadTop = New System.Windows.Forms.Panel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.cboDownload = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmMidaTo_Fill_Panel = New System.Windows.Forms.Panel
        Me.tcMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.lblStatus = New Infragistics.Win.Misc.UltraLabel
        Me.UltraProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.btnClose = New Infragistics.Win.Misc.UltraButton
        Me.btnExecute = New Infragistics.Win.Misc.UltraButton
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.txtEMail = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me._frmMidaTo_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmMidaTo_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmMidaTo_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.tpcUpload.SuspendLayout()
        CType(Me.gbUploadData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUploadData.SuspendLayout()
        CType(Me.txtUploadNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUploadType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpcDownload.SuspendLayout()
        CType(Me.gbDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDownload.SuspendLayout()
        CType(Me.grdDownloads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDownloadTop.SuspendLayout()
        CType(Me.cboDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmMidaTo_Fill_Panel.SuspendLayout()
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMain.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.txtEMail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tpcUpload
        '
        Me.tpcUpload.Controls.Add(Me.gbUploadData)
        Me.tpcUpload.Location = New System.Drawing.Point(-10000, -10000)
        Me.tpcUpload.Name = "tpcUpload"
        Me.tpcUpload.Padding = New System.Windows.Forms.Padding(10)
        Me.tpcUpload.Size = New System.Drawing.Size(388, 338)
        '
        'gbUploadData
        '
        Me.gbUploadData.Controls.Add(Me.UltraLabel4)
        Me.gbUploadData.Controls.Add(Me.txtUploadNotes)
        Me.gbUploadData.Controls.Add(Me.cboUploadType)
        Me.gbUploadData.Controls.Add(Me.UltraLabel1)
        Me.gbUploadData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbUploadData.Location = New System.Drawing.Point(10, 10)
        Me.gbUploadData.Name = "gbUploadData"
        Me.gbUploadData.Size = New System.Drawing.Size(368, 318)
        Me.gbUploadData.TabIndex = 1
        Me.gbUploadData.Text = "Upload Data"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(24, 69)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(100, 17)
        Me.UltraLabel4.TabIndex = 4
        Me.UltraLabel4.Text = "Customer Notes:"
        '
        'txtUploadNotes
        '
        Me.txtUploadNotes.AcceptsReturn = True
        Me.txtUploadNotes.AcceptsTab = True
        Me.txtUploadNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadNotes.Location = New System.Drawing.Point(46, 86)
        Me.txtUploadNotes.Multiline = True
        Me.txtUploadNotes.Name = "txtUploadNotes"
        Me.txtUploadNotes.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtUploadNotes.ShowOverflowIndicator = True
        Me.txtUploadNotes.Size = New System.Drawing.Size(316, 226)
        Me.txtUploadNotes.TabIndex = 3
        '
        'cboUploadType
        '
        Me.cboUploadType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUploadType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboUploadType.LimitToList = True
        Me.cboUploadType.Location = New System.Drawing.Point(46, 42)
        Me.cboUploadType.Name = "cboUploadType"
        Me.cboUploadType.Nullable = False
        Me.cboUploadType.Size = New System.Drawing.Size(316, 21)
        Me.cboUploadType.TabIndex = 2
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(24, 24)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 17)
        Me.UltraLabel1.TabIndex = 1
        Me.UltraLabel1.Text = "Upload Type:"
        '
        'tpcDownload
        '
        Me.tpcDownload.Controls.Add(Me.gbDownload)
        Me.tpcDownload.Enabled = False
        Me.tpcDownload.Location = New System.Drawing.Point(2, 21)
        Me.tpcDownload.Name = "tpcDownload"
        Me.tpcDownload.Padding = New System.Windows.Forms.Padding(10)
        Me.tpcDownload.Size = New System.Drawing.Size(388, 338)
        '
        'gbDownload
        '
        Me.gbDownload.Controls.Add(Me.grdDownloads)
        Me.gbDownload.Controls.Add(Me.pnlDownloadTop)
        Me.gbDownload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbDownload.Location = New System.Drawing.Point(10, 10)
        Me.gbDownload.Name = "gbDownload"
        Me.gbDownload.Size = New System.Drawing.Size(368, 318)
        Me.gbDownload.TabIndex = 0
        Me.gbDownload.Text = "Download Packages"
        '
        'grdDownloads
        '
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdDownloads.DisplayLayout.Appearance = Appearance14
        Me.grdDownloads.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridBand1.AutoPreviewEnabled = True
        UltraGridBand1.AutoPreviewField = "PackageDescr"
        UltraGridBand1.AutoPreviewIndentation = 20
        UltraGridBand1.AutoPreviewMaxLines = 99
        UltraGridColumn2.Header.VisiblePosition = 0
        UltraGridColumn2.Hidden = True
        UltraGridColumn3.Header.VisiblePosition = 1
        UltraGridColumn4.Header.Caption = "Name"
        UltraGridColumn4.Header.VisiblePosition = 4
        UltraGridColumn5.Header.Caption = "Size"
        UltraGridColumn5.Header.VisiblePosition = 3
        UltraGridColumn6.Header.Caption = "Date"
        UltraGridColumn6.Header.VisiblePosition = 2
        UltraGridColumn7.Header.VisiblePosition = 5
        UltraGridColumn7.Hidden = True
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6, UltraGridColumn7})
        Me.grdDownloads.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.grdDownloads.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdDownloads.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.grdDownloads.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdDownloads.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance9
        Me.grdDownloads.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance11.BackColor2 = System.Drawing.SystemColors.Control
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdDownloads.DisplayLayout.GroupByBox.PromptAppearance = Appearance11
        Me.grdDownloads.DisplayLayout.MaxColScrollRegions = 1
        Me.grdDownloads.DisplayLayout.MaxRowScrollRegions = 1
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDownloads.DisplayLayout.Override.ActiveCellAppearance = Appearance8
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdDownloads.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.grdDownloads.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.grdDownloads.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDownloads.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.[False]
        Me.grdDownloads.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdDownloads.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdDownloads.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Me.grdDownloads.DisplayLayout.Override.CardAreaAppearance = Appearance3
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdDownloads.DisplayLayout.Override.CellAppearance = Appearance4
        Me.grdDownloads.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdDownloads.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.grdDownloads.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance10.TextHAlignAsString = "Left"
        Me.grdDownloads.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.grdDownloads.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.grdDownloads.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.Color.Silver
        Me.grdDownloads.DisplayLayout.Override.RowAppearance = Appearance2
        Me.grdDownloads.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDownloads.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.grdDownloads.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.grdDownloads.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdDownloads.DisplayLayout.Override.TemplateAddRowAppearance = Appearance1
        Me.grdDownloads.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdDownloads.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdDownloads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDownloads.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDownloads.Location = New System.Drawing.Point(3, 61)
        Me.grdDownloads.Name = "grdDownloads"
        Me.grdDownloads.Size = New System.Drawing.Size(362, 254)
        Me.grdDownloads.TabIndex = 6
        '
        'pnlDownloadTop
        '
        Me.pnlDownloadTop.Controls.Add(Me.UltraLabel2)
        Me.pnlDownloadTop.Controls.Add(Me.cboDownload)
        Me.pnlDownloadTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDownloadTop.Location = New System.Drawing.Point(3, 16)
        Me.pnlDownloadTop.Name = "pnlDownloadTop"
        Me.pnlDownloadTop.Size = New System.Drawing.Size(362, 45)
        Me.pnlDownloadTop.TabIndex = 5
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(13, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(100, 17)
        Me.UltraLabel2.TabIndex = 3
        Me.UltraLabel2.Text = "Download Type:"
        '
        'cboDownload
        '
        Me.cboDownload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDownload.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboDownload.LimitToList = True
        Me.cboDownload.Location = New System.Drawing.Point(35, 21)
        Me.cboDownload.Name = "cboDownload"
        Me.cboDownload.Nullable = False
        Me.cboDownload.Size = New System.Drawing.Size(316, 21)
        Me.cboDownload.TabIndex = 4
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Tab_Tools_Tool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuFile")
        Tab_Tools_Tool1 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuHelp")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("tbMain")
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        UltraToolbar1.Text = "tbMain"
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tab_Tools_Tool, Tab_Tools_Tool1})
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tab_Tools_Tool2 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuFile")
        Tab_Tools_Tool2.SharedProps.AllowMultipleInstances = False
        Tab_Tools_Tool2.SharedProps.Caption = "&File"
        Tab_Tools_Tool2.SharedProps.Category = "mnuFile"
        ButtonTool1 = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFileClose")
        Tab_Tools_Tool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1})
        ButtonTool3 = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFileClose")
        ButtonTool3.SharedProps.Caption = "&Close"
        ButtonTool3.SharedProps.Category = "mnuFile"
        Tab_Tools_Tool3 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuHelp")
        Tab_Tools_Tool3.SharedProps.Caption = "&Help"
        Tab_Tools_Tool3.SharedProps.Category = "mnuHelp"
        ButtonTool2 = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPingGarleno")
        Tab_Tools_Tool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2})
        ButtonTool4 = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPingGarleno")
        ButtonTool4.SharedProps.Caption = "Ping Garleno"
        ButtonTool4.SharedProps.Category = "mnuHelp"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tab_Tools_Tool2, ButtonTool3, Tab_Tools_Tool3, ButtonTool4})
        '
        'frmMidaTo_Fill_Panel
        '
        Me.frmMidaTo_Fill_Panel.Controls.Add(Me.tcMain)
        Me.frmMidaTo_Fill_Panel.Controls.Add(Me.pnlBottom)
        Me.frmMidaTo_Fill_Panel.Controls.Add(Me.pnlTop)
        Me.frmMidaTo_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmMidaTo_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmMidaTo_Fill_Panel.Location = New System.Drawing.Point(0, 22)
        Me.frmMidaTo_Fill_Panel.Name = "frmMidaTo_Fill_Panel"
        Me.frmMidaTo_Fill_Panel.Size = New System.Drawing.Size(392, 444)
        Me.frmMidaTo_Fill_Panel.TabIndex = 0
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpcUpload)
        Me.tcMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tcMain.Controls.Add(Me.tpcDownload)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Location = New System.Drawing.Point(0, 33)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tcMain.Size = New System.Drawing.Size(392, 361)
        Me.tcMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Excel
        Me.tcMain.TabIndex = 0
        UltraTab1.Key = "Upload"
        UltraTab1.TabPage = Me.tpcUpload
        UltraTab1.Text = "Upload"
        UltraTab2.Key = "Download"
        UltraTab2.TabPage = Me.tpcDownload
        UltraTab2.Text = "Download"
        UltraTab2.Visible = False
        Me.tcMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(388, 338)
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblStatus)
        Me.pnlBottom.Controls.Add(Me.UltraProgressBar1)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Controls.Add(Me.btnExecute)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 394)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(392, 50)
        Me.pnlBottom.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.FontData.BoldAsString = "True"
        Appearance5.TextHAlignAsString = "Center"
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblStatus.Appearance = Appearance5
        Me.lblStatus.Location = New System.Drawing.Point(83, 29)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(225, 15)
        Me.lblStatus.TabIndex = 13
        '
        'UltraProgressBar1
        '
        Me.UltraProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraProgressBar1.Location = New System.Drawing.Point(101, 3)
        Me.UltraProgressBar1.Name = "UltraProgressBar1"
        Me.UltraProgressBar1.Size = New System.Drawing.Size(191, 23)
        Me.UltraProgressBar1.TabIndex = 12
        Me.UltraProgressBar1.Text = "[Percent]"
        Me.UltraProgressBar1.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(2, 24)
        Me.btnClose.MaximumSize = New System.Drawing.Size(75, 23)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        '
        'btnExecute
        '
        Me.btnExecute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExecute.Location = New System.Drawing.Point(314, 24)
        Me.btnExecute.MaximumSize = New System.Drawing.Size(75, 23)
        Me.btnExecute.Name = "btnExecute"
        Me.btnExecute.Size = New System.Drawing.Size(75, 23)
        Me.btnExecute.TabIndex = 10
        Me.btnExecute.Text = "Upload"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.UltraLabel3)
        Me.pnlTop.Controls.Add(Me.txtEMail)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(392, 33)
        Me.pnlTop.TabIndex = 2
        '
        'UltraLabel3
        '
        Appearance6.TextHAlignAsString = "Right"
        Me.UltraLabel3.Appearance = Appearance6
        Me.UltraLabel3.Location = New System.Drawing.Point(4, 9)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(56, 15)
        Me.UltraLabel3.TabIndex = 21
        Me.UltraLabel3.Text = "EMail:"
        '
        'txtEMail
        '
        Me.txtEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEMail.Location = New System.Drawing.Point(66, 6)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(324, 21)
        Me.txtEMail.TabIndex = 20
        '
        '_frmMidaTo_Toolbars_Dock_Area_Left
        '
        Me._frmMidaTo_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMidaTo_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._frmMidaTo_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmMidaTo_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMidaTo_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 22)
        Me._frmMidaTo_Toolbars_Dock_Area_Left.Name = "_frmMidaTo_Toolbars_Dock_Area_Left"
        Me._frmMidaTo_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 444)
        Me._frmMidaTo_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmMidaTo_Toolbars_Dock_Area_Right
        '
        Me._frmMidaTo_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMidaTo_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._frmMidaTo_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmMidaTo_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMidaTo_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(392, 22)
        Me._frmMidaTo_Toolbars_Dock_Area_Right.Name = "_frmMidaTo_Toolbars_Dock_Area_Right"
        Me._frmMidaTo_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 444)
        Me._frmMidaTo_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmMidaTo_Toolbars_Dock_Area_Top
        '
        Me._frmMidaTo_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMidaTo_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._frmMidaTo_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMidaTo_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMidaTo_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmMidaTo_Toolbars_Dock_Area_Top.Name = "_frmMidaTo_Toolbars_Dock_Area_Top"
        Me._frmMidaTo_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(392, 22)
        Me._frmMidaTo_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmMidaTo_Toolbars_Dock_Area_Bottom
        '
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 466)
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.Name = "_frmMidaTo_Toolbars_Dock_Area_Bottom"
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(392, 0)
        Me._frmMidaTo_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'MidaToForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 466)
        Me.Controls.Add(Me.frmMidaTo_Fill_Panel)
        Me.Controls.Add(Me._frmMidaTo_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmMidaTo_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmMidaTo_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmMidaTo_Toolbars_Dock_Area_Bottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 350)
        Me.Name = "frmMidaTo"
        Me.Text = "Garleno Online"
        Me.tpcUpload.ResumeLayout(False)
        CType(Me.gbUploadData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUploadData.ResumeLayout(False)
        Me.gbUploadData.PerformLayout()
        CType(Me.txtUploadNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUploadType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpcDownload.ResumeLayout(False)
        CType(Me.gbDownload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDownload.ResumeLayout(False)
        CType(Me.grdDownloads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDownloadTop.ResumeLayout(False)
        Me.pnlDownloadTop.PerformLayout()
        CType(Me.cboDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmMidaTo_Fill_Panel.ResumeLayout(False)
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMain.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.txtEMail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmMidaTo_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmMidaTo_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMidaTo_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMidaTo_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMidaTo_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tcMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tpcUpload As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tpcDownload As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents gbUploadData As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnExecute As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboUploadType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents gbDownload As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtUploadNotes As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtEMail As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents grdDownloads As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlDownloadTop As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboDownload As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents lblStatus As Infragistics.Win.Misc.UltraLabel
End Class
