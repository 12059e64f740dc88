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
    Private Property AllSupportedChecked() As Boolean
        Get
            Return IsDataLogging
        End Get
        Set(ByVal value As Boolean)
            If IsDataLogging <> value Then IsDataLogging = value

            ' Both controls are written every time, even when the value is unchanged, keeping
            ' checkbox and menu in step.
            chkMainAllSupported.Checked = value
            DirectCast(ToolbarsManager.Tools.Item("mnuTabMainCheckAllSupported"), StateButtonTool).Checked = value
        End Set
    End Property

    Private Property PrimaryMeasurementType() As UnitConverter.UnitSystem
        Get
            Return OperatingState
        End Get
        Set(ByVal value As UnitConverter.UnitSystem)
            If OperatingState <> value Then
                OperatingState = value

                ' Stored as a byte; CByte throws OverflowException for enum values above 255.
                My.Settings.MeasurementType = CByte(value)

                ShowMeasurementType()
            End If

            ' The menu combo is set even when the value is unchanged, so it shows the restored
            ' value at start.
            DirectCast(ToolbarsManager.Tools.Item("mnuMeasurement"), ComboBoxTool).Value = CByte(value)
        End Set
    End Property

    Private Property Style As String
        Get
            Return StatusText
        End Get
        Set(ByVal value As String)
            If StatusText <> value Then
                Try
                    ' An empty name drops back to the default look. VB compares Nothing equal to
                    ' "", so an empty saved style at start never reaches this Reset.
                    If value.Length = 0 Then
                        StyleManager.Reset()
                    Else
                        Dim lstrFilename As String
                        ' ".isl" is appended to the name, so "Dark" looks for Dark.isl under the
                        ' path GetDataPath builds for "Styles".
                        lstrFilename = GetDataPath("Styles", value & ".isl")

                        If File.Exists(lstrFilename) Then
                            StyleManager.Load(lstrFilename)
                        Else
                            LogMessage(String.Format("Style '{0}' could not be loaded.", My.Settings.Style), "19.1", False)
                            ' A missing file leaves the current style, field, setting and combo
                            ' unchanged; only the message is logged.
                            Exit Property
                        End If
                    End If

                    StatusText = value

                    ' Persist it in Settings for next time...
                    My.Settings.Style = value
                    DirectCast(ToolbarsManager.Tools.Item("mnuStyle"), ComboBoxTool).Value = value

                Catch ex As Exception
                    LogException(ex, "19.1", False)
                End Try
            End If
        End Set
    End Property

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
                        ' The main menu bar keeps its own display style; only the other toolbars
                        ' follow this setting.
                        If Not ltb.IsMainMenuBar Then ltb.Settings.ToolDisplayStyle = value
                    End While
                End With
            ElseIf DirectCast(ToolbarsManager.Tools.Item("mnuToolDisplayStyle"), ComboBoxTool).SelectedIndex < 0 Then
                ' Reached when the saved style equals the field's initial value, so the change
                ' branch never ran and the combo would otherwise show no selection.
                DirectCast(ToolbarsManager.Tools.Item("mnuToolDisplayStyle"), ComboBoxTool).Value = CInt(value)
            End If
        End Set
    End Property

    Private Property DataLogTimeStamp As UnitConverter.TimeStampMode
        Get
            Return ActiveScanMode
        End Get
        Set(ByVal value As UnitConverter.TimeStampMode)
            Try
                If (ActiveScanMode <> value) Then
                    ActiveScanMode = value

                    My.Settings.DataLogTimeStamp = CShort(value)

                    ' Controls are written only on change, so a saved value equal to the field's
                    ' initial value leaves both combos as they were.
                    DataLogTimeStampCombo.Value = CShort(value)
                    DirectCast(ToolbarsManager.Tools.Item("mnuDataLogTimeStamp"), ComboBoxTool).Value = CShort(value)
                End If
            Catch ex As Exception
                LogException(ex, "19.2", True)
            End Try
        End Set
    End Property

    Friend Property ProgramStatus As AppState
        Get
            Return AppUtilities.ProgramState
        End Get
        Set(ByVal value As AppState)
            ' The lock keeps a state and its message paired when set from more than one thread;
            ' setting ProgramStatusText on its own takes no lock.
            SyncLock sbMain.Panels("ProgramStatus")
                AppUtilities.ProgramState = value
                ' State is set before text because the text setter picks marquee or plain style
                ' from AppUtilities.ProgramState. StatusMessages needs one entry per AppState
                ' value, indexed by its integer, or this throws.
                ProgramStatusText = StatusMessages(CInt(value))
            End SyncLock
        End Set
    End Property

    Friend Property ProgramStatusText As String
        Get
            Return sbMain.Panels("ProgramStatus").Text
        End Get
        Set(ByVal value As String)
            If ProgramStatus <> AppState.Closing Then
                With sbMain.Panels("ProgramStatus")
                    .Text = value
                    Select Case AppUtilities.ProgramState
                        Case AppState.ScanningPIDsDataLog, AppState.ScanningPIDsDataLogPause
                            .Style = UltraWinStatusBar.PanelStyle.Marquee
                            .MarqueeInfo.Start()
                        Case Else
                            .Style = UltraWinStatusBar.PanelStyle.Text
                    End Select
                End With
            End If
        End Set
    End Property

#End Region

#Region "Form Events"
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSession()
        ' Setting Closing also stops later status text, because the text setter sees Closing and
        ' drops the message. SaveSession runs first because it reads the grid and the tab layouts.
        ProgramStatus = AppState.Closing

        If AppUtilities.ReaderInstance IsNot Nothing Then AppUtilities.ReaderInstance.Dispose()
    End Sub

    ''' <summary>
    ''' Handles KeyUp, so Delete acts on release. Only a tracker on the selected Gauges or Charts
    ''' page is closed.
    ''' </summary>
    Private Sub HandleKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Delete Then
            Select Case tcMain.SelectedTab.Key
                Case "Gauges", "Charts"
                    If tcMain.SelectedTab.TabPage.Controls.Contains(DeviceAdapter) Then closeClick(DeviceAdapter.Tab)
            End Select
        End If
    End Sub

    Private Sub HandleLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim luDigiPot As ObdDevice
        Dim lintTab As Integer

        Try
            ProgramStatus = AppState.Loading

            Me.Text = String.Format("{0} ({1})", GetWindowTitle(), "www.obdtools.example")

            InitializeIconImageList()

            luDigiPot = New ObdAdapter
            AppUtilities._readersByKey.Add(luDigiPot.Key, luDigiPot)

            luDigiPot = New ElmAdapter
            AppUtilities._readersByKey.Add(luDigiPot.Key, luDigiPot)

            InitializeScanWorker()

            ' Only one tab at start...
            For lintTab = 1 To tcMain.Tabs.Count - 1
                SetTabVisible(tcMain.Tabs(lintTab).Key, False)
            Next

            TerminalLines.Add("Main")
            TerminalLines.Add("Gauges")
            TerminalLines.Add("Charts")

            RestoreLayout()

            UpdateConnectionControls(False)

            cboMonitorStatus.SelectedItem = cboMonitorStatus.Items(0)

            OpenTabPages.Add(tpMainGauges)
            OpenTabPages.Add(tpMainCharts)

        Catch Ex As Exception
            LogException(Ex, "19.3", True)
        End Try
    End Sub

    Private Sub InitializeScanWorker()
        Try
            ScanWorker = New BackgroundWorker
            ScanWorker.WorkerSupportsCancellation = True
            ' With progress reporting off, ReportProgress on this worker throws
            ' InvalidOperationException. Cancellation has to be polled by the DoWork handler.
            ScanWorker.WorkerReportsProgress = False
            AddHandler ScanWorker.DoWork, AddressOf m_backgroundWorkerDisplayPort_DoWork
            AddHandler ScanWorker.RunWorkerCompleted, AddressOf m_backgroundWorkerDisplayPort_RunWorkerCompleted
        Catch ex As Exception
            LogException(ex, "19.4", True)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on Shown, after Load, so the window is already visible while the licence is checked and
    ''' before any auto-connect.
    ''' </summary>
    Private Sub HandleLicenseCheck(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        '********************************************************
        ' First thing is to check our Licensing Profile...
        '********************************************************
        Try
            ' Set directly rather than through ProgramStatus, so the status bar keeps its previous
            ' text during the check.
            AppUtilities.ProgramState = AppState.LicenseChecking

            AppUtilities.ReaderInstance = New LicenseChecker()

            If AppUtilities.ReaderInstance IsNot Nothing Then
                ProgramStatus = AppState.Ready

                ' See if the user has a Reader Key set. If not,
                ' then open the settings form for 1st time use...
                If My.Settings.ReaderKey.Length = 0 Then ShowAdvancedSettingsForm()

                ' If all is well, do stuff...
                If AutoConnect Then
                    Connect()
                End If
            Else
                ' End stops the process at once without raising FormClosing, so SaveSession does
                ' not run on this path.
                LogMessage(String.Format("Garleno {0} was unable to obtain a valid license.{1}{1}Program Exiting.", GetVersionLong(), vbCrLf), "19.5", True)
                End
            End If
        Catch Ex As Exception
            LogException(Ex, "19.5", False)
        End Try
    End Sub
#End Region

#Region "UltraControls Methods"
    Private Sub RestoreLayout()
        ' Each step has its own Try so one failure does not skip the rest.
        Try
            SessionInfo = New VehicleProfile()

            If File.Exists(My.Settings.VehicleInfo) Then
                SessionInfo.LoadFromXml(SessionInfo(My.Settings.VehicleInfo))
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
            ' One Try covers all eight assignments, so a throw stops the ones after it. Several
            ' setters write back to My.Settings, here with the value just read.
            PrimaryMeasurementType = CType(My.Settings.MeasurementType, UnitConverter.UnitSystem)
            ShowUnits = My.Settings.ShowUnitsOfMeasure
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
            ' If no tab has this key, the exception is logged, the connection stays Nothing and
            ' SaveSession's StoreLayout later fails.
            PrimaryConnection = New TabView(tcMain.Tabs("Gauges"))
        Catch ex As Exception
            LogException(ex, "19.6.5", False)
        End Try

        Try
            SecondaryConnection = New TabView(tcMain.Tabs("Charts"))
        Catch ex As Exception
            LogException(ex, "19.6.6", False)
        End Try
    End Sub

    Private Sub ApplyReaderSettings()
        Try
            ' Reader settings are applied only when both a key and stored settings exist.
            If My.Settings.ReaderKey IsNot Nothing AndAlso
                My.Settings.ReaderSettings IsNot Nothing Then

                AppUtilities.ActiveReader.PersistSettings = My.Settings.ReaderSettings
            End If
        Catch ex As Exception
            LogException(ex, "19.79.3", True)
        End Try
    End Sub

    Private Sub SaveSession()
        Try
            Try
                My.Settings.frmMainSize = Me.Size
                My.Settings.frmMainLocation = Me.Location

                ' These are Nothing if RestoreLayout could not build them; the exception is logged
                ' and the PID list is not saved.
                PrimaryConnection.StoreLayout()
                SecondaryConnection.StoreLayout()

                ' Commits any pending grid edit so a checkbox changed just before closing is
                ' counted.
                MainPidGrid.UpdateData()

                Dim lscsPIDs As New Specialized.StringCollection
                For Each lrowPID As UltraGridRow In MainPidGrid.Rows
                    ' A DBNull in "Selected" makes CBool throw, which skips writing PIDsSelected
                    ' for this save.
                    If CBool(lrowPID.Cells("Selected").Value) Then lscsPIDs.Add(CStr(lrowPID.Cells("PID").Value))
                Next

                ' Replaces the whole list; with no selected rows an empty collection is stored.
                My.Settings.PIDsSelected = lscsPIDs
            Catch ex As Exception
                LogException(ex, "19.83", False)
            End Try

        Finally
            ' Settings are saved even when a step above throws; size and location are assigned
            ' first, so they persist even if a layout store or the PID scan fails.
            My.Settings.Save()
        End Try
    End Sub

#End Region
End Class
