' Declares the controls of the main window and the shared working state its handlers rely on. The
' controls are grouped into tab pages of one tab control, with toolbar dock areas around them and
' a status bar and bottom panel outside the tabs. The state includes two background workers,
' per-key sample counts and readings, a log table and writer, and flags. Every control field is
' Friend WithEvents, so event handlers declared with Handles in other parts of this partial class
' attach to whichever instance the field holds, and they follow the field when it is reassigned.
Imports System.ComponentModel
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinStatusBar

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Controls "

    ''' <summary>
    ''' Container for non-visual components. Dispose only disposes it when it is not Nothing.
    ''' </summary>
    Private Components As IContainer
    Friend WithEvents FillPanel As Panel
    Friend WithEvents StatusBar As UltraStatusBar
    ''' <summary>
    ''' Every UltraTabPageControl field below is one page of this tab control. Controls that belong
    ''' to a single tab are declared next to that page.
    ''' </summary>
    Friend WithEvents MainTabs As UltraTabControl
    ''' <summary>
    ''' Controls placed on the shared controls page are shown on every tab of MainTabs. Anything that
    ''' should appear on a single tab belongs on that tab's own page control.
    ''' </summary>
    Friend WithEvents SharedControlsTab As UltraTabSharedControlsPage
    Friend WithEvents MainTab As UltraTabPageControl
    Friend WithEvents BottomPanel As Panel
    Friend WithEvents ShowNotSupportedCheck As UltraCheckEditor
    Friend WithEvents TerminalTab As UltraTabPageControl
    Friend WithEvents TerminalTextBox As UltraTextEditor
    Friend WithEvents TroubleCodesTab As UltraTabPageControl
    Friend WithEvents TroubleCodesLeftPanel As Panel
    Friend WithEvents TroubleCodesMilPicture As PictureBox
    Friend WithEvents DtcCountLabel As UltraLabel
    Friend WithEvents DtcCountTextBox As UltraTextEditor
    Friend WithEvents TroubleCodesFillPanel As Panel
    Friend WithEvents PendingDtcCountTextBox As UltraTextEditor
    Friend WithEvents PendingDtcCountLabel As UltraLabel
    Friend WithEvents TroubleCodesSplitter As SplitContainer
    Friend WithEvents DtcsGroupBox As UltraGroupBox
    Friend WithEvents PendingDtcsGroupBox As UltraGroupBox
    Friend WithEvents DtcRefreshButton As UltraButton
    Friend WithEvents DtcClearButton As UltraButton
    Friend WithEvents PendingDtcRefreshButton As UltraButton
    Friend WithEvents CurrentDtcGrid As UltraGrid
    Friend WithEvents PendingDtcGrid As UltraGrid
    Friend WithEvents FreezeFrameTab As UltraTabPageControl
    Friend WithEvents MainCounterGauge As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents FreezeFrameGrid As UltraGrid
    Friend WithEvents FreezeFrameNumberLabel As UltraLabel
    Friend WithEvents FreezeFrameNumberEditor As UltraNumericEditor
    Friend WithEvents FreezeFrameDtcFaultLabel As UltraLabel
    Friend WithEvents TestingTab As UltraTabPageControl
    Friend WithEvents TestingRefreshButton As UltraButton
    Friend WithEvents TestingSplitter As SplitContainer
    Friend WithEvents TestingBottomPanel As Panel
    Friend WithEvents ContinuousTestGrid As UltraGrid
    Friend WithEvents NonContinuousTestGrid As UltraGrid
    Friend WithEvents ObdTypeLabel As UltraLabel
    Friend WithEvents ObdTypeCaptionLabel As UltraLabel
    Friend WithEvents AllSupportedCheck As UltraCheckEditor
    Friend WithEvents GaugesTab As UltraTabPageControl
    Friend WithEvents ToolTipManager As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents FreezeFrameTopPanel As Panel
    Friend WithEvents StylistRuntime As Infragistics.Win.AppStyling.Runtime.AppStylistRuntime
    Friend WithEvents TitleLabel As UltraLabel
    Friend WithEvents MonitorStatusCombo As UltraComboEditor
    Friend WithEvents QuarterMileTab As UltraTabPageControl
    Friend WithEvents QuarterMilePicture As PictureBox
    Friend WithEvents QuarterMileSpeedGauge As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents Quarter60TimeCaptionLabel As UltraLabel
    Friend WithEvents CurrentSpeedCaptionLabel As UltraLabel
    Friend WithEvents CurrentSpeedLabel As UltraLabel
    Friend WithEvents Quarter4SpeedLabel As UltraLabel
    Friend WithEvents Quarter4TimeLabel As UltraLabel
    Friend WithEvents Quarter8SpeedLabel As UltraLabel
    Friend WithEvents Quarter8TimeLabel As UltraLabel
    Friend WithEvents Quarter60TimeLabel As UltraLabel
    Friend WithEvents Quarter4SpeedCaptionLabel As UltraLabel
    Friend WithEvents Quarter4TimeCaptionLabel As UltraLabel
    Friend WithEvents Quarter8SpeedCaptionLabel As UltraLabel
    Friend WithEvents Quarter8TimeCaptionLabel As UltraLabel
    Friend WithEvents QuarterMileStartButton As UltraButton
    Friend WithEvents QuarterMileTimeGauge As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents ChartsTab As UltraTabPageControl
    Friend WithEvents DynoTab As UltraTabPageControl
    Friend WithEvents DynoChart As Dundas.Charting.WinControl.Chart
    Friend WithEvents DynoWeightUnitCombo As UltraComboEditor
    Friend WithEvents DynoWeightEditor As UltraNumericEditor
    Friend WithEvents DynoWeightCaptionLabel As UltraLabel
    Friend WithEvents WheelDiameterCaptionLabel As UltraLabel
    Friend WithEvents WheelDiameterTextBox As UltraTextEditor
    Friend WithEvents AspectRatioCaptionLabel As UltraLabel
    Friend WithEvents AspectRatioTextBox As UltraTextEditor
    Friend WithEvents TireWidthCaptionLabel As UltraLabel
    Friend WithEvents TireWidthTextBox As UltraTextEditor
    Friend WithEvents HorsepowerCaptionLabel As UltraLabel
    Friend WithEvents HorsepowerLabel As UltraLabel
    Friend WithEvents TorqueCaptionLabel As UltraLabel
    Friend WithEvents DynoStartButton As UltraButton
    Friend WithEvents TorqueLabel As UltraLabel
    Friend WithEvents QuarterMileTimesGroupBox As UltraGroupBox
    Friend WithEvents DataLogTab As UltraTabPageControl
    Friend WithEvents DataLogSaveButton As UltraButton
    Friend WithEvents DynoDataGroupBox As UltraGroupBox
    Friend WithEvents DataLogClearButton As UltraButton
    Friend WithEvents MainPidGrid As UltraGrid
    Friend WithEvents TerminalBottomPanel As Panel
    Friend WithEvents TerminalSendTextBox As UltraTextEditor
    Friend WithEvents TerminalSendButton As UltraButton
    Friend WithEvents FreezeFrameReadButton As UltraButton
    Friend WithEvents FreezeFrameDtcLabel As UltraLabel
    Friend WithEvents LeftDockArea As UltraToolbarsDockArea
    Friend WithEvents ToolbarsManager As UltraToolbarsManager
    Friend WithEvents RightDockArea As UltraToolbarsDockArea
    Friend WithEvents TopDockArea As UltraToolbarsDockArea
    Friend WithEvents BottomDockArea As UltraToolbarsDockArea
    Friend WithEvents DataLogBottomPanel As Panel
    Friend WithEvents DataLogGrid As UltraGrid
    Friend WithEvents DirectFileCheck As UltraCheckEditor
    Friend WithEvents QuarterMileRightPanel As Panel
    Friend WithEvents DynoRightPanel As Panel
    Friend WithEvents DataLogTimeStampCombo As UltraComboEditor
    Friend WithEvents DataLogTimeStampLabel As System.Windows.Forms.Label
    Friend WithEvents O2SensorsTab As UltraTabPageControl
    Friend WithEvents O2SensorsSplitter As SplitContainer
    Friend WithEvents O2SensorsChart As Dundas.Charting.WinControl.Chart
    Friend WithEvents O2SensorsGrid As UltraGrid
    Friend WithEvents O2SensorTopPanel As Panel
    Friend WithEvents O2SensorTestReadButton As UltraButton
    Friend WithEvents O2SensorCombo As UltraComboEditor
    Friend WithEvents O2SensorTestResultsLabel As UltraLabel
    Friend WithEvents FreezeFrameDtcDescriptionLabel As UltraLabel

#End Region

#Region " Variable Declarations "

    Private Const SupportedProtocolCode As String = "19"

    ''' <summary>
    ''' A BackgroundWorker runs one job at a time, and RunWorkerAsync on a busy instance throws.
    ''' Keeping separate scan and logging workers lets both jobs be in progress together.
    ''' </summary>
    Private ScanWorker As BackgroundWorker
    Private LoggingWorker As BackgroundWorker

    ''' <summary>
    ''' Not created here, so it stays Nothing until assigned. Reading it earlier raises a
    ''' NullReferenceException. Both dictionaries are keyed by Short.
    ''' </summary>
    Private PidSampleCounts As Dictionary(Of Short, Integer)
    ''' <summary>
    ''' Holds a list of readings per key rather than a single value, so one key can collect several
    ''' entries over time.
    ''' </summary>
    Private PidReadings As Dictionary(Of Short, List(Of ChartGaugeEnabledBase))

    ''' <summary>
    ''' Created at declaration, unlike the dictionaries above. In Visual Basic this initializer runs
    ''' after the base constructor and before InitializeComponent in New, so the list already exists
    ''' when the controls are built.
    ''' </summary>
    Private OpenTabPages As List(Of UltraTabPageControl) = New List(Of UltraTabPageControl)()

    Private GaugesLayout As TabView
    Private ChartsLayout As TabView
    Private Vehicle As VehicleProfile

    Private TerminalLines As List(Of String) = New List(Of String)()

    ''' <summary>
    ''' The array is zero-based with 13 entries. "Ready" is at index 2 and "O2 Sensor Testing" at
    ''' index 12. Inserting or reordering entries shifts every later position.
    ''' </summary>
    Private StatusMessages As String() = New String() {"License Checking", "Loading", "Ready", "Scanning", "Scanning Paused", "Data Logging", "Data Logging Paused", "Quarter Mile", "Dyno", "Opening Connection", "Closing Connection", "Exiting", "O2 Sensor Testing"}

    ''' <summary>
    ''' Nothing until a table is assigned.
    ''' </summary>
    Private LogTable As DataTable

    ''' <summary>
    ''' A StreamWriter buffers its output. Text written through it reaches the file only after
    ''' Flush, Close or Dispose.
    ''' </summary>
    Private LogWriter As StreamWriter

    Private DataLogStartTime As Long

    ''' <summary>
    ''' Built by its field initializer, so it exists before New calls InitializeComponent.
    ''' </summary>
    Private SelectionTracker As New RectTracker

    ''' <summary>
    ''' Of the Boolean flags in this block, ShowAllPids is the only one that starts True. The others
    ''' start False.
    ''' </summary>
    Private IsDirectFileLog As Boolean = False
    Private IsClosing As Boolean = False
    Private IsOpening As Boolean = False
    ''' <summary>
    ''' Starts at Unknown, so no unit system counts as chosen until one is assigned.
    ''' </summary>
    Private CurrentUnitSystem As UnitConverter.UnitSystem = UnitConverter.UnitSystem.Unknown
    Private IsQuarterMileRunning As Boolean = False
    Private ShowAllPids As Boolean = True

    Private StatusText As String = String.Empty
    Private ToolbarDisplayStyle As ToolDisplayStyle = ToolDisplayStyle.DefaultForToolType

    Private IsShuttingDown As Boolean = False
    ''' <summary>
    ''' Like CurrentUnitSystem, starts at Unknown until a time stamp mode is assigned.
    ''' </summary>
    Private CurrentTimeStampMode As UnitConverter.TimeStampMode = UnitConverter.TimeStampMode.Unknown

#End Region

    ''' <summary>
    ''' InitializeComponent is the only step, so every field set by a declaration initializer above
    ''' is already in place when it runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so Components.Dispose is not called when the container is
        ' Nothing. When disposing is False, the container is left alone.
        If disposing AndAlso Components IsNot Nothing Then
            Components.Dispose()
        End If
        ' Runs on every call, whatever the value of disposing, so the base form always releases
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
