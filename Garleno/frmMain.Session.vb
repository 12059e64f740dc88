' Keeps the main form's session: display and reader options live in properties that copy each
' choice into application settings and into the matching toolbar tool, are restored when the form
' loads and are saved when it closes. Loading registers the two adapter types, sends their events
' to the terminal and testing views, creates the background workers and hides every tab but the
' first. The Shown event then creates the license checker and may open the reader settings dialog
' and connect. Connecting opens the active reader while holding a lock on it, enables the reader
' tools and lists the supported PIDs, keeping the ticked ones. Menu clicks and combo changes are
' routed by tool key to these properties and to the scan, log, gauge and chart actions.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region

#Region "Imports Statements"
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.IO

Imports Xheo.Licensing

Imports Infragistics.Win
Imports Infragistics.Win.AppStyling
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars

Imports MidaTo
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Properties"
    ''' <summary>
    ''' Backed by ShowAllPids. The setter sets both the check box and the menu state tool on every
    ''' call, so they stay in step whichever of them raised the change. The check box raises
    ''' CheckedChanged only on a real change, so the round trip through OnAllSupportedChanged stops
    ''' here.
    ''' </summary>
    Private Property AllSupportedChecked() As Boolean
        Get
            Return ShowAllPids
        End Get
        Set(ByVal value As Boolean)
            If ShowAllPids <> value Then ShowAllPids = value

            AllSupportedCheck.Checked = value
            DirectCast(ToolbarsManager.Tools.Item("mnuTabMainCheckAllSupported"), StateButtonTool).Checked = value
        End Set
    End Property

    ''' <summary>
    ''' On a change, the unit system is saved as a byte and applied again to every gauge and chart
    ''' through ShowMeasurementType. The menu combo is set even when nothing changed, so a restore
    ''' that passes the current value still shows it.
    ''' </summary>
    Private Property PrimaryMeasurementType() As UnitConverter.UnitSystem
        Get
            Return CurrentUnitSystem
        End Get
        Set(ByVal value As UnitConverter.UnitSystem)
            If CurrentUnitSystem <> value Then
                CurrentUnitSystem = value

                My.Settings.MeasurementType = CByte(value)

                ShowMeasurementType()
            End If

            ' The combo holds a Byte, which OnToolValueChanged reads back with CByte. If this
            ' assignment raises ToolValueChanged, the setter comes back with an equal value and
            ' skips the work.
            DirectCast(ToolbarsManager.Tools.Item("mnuMeasurement"), ComboBoxTool).Value = CByte(value)
        End Set
    End Property

    ''' <summary>
    ''' Name of an application style file, backed by StatusText. An empty name resets the style
    ''' manager to its default. Any other name must exist as a file in the styles folder.
    ''' </summary>
    Private Property Style As String
        Get
            Return StatusText
        End Get
        Set(ByVal value As String)
            If StatusText <> value Then
                Try
                    If value.Length = 0 Then
                        StyleManager.Reset()
                    Else
                        Dim lstrFilename As String
                        ' For example, the value "Office" becomes GetDataPath(StylesFolder,
                        ' "Office" & IslFileExtension).
                        lstrFilename = GetDataPath(AppUtilities.StylesFolder, value & AppUtilities.IslFileExtension)

                        If File.Exists(lstrFilename) Then
                            StyleManager.Load(lstrFilename)
                        Else
                            LogMessage(String.Format("Style '{0}' could not be loaded.", value), "19.1", False)
                            ' Leaving here keeps the old name in both the field and Settings, so a
                            ' later attempt with the same name tries the load again.
                            Exit Property
                        End If
                    End If

                    ' The name is stored only after a successful load or reset.
                    StatusText = value

                    ' Persist it in Settings for next time...
                    My.Settings.Style = value
                    DirectCast(ToolbarsManager.Tools.Item("mnuStyle"), ComboBoxTool).Value = value

                Catch ex As Exception
                    ' When a load throws, the stored name, the setting and the menu combo keep
                    ' their earlier values.
                    LogException(ex, "19.1", False)
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' On a change, the choice is saved as an Integer, shown in the menu combo and applied to every
    ''' toolbar except the main menu bar.
    ''' </summary>
    Private Property ToolDisplayStyle As ToolDisplayStyle
        Get
            Return ToolbarDisplayStyle
        End Get
        Set(ByVal value As ToolDisplayStyle)
            If ToolbarDisplayStyle <> value Then
                ToolbarDisplayStyle = value

                My.Settings.ToolDisplayStyle = CInt(value)

                DirectCast(ToolbarsManager.Tools.Item("mnuToolDisplayStyle"), ComboBoxTool).Value = CInt(value)

                With ToolbarsManager.Toolbars.GetEnumerator
                    Dim ltb As UltraToolbar
                    While .MoveNext
                        ltb = .Current
                        If Not ltb.IsMainMenuBar Then ltb.Settings.ToolDisplayStyle = value
                    End While
                End With
            ElseIf DirectCast(ToolbarsManager.Tools.Item("mnuToolDisplayStyle"), ComboBoxTool).SelectedIndex < 0 Then
                ' When the value is unchanged but the combo has nothing selected, as at a restore
                ' whose saved value equals the field, the combo still has to show it.
                DirectCast(ToolbarsManager.Tools.Item("mnuToolDisplayStyle"), ComboBoxTool).Value = CInt(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' On a change, the choice is saved as a Short and shown both in the Data Log tab combo and in
    ''' the menu combo.
    ''' </summary>
    Private Property DataLogTimeStamp As UnitConverter.TimeStampMode
        Get
            Return CurrentTimeStampMode
        End Get
        Set(ByVal value As UnitConverter.TimeStampMode)
            Try
                If (CurrentTimeStampMode <> value) Then
                    CurrentTimeStampMode = value

                    My.Settings.DataLogTimeStamp = CShort(value)

                    DataLogTimeStampCombo.Value = CShort(value)
                    DirectCast(ToolbarsManager.Tools.Item("mnuDataLogTimeStamp"), ComboBoxTool).Value = CShort(value)
                End If
            Catch ex As Exception
                LogException(ex, "19.2", True)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The text is looked up in StatusMessages by the enum's integer value, so StatusMessages needs
    ''' an entry for each AppState value that is set. Holding the lock on the status panel keeps
    ''' callers that take it from interleaving a state with another state's text.
    ''' </summary>
    Friend Property ProgramStatus As AppState
        Get
            Return AppUtilities.ProgramState
        End Get
        Set(ByVal value As AppState)
            SyncLock StatusBar.Panels("ProgramStatus")
                AppUtilities.ProgramState = value
                ' Goes through ProgramStatusText, which reads the state just stored here.
                ProgramStatusText = StatusMessages(CInt(value))
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' The getter returns whatever the panel shows, which can be a custom text such as the
    ''' connection line written by Connect.
    ''' </summary>
    Friend Property ProgramStatusText As String
        Get
            Return StatusBar.Panels("ProgramStatus").Text
        End Get
        Set(ByVal value As String)
            ' Once the state is Closing, nothing is written, including the Closing message itself,
            ' so the panel keeps its last text.
            If ProgramStatus <> AppState.Closing Then
                With StatusBar.Panels("ProgramStatus")
                    .Text = value
                    Select Case AppUtilities.ProgramState
                        Case AppState.ScanningPIDsDataLog, AppState.ScanningPIDsDataLogPause
                            ' The two scanning states show a moving marquee instead of plain text.
                            .Style = UltraWinStatusBar.PanelStyle.Marquee
                            .MarqueeInfo.Start()
                        Case Else
                            .Style = UltraWinStatusBar.PanelStyle.Text
                    End Select
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setting itself is the store. The setter also checks or unchecks the menu tool.
    ''' </summary>
    Private Property ShowUnits() As Boolean
        Get
            Return My.Settings.ShowUnitsOfMeasure
        End Get
        Set(ByVal value As Boolean)
            My.Settings.ShowUnitsOfMeasure = value
            DirectCast(ToolbarsManager.Tools.Item("mnuShowUnits"), StateButtonTool).Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Read by HandleLicenseCheck to decide whether to connect as soon as the form is shown.
    ''' </summary>
    Private Property AutoConnect() As Boolean
        Get
            Return My.Settings.AutoConnect
        End Get
        Set(ByVal value As Boolean)
            My.Settings.AutoConnect = value
            DirectCast(ToolbarsManager.Tools.Item("mnuAutoConnect"), StateButtonTool).Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Read by Connect, which reads both the stored and the pending trouble codes when it is set.
    ''' </summary>
    Private Property AutoCheckDTCs() As Boolean
        Get
            Return My.Settings.AutoCheckDTCs
        End Get
        Set(ByVal value As Boolean)
            My.Settings.AutoCheckDTCs = value
            DirectCast(ToolbarsManager.Tools.Item("mnuAutoCheckDTCs"), StateButtonTool).Checked = value
        End Set
    End Property

    ''' <summary>
    ''' A change lists the PIDs of an open reader again, with or without those the vehicle does not
    ''' support.
    ''' </summary>
    Private Property ShowNotSupportedPIDs() As Boolean
        Get
            Return My.Settings.ShowNotSupportedPIDs
        End Get
        Set(ByVal value As Boolean)
            ' The comparison is taken before the setting is overwritten. The list is reloaded only
            ' on a real change with an open reader, because LoadSupportedPids queries the reader.
            Dim changed As Boolean = (My.Settings.ShowNotSupportedPIDs <> value)
            My.Settings.ShowNotSupportedPIDs = value
            ShowNotSupportedCheck.Checked = value
            DirectCast(ToolbarsManager.Tools.Item("mnuTabMainShowNotSupported"), StateButtonTool).Checked = value
            If changed AndAlso AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then LoadSupportedPids()
        End Set
    End Property

#End Region

#Region "Form Events"
    ''' <summary>
    ''' The session is saved first, while the layouts and the grid still hold their data. The
    ''' Closing state then stops every further status text update.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSession()
        ProgramStatus = AppState.Closing
        ' The scan ends with it; a log written straight to a file is closed now, with its last rows.
        CloseDataLog()

        ' ReaderInstance is the license checker object created in HandleLicenseCheck.
        If AppUtilities.ReaderInstance IsNot Nothing Then AppUtilities.ReaderInstance.Dispose()
    End Sub

    ''' <summary>
    ''' Delete removes the selected gauge or chart only when the selection tracker sits on the page
    ''' of the current Gauges or Charts tab.
    ''' </summary>
    Private Sub HandleKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Delete Then
            Select Case MainTabs.SelectedTab.Key
                Case "Gauges", "Charts"
                    If MainTabs.SelectedTab.TabPage.Controls.Contains(SelectionTracker) Then RemoveChartGauge(SelectionTracker.TrackedControl)
            End Select
        End If
    End Sub

    Private Sub HandleLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim luAdapter As ObdDevice
        Dim lintTab As Integer

        Try
            ProgramStatus = AppState.Loading

            ' The caption is the window title followed by a fixed web address in parentheses.
            Me.Text = String.Format("{0} ({1})", GetWindowTitle(), "www.obdtools.example")

            InitializeIconImageList()

            luAdapter = New ObdAdapter
            ' Readers are keyed by their Key. Dictionary.Add throws on a duplicate, so each
            ' adapter type needs its own key; an exception would be caught and logged below,
            ' skipping the rest of the load.
            AppUtilities._readersByKey.Add(luAdapter.Key, luAdapter)

            luAdapter = New ElmAdapter
            AppUtilities._readersByKey.Add(luAdapter.Key, luAdapter)

            ' The readers' notifications are shown on the Terminal tab.
            For Each luReader As ObdDevice In AppUtilities._readersByKey.Values
                ' Reader events may be raised off the UI thread. ShowTerminalText passes them to
                ' the UI thread itself.
                AddHandler luReader.DataSent, AddressOf ShowTerminalText
                AddHandler luReader.DataReceived, AddressOf ShowTerminalText
                AddHandler luReader.ErrorOccurred, AddressOf ShowTerminalError
                ' The monitor status read from PID $01 / $41 shows the MIL and fills the Testing tab.
                AddHandler luReader.MilStatusChanged, AddressOf SetMilStatus
                AddHandler luReader.MonitorStatusUpdated, AddressOf RefreshTestGrids
            Next

            InitializeScanWorker()

            ' Only one tab at start...
            For lintTab = 1 To MainTabs.Tabs.Count - 1
                ' Tab 0 stays visible. SetTabVisible with False also unchecks the matching View
                ' menu tool and does not change the selected tab.
                SetTabVisible(MainTabs.Tabs(lintTab).Key, False)
            Next

            TerminalLines.Add("Main")
            TerminalLines.Add("Gauges")
            TerminalLines.Add("Charts")

            ' Vehicle, window placement, reader settings, options and layouts are restored before
            ' the reader tools are disabled for the unconnected start.
            RestoreLayout()

            UpdateConnectionControls(False)

            ' The monitor status combo starts on its first entry.
            MonitorStatusCombo.SelectedItem = MonitorStatusCombo.Items(0)

            ' ShowMeasurementType and OnMainTabChanged walk this list of pages.
            OpenTabPages.Add(GaugesTab)
            OpenTabPages.Add(ChartsTab)

        Catch Ex As Exception
            LogException(Ex, "19.3", True)
        End Try
    End Sub

    ''' <summary>
    ''' The scan worker runs RunPidScan and ends in OnPidScanCompleted. It supports cancellation and
    ''' reports no progress.
    ''' </summary>
    Private Sub InitializeScanWorker()
        Try
            ScanWorker = New BackgroundWorker
            ScanWorker.WorkerSupportsCancellation = True
            ScanWorker.WorkerReportsProgress = False
            AddHandler ScanWorker.DoWork, AddressOf RunPidScan
            AddHandler ScanWorker.RunWorkerCompleted, AddressOf OnPidScanCompleted
            ' Sample counts per PID, keyed by the PID number.
            PidSampleCounts = New Dictionary(Of Short, Integer)
            ' For each PID, the gauges and charts that show its readings.
            PidReadings = New Dictionary(Of Short, List(Of ChartGaugeEnabledBase))

            ' The O2 sensor tests, the quarter mile and the dyno take turns on this worker; each adds
            ' its handlers when it starts and removes them when it has finished.
            LoggingWorker = New BackgroundWorker
            ' Only cancellation is set up here; the worker gets its work and completion handlers
            ' from whichever test uses it.
            LoggingWorker.WorkerSupportsCancellation = True
        Catch ex As Exception
            LogException(ex, "19.4", True)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on Shown, after Load, so the main window is on screen before any dialog opens.
    ''' </summary>
    Private Sub HandleLicenseCheck(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        '********************************************************
        ' First thing is to check our Licensing Profile...
        '********************************************************
        Try
            ' The state is set directly, without going through the status panel text.
            AppUtilities.ProgramState = AppState.LicenseChecking

            AppUtilities.ReaderInstance = New LicenseChecker()

            If AppUtilities.ReaderInstance IsNot Nothing Then
                ' An empty reader key means the reader was never chosen, so the settings dialog
                ' opens before any automatic connect.
                ProgramStatus = AppState.Ready

                ' See if the user has a Reader Key set. If not,
                ' then open the settings form for 1st time use...
                If My.Settings.ReaderKey.Length = 0 Then ShowAdvancedSettingsForm()

                ' If all is well, do stuff...
                If AutoConnect Then
                    ' Connect opens the settings dialog itself when there is still no active
                    ' reader.
                    Connect()
                End If
            Else
                LogMessage(String.Format("Garleno {0} was unable to obtain a valid license.{1}{1}Program Exiting.", GetVersionLong(), vbCrLf), "19.5", True)
                End
            End If
        Catch Ex As Exception
            LogException(Ex, "19.5", False)
        End Try
    End Sub
    ''' <summary>
    ''' The menu and toolbar tools, by key. A state tool's Checked has already been toggled.
    ''' </summary>
    Private Sub OnToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles ToolbarsManager.ToolClick
        Try
            Select Case e.Tool.Key
                Case "mnuConnect"
                    Connect()
                Case "mnuDisconnect"
                    Disconnect()
                Case "mnuReaderSettings"
                    ShowAdvancedSettingsForm()
                Case "mnuGarlenoOnline"
                    MidaToForm.OpenModal(Me)
                Case "mnuExit"
                    Me.Close()
                Case "mnuTabMainCheckAllSupported"
                    ' The state tool has already toggled itself. Its new Checked value goes to the
                    ' property, which sets the tool again with the same value and updates the
                    ' matching check box.
                    AllSupportedChecked = DirectCast(e.Tool, StateButtonTool).Checked
                Case "mnuTabMainShowNotSupported"
                    ShowNotSupportedPIDs = DirectCast(e.Tool, StateButtonTool).Checked
                Case "mnuScanStart", "mnuScanPause", "mnuScanStop", "mnuDataLogStart", "mnuDataLogPause", "mnuDataLogStop"
                    ' The three scan keys and the three data log keys go to ChangeScanState with
                    ' the key unchanged.
                    ChangeScanState(e.Tool.Key)
                Case "mnuDataLogSave"
                    ExportDataLogToFile()
                Case "mnuDataLogClear"
                    ClearDataLog()
                Case "mnuDataLogPrint"
                    PrintDataLog()
                Case "mnuAddGauge"
                    AddGauge()
                Case "mnuAddChart"
                    AddChart()
                Case "mnuRemoveGauge", "mnuGaugeProperties", "mnuGaugePrint", "mnuGaugeSaveAsImage", _
                     "mnuRemoveChart", "mnuChartProperties", "mnuChartPrint", "mnuChartSaveAsImage"
                    ' These act on the gauge or chart currently selected.
                    OnSelectionToolClick(e.Tool.Key)
                Case "mnuDynoPrint"
                    PrintDynoChart()
                Case "mnuShowUnits"
                    ShowUnits = DirectCast(e.Tool, StateButtonTool).Checked
                Case "mnuAutoConnect"
                    AutoConnect = DirectCast(e.Tool, StateButtonTool).Checked
                Case "mnuAutoCheckDTCs"
                    AutoCheckDTCs = DirectCast(e.Tool, StateButtonTool).Checked
                Case "mnuViewGauges", "mnuViewCharts", "mnuViewDataLog", "mnuViewTroubleCodes", "mnuViewFreezeFrame", "mnuViewTesting", _
                     "mnuViewO2Sensors", "mnuViewQuarterMile", "mnuViewDyno", "mnuViewTerminal"
                    ' The tab key is the tool key without its "mnuView" prefix; for example
                    ' "mnuViewDyno" gives "Dyno". SetTabVisible builds the tool key back from it,
                    ' so the tab keys and tool keys must match.
                    SetTabVisible(e.Tool.Key.Substring("mnuView".Length), DirectCast(e.Tool, StateButtonTool).Checked)
            End Select
        Catch ex As Exception
            LogException(ex, "19.7", True)
        End Try
    End Sub

    ''' <summary>
    ''' The option combos of the menu: the choice goes to its property, which saves it.
    ''' </summary>
    Private Sub OnToolValueChanged(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles ToolbarsManager.ToolValueChanged
        Try
            Select Case e.Tool.Key
                Case "mnuMeasurement"
                    ' The combo value goes through CByte, matching the Byte written by the setter.
                    ' A value that does not fit in a Byte throws and is logged.
                    PrimaryMeasurementType = CType(CByte(DirectCast(e.Tool, ComboBoxTool).Value), UnitConverter.UnitSystem)
                Case "mnuStyle"
                    Style = CStr(DirectCast(e.Tool, ComboBoxTool).Value)
                Case "mnuToolDisplayStyle"
                    ToolDisplayStyle = CType(CInt(DirectCast(e.Tool, ComboBoxTool).Value), ToolDisplayStyle)
                Case "mnuDataLogTimeStamp"
                    DataLogTimeStamp = CType(CShort(DirectCast(e.Tool, ComboBoxTool).Value), UnitConverter.TimeStampMode)
            End Select
        Catch ex As Exception
            LogException(ex, "19.8", True)
        End Try
    End Sub

    ''' <summary>
    ''' A gauge or chart selected on the Gauges or Charts tab is let go when another tab is chosen.
    ''' </summary>
    Private Sub OnMainTabChanged(ByVal sender As Object, ByVal e As SelectedTabChangedEventArgs) Handles MainTabs.SelectedTabChanged
        ' Every open page loses its selection, not only the page that was left.
        For Each page As UltraTabPageControl In OpenTabPages
            RemoveSelectedGauge(page)
        Next
    End Sub

    Private Sub OnShowNotSupportedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ShowNotSupportedCheck.CheckedChanged
        ' Goes through the property, which saves the choice, updates the menu tool and reloads the
        ' list when a reader is open.
        ShowNotSupportedPIDs = ShowNotSupportedCheck.Checked
    End Sub

    ''' <summary>
    ''' Ticks, or clears, every PID listed on the Main tab.
    ''' </summary>
    Private Sub OnAllSupportedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AllSupportedCheck.CheckedChanged
        Try
            AllSupportedChecked = AllSupportedCheck.Checked
            ' Every grid row gets the new value, whether or not the vehicle supports that PID.
            For Each lrowPID As UltraGridRow In MainPidGrid.Rows
                lrowPID.Cells("Selected").Value = AllSupportedCheck.Checked
            Next
        Catch ex As Exception
            LogException(ex, "19.10", True)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the bytes typed in hex ("01 0C") to the open adapter and shows them and its answer.
    ''' </summary>
    Private Sub OnTerminalSendClick(ByVal sender As Object, ByVal e As EventArgs) Handles TerminalSendButton.Click
        Try
            If AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then
                ' When ParseHexString returns Nothing, nothing is sent and nothing is shown.
                Dim request As Byte() = ParseHexString(TerminalSendTextBox.Text.Trim)
                If request IsNot Nothing Then
                    Dim reply As Byte()
                    ShowTerminalText("> " & UnitConverter.FormatHexBytes(request))
                    ' Holding the lock on the reader keeps this command from interleaving with
                    ' other code that locks the same reader.
                    SyncLock AppUtilities.ActiveReader
                        reply = AppUtilities.ActiveReader.ExecuteCommand(request, 0)
                    End SyncLock
                    ShowTerminalText("< " & UnitConverter.FormatHexBytes(reply))
                End If
            End If
        Catch ex As Exception
            LogException(ex, "19.15", True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a reader's notification in the terminal box; raised on any thread.
    ''' </summary>
    Private Sub ShowTerminalText(ByVal _Message As String)
        ' BeginInvoke queues the call without blocking the caller, so a reader thread is not held
        ' while the UI appends text.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New StringHandler(AddressOf ShowTerminalText), _Message)
        Else
            TerminalTextBox.AppendText(_Message & vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' Errors appear in the terminal with an "ERROR: " prefix.
    ''' </summary>
    Private Sub ShowTerminalError(ByVal _Message As String)
        ShowTerminalText("ERROR: " & _Message)
    End Sub
#End Region

#Region "UltraControls Methods"
    ''' <summary>
    ''' Restores the vehicle profile, the window placement, the reader settings, each saved option
    ''' and the tab layouts, each step in its own Try so that one failure does not stop the rest.
    ''' </summary>
    Private Sub RestoreLayout()
        Try
            Vehicle = New VehicleProfile()

            ' The saved vehicle path is used only when the file still exists; otherwise the new
            ' empty profile stays.
            If File.Exists(My.Settings.VehicleInfo) Then
                Vehicle.LoadFromXml(Vehicle(My.Settings.VehicleInfo))
                LoadVehicleData()
            End If
        Catch Ex As Exception
            LogException(Ex, "19.6.1", True)
        End Try

        ' Setup MainParent (load last size from Settings file)...
        Try
            Me.Size = My.Settings.frmMainSize
            Me.Location = My.Settings.frmMainLocation

            ' In case anything goes goofy, set to {0, 0}
            If Me.Location.X < 0 OrElse Me.Location.Y < 0 Then Me.Location = New Point(0, 0)
        Catch ex As Exception
            LogException(ex, "19.6.2", True)
        End Try

        ' (Re)Load some stuff in "My.Settings"...
        ApplyReaderSettings()

        ' Set some stuff...
        Try
            ' Each saved value goes through its property, so it reaches the controls and menu
            ' tools as a user choice would. Properties without a backing field only write the same
            ' value back to Settings.
            PrimaryMeasurementType = CType(My.Settings.MeasurementType, UnitConverter.UnitSystem)
            ShowUnits = My.Settings.ShowUnitsOfMeasure
            ' An empty saved style name resets the style manager to its default.
            Style = My.Settings.Style
            AutoConnect = My.Settings.AutoConnect
            AutoCheckDTCs = My.Settings.AutoCheckDTCs
            ShowNotSupportedPIDs = My.Settings.ShowNotSupportedPIDs
            ToolDisplayStyle = CType(My.Settings.ToolDisplayStyle, ToolDisplayStyle)
            DataLogTimeStamp = CType(My.Settings.DataLogTimeStamp, UnitConverter.TimeStampMode)
        Catch ex As Exception
            LogException(ex, "19.6.4", False)
        End Try

        Try
            ' SaveSession calls StoreLayout on both views.
            GaugesLayout = New TabView(MainTabs.Tabs("Gauges"))
        Catch ex As Exception
            LogException(ex, "19.6.5", False)
        End Try

        Try
            ChartsLayout = New TabView(MainTabs.Tabs("Charts"))
        Catch ex As Exception
            LogException(ex, "19.6.6", False)
        End Try

        ' The gauges and charts put back answer clicks as added ones do.
        For Each item As Control In GaugesTab.Controls.Cast(Of Control).Concat(ChartsTab.Controls.Cast(Of Control))
            AssignRightClickEvent(item)
        Next
    End Sub

    ''' <summary>
    ''' Hands the saved "name=value" entries to the active reader, but only when both a reader key
    ''' and reader settings are saved.
    ''' </summary>
    Private Sub ApplyReaderSettings()
        Try
            If My.Settings.ReaderKey IsNot Nothing AndAlso
                My.Settings.ReaderSettings IsNot Nothing Then

                AppUtilities.ActiveReader.PersistSettings = My.Settings.ReaderSettings
            End If
        Catch ex As Exception
            LogException(ex, "19.79.3", True)
        End Try
    End Sub

    ''' <summary>
    ''' The inner Try logs the first failing step and skips the steps after it. The Finally still
    ''' saves Settings, so values assigned before the failure are kept. For example, if GaugesLayout
    ''' was never created, the size, location and vehicle path are saved but the PID ticks are not.
    ''' </summary>
    Private Sub SaveSession()
        Try
            Try
                My.Settings.frmMainSize = Me.Size
                My.Settings.frmMainLocation = Me.Location
                My.Settings.VehicleInfo = Vehicle(Vehicle.FileName)

                GaugesLayout.StoreLayout()
                ChartsLayout.StoreLayout()

                ' Commits a pending cell edit, so a tick just made is counted.
                MainPidGrid.UpdateData()

                Dim lscsPIDs As New Specialized.StringCollection
                For Each lrowPID As UltraGridRow In MainPidGrid.Rows
                    ' The PID column text of each ticked row is saved; LoadSupportedPids compares
                    ' the same strings at the next connect.
                    If CBool(lrowPID.Cells("Selected").Value) Then lscsPIDs.Add(CStr(lrowPID.Cells("PID").Value))
                Next

                My.Settings.PIDsSelected = lscsPIDs
            Catch ex As Exception
                LogException(ex, "19.83", False)
            End Try

        Finally
            My.Settings.Save()
        End Try
    End Sub

    Private Sub InitializeIconImageList()
        MainTabs.Tabs("Gauges").Appearance.Image = My.Resources.AppImages.ImageGauge.ToBitmap
        MainTabs.Tabs("Charts").Appearance.Image = My.Resources.AppImages.ucChart.ToBitmap
    End Sub

    ''' <summary>
    ''' The key must name both a tab and a "mnuView" tool. Showing a tab also selects it; a missing
    ''' key is caught and logged.
    ''' </summary>
    Private Sub SetTabVisible(ByVal key As String, ByVal visible As Boolean)
        Try
            MainTabs.Tabs(key).Visible = visible
            DirectCast(ToolbarsManager.Tools.Item("mnuView" & key), StateButtonTool).Checked = visible
            If visible Then MainTabs.SelectedTab = MainTabs.Tabs(key)
        Catch ex As Exception
            LogException(ex, "19.11", True)
        End Try
    End Sub

    ''' <summary>
    ''' The tools that need an open reader are enabled only while it is open.
    ''' </summary>
    Private Sub UpdateConnectionControls(ByVal connected As Boolean)
        ' Connect is enabled only while disconnected. Disconnect, the scan tools and the data log
        ' tools are enabled only while connected.
        With ToolbarsManager.Tools
            .Item("mnuConnect").SharedProps.Enabled = Not connected
            .Item("mnuDisconnect").SharedProps.Enabled = connected
            .Item("mnuScanStart").SharedProps.Enabled = connected
            .Item("mnuScanPause").SharedProps.Enabled = connected
            .Item("mnuScanStop").SharedProps.Enabled = connected
            .Item("mnuDataLogStart").SharedProps.Enabled = connected
            .Item("mnuDataLogPause").SharedProps.Enabled = connected
            .Item("mnuDataLogStop").SharedProps.Enabled = connected
        End With
        TerminalSendButton.Enabled = connected
    End Sub

    ''' <summary>
    ''' The gauges and charts show their values in the chosen unit system.
    ''' </summary>
    Private Sub ShowMeasurementType()
        ' Only the controls derived from ChartGaugeEnabledBase get the unit system; other controls
        ' on the pages are skipped.
        For Each page As UltraTabPageControl In OpenTabPages
            For Each item As Control In page.Controls
                If TypeOf item Is ChartGaugeEnabledBase Then DirectCast(item, ChartGaugeEnabledBase).MeasurementType = PrimaryMeasurementType
            Next
        Next
    End Sub

    ''' <summary>
    ''' Lets the user pick the adapter and its port; the choice is saved and given to the adapter.
    ''' </summary>
    Private Sub ShowAdvancedSettingsForm()
        Try
            Using frm As New ReaderSettingsForm
                ' Nothing changes unless the dialog returns OK with a reader key and a non-empty
                ' port name. The open reader is closed first, before its settings are replaced.
                If frm.ShowDialog(Me) = DialogResult.OK AndAlso frm.ReaderKey IsNot Nothing AndAlso frm.PortName.Length > 0 Then
                    Disconnect()
                    My.Settings.ReaderKey = frm.ReaderKey
                    ' The saved settings start again with only the port name, go to the active
                    ' reader, and are then read back from the reader so that Settings holds its
                    ' full list.
                    My.Settings.ReaderSettings = New Specialized.StringCollection
                    My.Settings.ReaderSettings.Add("PortName=" & frm.PortName)
                    ApplyReaderSettings()
                    My.Settings.ReaderSettings = AppUtilities.ActiveReader.PersistSettings
                End If
            End Using
        Catch ex As Exception
            LogException(ex, "19.79.1", True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the chosen reader, lists the PIDs the vehicle supports with the saved ones ticked,
    ''' loads the O2 sensors and, when asked for, reads the trouble codes.
    ''' </summary>
    Private Sub Connect()
        Try
            ' With no active reader, the settings dialog is offered. If there is still none, or
            ' the reader is already open, nothing more happens.
            If AppUtilities.ActiveReader Is Nothing Then ShowAdvancedSettingsForm()
            If AppUtilities.ActiveReader Is Nothing OrElse AppUtilities.ActiveReader.IsOpen Then Exit Sub

            ProgramStatus = AppState.ReaderConnecting
            Cursor.Current = Cursors.WaitCursor
            Dim opened As Boolean
            ' Open runs while holding the lock on the reader, so it cannot overlap other locked
            ' calls on it.
            SyncLock AppUtilities.ActiveReader
                opened = AppUtilities.ActiveReader.Open()
            End SyncLock
            UpdateConnectionControls(opened)
            ' The state returns to Ready whether the reader opened or not; on success the text is
            ' later replaced by the connection line.
            ProgramStatus = AppState.Ready

            If opened Then
                LoadSupportedPids()
                LoadO2SensorList()
                SyncLock AppUtilities.ActiveReader
                    ' PID $1C of service $01 reports which OBD standard the vehicle conforms to;
                    ' the reader's answer is shown as the label text.
                    ObdTypeLabel.Text = AppUtilities.ActiveReader.ReadPid(AppUtilities.ActiveReader.PIDs(&H1C), ObdDevice.ScanCommand.RequestCurrentDiagnosticData, 0)
                End SyncLock
                If AutoCheckDTCs Then
                    ' Both stored and pending trouble codes are read.
                    ReadTroubleCodes()
                    ReadPendingTroubleCodes()
                End If
                ProgramStatusText = String.Format("Connected: {0}, {1}", AppUtilities.ActiveReader.DisplayName, AppUtilities.ActiveReader.OBD2ProtocolName)
            Else
                ' The failure message names the saved reader key.
                LogMessage(String.Format("Could not connect to the {0} reader.", My.Settings.ReaderKey), "19.80", True)
            End If
        Catch ex As Exception
            LogException(ex, "19.80", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The reader tools are disabled even when no reader was open.
    ''' </summary>
    Private Sub Disconnect()
        Try
            If AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then
                ProgramStatus = AppState.ReaderDisconnecting
                SyncLock AppUtilities.ActiveReader
                    AppUtilities.ActiveReader.Close()
                End SyncLock
                ProgramStatus = AppState.Ready
            End If
            UpdateConnectionControls(False)
        Catch ex As Exception
            LogException(ex, "19.81", True)
        End Try
    End Sub

    ''' <summary>
    ''' Connects when no reader is open yet; True when one is open.
    ''' </summary>
    Private Function ConnectToInterface() As Boolean
        ' Connect can show the settings dialog, so the result is checked again afterwards instead
        ' of being assumed.
        If AppUtilities.ActiveReader Is Nothing OrElse Not AppUtilities.ActiveReader.IsOpen Then Connect()
        Return AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen
    End Function

    ''' <summary>
    ''' Lists the reader's PIDs on the Main tab. The PIDs ticked in the list stay ticked; a new list
    ''' ticks those saved at the last exit.
    ''' </summary>
    Private Sub LoadSupportedPids()
        Try
            ' The grid is bound to a DataTable with at least "Selected" and "PID" columns.
            Dim table As DataTable = DirectCast(MainPidGrid.DataSource, DataTable)
            Dim selected As New List(Of String)
            For Each row As DataRow In table.Rows
                If CBool(row("Selected")) Then selected.Add(CStr(row("PID")))
            Next
            ' An empty table means the first listing since the program started, so the PIDs saved
            ' at the last exit are ticked. For example, a saved {"0C", "0D"} ticks those two; on a
            ' reconnect the current ticks are used and the saved list is ignored.
            If table.Rows.Count = 0 AndAlso My.Settings.PIDsSelected IsNot Nothing Then selected.AddRange(My.Settings.PIDsSelected.Cast(Of String))

            ' After the table is refilled, ticks are matched by PID text, so a ticked PID missing
            ' from the new list is dropped.
            table.Rows.Clear()
            SyncLock AppUtilities.ActiveReader
                ' The PIDs the vehicle does not support are listed too when ShowNotSupportedPIDs
                ' is set.
                AppUtilities.ActiveReader.LoadSupportedPIDsIntoDataTable(table, ShowNotSupportedPIDs, Nothing)
            End SyncLock
            For Each row As DataRow In table.Rows
                row("Selected") = selected.Contains(CStr(row("PID")))
            Next
        Catch ex As Exception
            LogException(ex, "19.82", True)
        End Try
    End Sub

#End Region
End Class
