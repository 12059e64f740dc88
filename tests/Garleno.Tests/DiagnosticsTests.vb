Imports System.Collections.Specialized
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The main window's diagnostic jobs from the program's start, driven as a user would against the
''' OBD device stand-in: the live PID scan, the data log, trouble codes, the freeze frame, the
''' Testing tab and the O2 sensor tests. The mOByDic car keeps its codes; the ELM car's are cleared.
''' </summary>
<Collection("OBD device stand-in")>
Public Class DiagnosticsTests
    Implements IClassFixture(Of DeviceStandIn)

    Private ReadOnly mDevice As DeviceStandIn

    ''' <summary>Each test starts with the settings of a new user whose reader is the mOByDic adapter.</summary>
    Public Sub New(ByVal _Device As DeviceStandIn)
        mDevice = _Device
        ' Reset returns each setting to its default so no test sees what an earlier one saved.
        ' Tests that need the ELM adapter overwrite the reader key and port before creating the
        ' window.
        Settings.Reset()
        Settings.ReaderKey = "mOByDic"
        Settings.ReaderSettings = New StringCollection From {"PortName=" & mDevice.MobydicPort}
    End Sub

    ''' <summary>
    ''' The shared default settings instance; values set here before a ProgramWindow is created are
    ''' the ones that window starts with.
    ''' </summary>
    Private Shared ReadOnly Property Settings As Global.Garleno.My.MySettings
        Get
            Return Global.Garleno.My.MySettings.Default
        End Get
    End Property

    ''' <summary>The rows of a grid's table, each as its cells' texts.</summary>
    Private Shared Function Cells(ByVal program As ProgramWindow, ByVal grid As UltraGrid) As String()()
        ' The table is read through program.Run on the window's thread. Convert.ToString turns
        ' DBNull into an empty string and booleans into "True" or "False", which is why the tests
        ' compare ticks as text.
        Return program.Run(Function() DirectCast(grid.DataSource, DataTable).Rows.Cast(Of DataRow).
                               Select(Function(row) row.ItemArray.Select(Function(cell) Convert.ToString(cell)).ToArray).ToArray)
    End Function

    ''' <summary>The Value shown for a PID on the Main tab.</summary>
    Private Shared Function PidValue(ByVal program As ProgramWindow, ByVal pid As Short) As String
        ' Column 0 holds the PID number and the last column the shown value. Single fails the test
        ' if the PID is missing or listed twice.
        Return Cells(program, program.Window.MainPidGrid).Single(Function(row) row(0) = CStr(pid)).Last
    End Function

    ''' <summary>
    ''' Sets Selected for every row, not just the given ones: listed PIDs are ticked and all others
    ''' unticked. For example, after "check all supported", Tick(program, 15) leaves only PID 15.
    ''' </summary>
    Private Shared Sub Tick(ByVal program As ProgramWindow, ByVal ParamArray pids As Short())
        program.Run(Sub()
                        For Each row As DataRow In DirectCast(program.Window.MainPidGrid.DataSource, DataTable).Rows
                            ' The PID cell is converted to Short so Contains can compare it with
                            ' the Short array.
                            row("Selected") = pids.Contains(CShort(row("PID")))
                        Next
                    End Sub)
    End Sub

    ''' <summary>Waits until condition holds on the window's thread.</summary>
    Private Shared Sub WaitFor(ByVal program As ProgramWindow, ByVal condition As Func(Of Boolean))
        ' The condition is polled every 50 ms on the window's thread; after 30 seconds the
        ' assertion fails with its message.
        Dim limit As DateTime = DateTime.Now.AddSeconds(30)
        While Not program.Run(condition)
            Assert.True(DateTime.Now < limit, "The window did not get there.")
            Thread.Sleep(50)
        End While
    End Sub

    Private Shared Function LogRows(ByVal program As ProgramWindow) As Integer
        ' Counts the grid's rows, as the data log view shows them.
        Return program.Run(Function() program.Window.DataLogGrid.Rows.Count)
    End Function

    ''' <summary>Types the path into the open file dialog and saves.</summary>
    Private Shared Sub SaveAs(ByVal program As ProgramWindow, ByVal path As String)
        Dim dialog As Form = program.Dialog(Of Form)()
        ' The file name box is the one control whose type is exactly ComboBox with DropDown style;
        ' Single fails if there is none or more than one.
        program.Run(Sub() dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path)
        program.Click(program.Run(Function() dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save")))
        ' Waiting for the dialog to hide and then for idle lets the save finish before the caller
        ' reads the file.
        WaitFor(program, Function() Not dialog.Visible)
        program.WaitIdle()
    End Sub

    ''' <summary>How often the device stand-in was asked a request, from its log.</summary>
    Private Function Requests(ByVal request As String) As Integer
        Dim log As String = "/tmp/garleno-obddevice/" & mDevice.MobydicPort.Replace("/", "_") & ".log"
        Using reader As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd.Split(New String() {vbLf}, StringSplitOptions.None).Count(Function(line) line = "< 02 / " & request)
        End Using
    End Function

    <Fact>
    Public Sub ScanShowsTheTickedPidsLiveAndPausesAndStops()
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            ' Ticks every supported PID, so the scan reads all of them.
            program.ClickTool("mnuScan", "mnuTabMainCheckAllSupported")
            program.ClickTool("mnuScan", "mnuScanStart")
            ' The status changes as soon as the scan starts, before any value arrives.
            Assert.Equal("Scanning", program.Run(Function() program.Window.ProgramStatusText))
            ' The first value of PID 70 marks the scan's first results. With default settings,
            ' values show in metric units.
            WaitFor(program, Function() PidValue(program, 70).Length > 0)
            Assert.Equal("20 °C", PidValue(program, 70))
            ' Engine RPM must be digits alone, with no unit after them.
            Assert.Matches("^\d+$", PidValue(program, 12))
            Assert.Equal("0 KPH", PidValue(program, 13))

            ' PID $01 gives the MIL, the code count and the Testing tab's grids.
            Assert.Equal("2", program.Run(Function() program.Window.DtcCountTextBox.Text))
            ' The first row of the continuous tests grid comes from the PID $01 answer the scan
            ' read.
            Assert.Equal({"Yes", "Yes", "Misfire"}, Cells(program, program.Window.ContinuousTestGrid)(0))

            program.ClickTool("mnuScan", "mnuScanPause")
            Assert.Equal("Scanning Paused", program.Run(Function() program.Window.ProgramStatusText))
            ' The wait lets a read already under way land before the paused value is taken. After
            ' that, PID 31 must not change for 1.5 seconds.
            Thread.Sleep(500)
            Dim paused As String = PidValue(program, 31)
            Thread.Sleep(1500)
            Assert.Equal(paused, PidValue(program, 31))

            program.ClickTool("mnuScan", "mnuScanStart")
            ' Resuming is proved by PID 31 changing again, within the 30-second limit of WaitFor.
            WaitFor(program, Function() PidValue(program, 31) <> paused)
            program.ClickTool("mnuScan", "mnuScanStop")
            Assert.Equal("Ready", program.Run(Function() program.Window.ProgramStatusText))

            ' Not supported PIDs are listed too when asked for; their ticks stay as they were.
            program.ClickTool("mnuScan", "mnuTabMainShowNotSupported")
            ' With not-supported PIDs shown, the grid has one row for each PID the reader knows.
            Dim rows As String()() = Cells(program, program.Window.MainPidGrid)
            Assert.Equal(AppUtilities.ActiveReader.PIDs.Count, rows.Length)
            ' Column 2 is the tick: PID 34 stays unticked, while PID 12 keeps the tick it got from
            ' "check all supported".
            Assert.Equal("False", rows.Single(Function(row) row(0) = "34")(2))
            Assert.Equal("True", rows.Single(Function(row) row(0) = "12")(2))
        End Using
    End Sub

    <Fact>
    Public Sub DataLogRecordsWhileScanningAndIsSavedClearedAndPrinted()
        ' A GUID in the name keeps repeated runs from meeting an old file.
        Dim csv As String = Path.Combine(Path.GetTempPath, "garleno-datalog-" & Guid.NewGuid.ToString("N") & ".csv")
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            program.ClickTool("mnuView", "mnuViewDataLog")
            ' Ticking all PIDs first has no bearing on where the log goes.
            program.ClickTool("mnuScan", "mnuTabMainCheckAllSupported")
            ' Only PID 15 stays ticked, so each log row is Intake Air Temperature.
            Tick(program, 15)
            ' Starting the log with no scan running still gives rows, and stopping it later leaves
            ' "Scanning", so starting the log also starts the scan.
            program.ClickTool("mnuDataLog", "mnuDataLogStart")
            Assert.Equal("Data Logging", program.Run(Function() program.Window.ProgramStatusText))
            WaitFor(program, Function() LogRows(program) >= 3)

            program.ClickTool("mnuDataLog", "mnuDataLogPause")
            Assert.Equal("Data Logging Paused", program.Run(Function() program.Window.ProgramStatusText))
            ' The pause lets a row already under way land before counting; then 700 ms must add no
            ' row.
            Thread.Sleep(300)
            Dim paused As Integer = LogRows(program)
            Thread.Sleep(700)
            Assert.Equal(paused, LogRows(program))

            ' Stopping the log leaves the scan running.
            program.ClickTool("mnuDataLog", "mnuDataLogStop")
            Assert.Equal("Scanning", program.Run(Function() program.Window.ProgramStatusText))
            Thread.Sleep(500)
            ' With the log stopped the scan goes on but adds no row, so the grid still holds the
            ' paused count.
            Assert.Equal(paused, LogRows(program))
            program.ClickTool("mnuScan", "mnuScanStop")

            program.ClickTool("mnuDataLog", "mnuDataLogSave")
            SaveAs(program, csv)
            Dim lines As String() = File.ReadAllLines(csv)
            ' The saved file has one line for each grid row.
            Assert.Equal(paused, lines.Length)
            ' Each line holds the name, the value 25 in °C, True, and then further fields. The
            ' units test expects 77 and False instead.
            Assert.All(lines, Sub(line) Assert.StartsWith("""Intake Air Temperature"", 25, True, ", line))

            program.ClickTool("mnuDataLog", "mnuDataLogPrint")
            ' The print command's dialog is answered OK, which leads to the preview. The preview's
            ' document carries the log's name, and the second answer closes it.
            program.Answer(DialogResult.OK)
            Assert.Equal("Garleno Data Log", program.Run(Function() program.Dialog(Of PrintPreviewDialog)().Document.DocumentName))
            program.Answer(DialogResult.OK)

            program.Click(program.Window.DataLogClearButton)
            ' Clearing empties the grid at once.
            Assert.Equal(0, LogRows(program))
        End Using
        ' The file is deleted only after the window is disposed.
        File.Delete(csv)
    End Sub

    <Fact>
    Public Sub LogStraightToAFileGoesToTheFileChosenAndIsClosedWhenLoggingStopsOrAtExit()
        Dim csv As String = Path.Combine(Path.GetTempPath, "garleno-direct-" & Guid.NewGuid.ToString("N") & ".csv")
        ' For example, garleno-direct-<guid>.csv becomes garleno-direct-<guid>.exit.csv, a second
        ' unique file for the exit case.
        Dim atExit As String = Path.ChangeExtension(csv, ".exit.csv")
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            program.ClickTool("mnuView", "mnuViewDataLog")
            ' Only PID 12 stays ticked, so every row is Engine RPM.
            Tick(program, 12)

            ' With no file chosen the rows go to the grid.
            program.Run(Sub() program.Window.DirectFileCheck.Checked = True)
            ' With the direct-file box ticked, starting the log asks for a file; Cancel sends rows
            ' to the grid instead.
            program.ClickTool("mnuDataLog", "mnuDataLogStart")
            program.Answer(DialogResult.Cancel)
            WaitFor(program, Function() LogRows(program) > 0)
            program.ClickTool("mnuDataLog", "mnuDataLogStop")
            ' After such a run the direct-file box is unticked again.
            Assert.False(program.Run(Function() program.Window.DirectFileCheck.Checked))
            program.Click(program.Window.DataLogClearButton)

            program.Run(Sub() program.Window.DirectFileCheck.Checked = True)
            program.ClickTool("mnuDataLog", "mnuDataLogStart")
            ' This time a file is chosen, and one second of logging goes into it.
            SaveAs(program, csv)
            Thread.Sleep(1000)
            program.ClickTool("mnuDataLog", "mnuDataLogStop")
            program.ClickTool("mnuScan", "mnuScanStop")

            Dim lines As String() = File.ReadAllLines(csv)
            Assert.NotEmpty(lines)
            ' Every line is an Engine RPM row, and no row reached the grid.
            Assert.All(lines, Sub(line) Assert.Matches("^""Engine RPM"", \d+, True, ", line))
            Assert.Equal(0, LogRows(program))
            File.Delete(csv)

            program.Run(Sub() program.Window.DirectFileCheck.Checked = True)
            program.ClickTool("mnuDataLog", "mnuDataLogStart")
            SaveAs(program, atExit)
            Thread.Sleep(1000)
            ' Exit comes while logging to the second file. After the Using block ends, that file
            ' must hold lines.
            program.ClickTool("mnuFile", "mnuExit")
        End Using
        Assert.NotEmpty(File.ReadAllLines(atExit))
        File.Delete(atExit)
    End Sub

    <Theory>
    <InlineData("Date and Time")>
    <InlineData("File Time")>
    <InlineData("Ticks Since Start")>
    <InlineData("Seconds Since Start")>
    Public Sub LogTimeStampsFollowTheModeChosen(ByVal mode As String)
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            Tick(program, 15)
            ' ChooseTool picks the theory's timestamp mode from the menu's list.
            program.ChooseTool("mnuDataLog", "mnuDataLogTimeStamp", mode)
            program.ClickTool("mnuScan", "mnuScanStart")
            ' The scan runs one second before the log starts, so the two starts are at least a
            ' second apart.
            Thread.Sleep(1000)
            ' Times since start count from the start of the log, not of the scan.
            Dim started As DateTime = DateTime.Now
            program.ClickTool("mnuDataLog", "mnuDataLogStart")
            WaitFor(program, Function() LogRows(program) > 0)
            program.ClickTool("mnuScan", "mnuScanStop")
            ' Column 3 of the first log row holds the timestamp.
            Dim stamp As String = Cells(program, program.Window.DataLogGrid)(0)(3)

            Select Case mode
                Case "Date and Time"
                    ' The text must parse as a date no more than 2 seconds before the log started,
                    ' and not later than now.
                    Assert.InRange(DateTime.Parse(stamp), started.AddSeconds(-2), DateTime.Now)
                Case "File Time"
                    ' FileTime counts 100-nanosecond intervals, so the stamp must fall between the
                    ' log's start and now on that scale.
                    Assert.InRange(CLng(stamp), started.ToFileTime, DateTime.Now.ToFileTime)
                Case "Ticks Since Start"
                    ' If ticks counted from the scan's start, the stamp would exceed the bound by
                    ' at least 10,000,000 (one second) and fail.
                    Assert.InRange(CLng(stamp), 0L, (DateTime.Now - started).Ticks)
                Case "Seconds Since Start"
                    ' The same bound applies in seconds: counted from the scan's start, the stamp
                    ' would be at least 1.0 too large.
                    Assert.InRange(CDbl(stamp), 0.0, (DateTime.Now - started).TotalSeconds)
            End Select
        End Using
    End Sub

    <Fact>
    Public Sub LogHoldsValuesInTheUnitsChosen()
        Dim csv As String = Path.Combine(Path.GetTempPath, "garleno-units-" & Guid.NewGuid.ToString("N") & ".csv")
        ' Set before the window is created, so the program starts with it. The car's 25 °C then
        ' shows as 25 × 9 / 5 + 32 = 77 °F.
        Settings.MeasurementType = 1
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            Tick(program, 15)
            program.ClickTool("mnuDataLog", "mnuDataLogStart")
            WaitFor(program, Function() LogRows(program) > 0)
            program.ClickTool("mnuScan", "mnuScanStop")
            Assert.Equal("77 °F", PidValue(program, 15))
            program.ClickTool("mnuDataLog", "mnuDataLogSave")
            SaveAs(program, csv)
        End Using
        ' The file holds the converted 77, and False in the third field where metric logs hold
        ' True.
        Assert.All(File.ReadAllLines(csv), Sub(line) Assert.StartsWith("""Intake Air Temperature"", 77, False, ", line))
        File.Delete(csv)
    End Sub

    <Fact>
    Public Sub TroubleCodesAreReadWithTheMilAndCleared()
        Settings.ReaderKey = "ELM"
        Settings.ReaderSettings = New StringCollection From {"PortName=" & mDevice.ElmPort}
        Using program As New ProgramWindow
            program.ClickTool("mnuView", "mnuViewTroubleCodes")
            Dim tab As Infragistics.Win.UltraWinTabControl.UltraTab = program.Window.MainTabs.Tabs("TroubleCodes")

            ' With no adapter connected nothing is read.
            program.Click(program.Window.DtcRefreshButton)
            Assert.Empty(Cells(program, program.Window.CurrentDtcGrid))
            ' Only the main window is open, so refreshing while disconnected shows no message box.
            Assert.Equal(1, program.Run(Function() Application.OpenForms.Count))

            program.ClickTool("mnuFile", "mnuConnect")
            program.Click(program.Window.PendingDtcRefreshButton)
            ' The pending list and its count show one code.
            Assert.Equal({"P0300"}, Cells(program, program.Window.PendingDtcGrid).Select(Function(row) row(0)))
            Assert.Equal("1", program.Run(Function() program.Window.PendingDtcCountTextBox.Text))
            Assert.Equal("Pending Trouble Codes Found", program.Run(Function() tab.ToolTipText))

            program.Click(program.Window.DtcRefreshButton)
            Assert.Equal({"P0133", "P0171"}, Cells(program, program.Window.CurrentDtcGrid).Select(Function(row) row(0)))
            Assert.Equal("2", program.Run(Function() program.Window.DtcCountTextBox.Text))
            ' The MIL picture (16 pixels) is shown, and the blank one (50 pixels) when it is off.
            Assert.Equal(16, program.Run(Function() program.Window.TroubleCodesMilPicture.Image.Width))
            Assert.Equal("Trouble Codes Found", program.Run(Function() tab.ToolTipText))

            program.Click(program.Window.DtcClearButton)
            ' Clearing asks for confirmation in frmDTCClear, and only OK clears.
            program.Dialog(Of frmDTCClear)()
            program.Answer(DialogResult.OK)
            Assert.Empty(Cells(program, program.Window.CurrentDtcGrid))
            Assert.Empty(Cells(program, program.Window.PendingDtcGrid))
            Assert.Equal("0", program.Run(Function() program.Window.DtcCountTextBox.Text))
            ' After clearing, the MIL picture is the blank one and the tab's tooltip drops
            ' "Found".
            Assert.Equal(50, program.Run(Function() program.Window.TroubleCodesMilPicture.Image.Width))
            Assert.Equal("Trouble Codes", program.Run(Function() tab.ToolTipText))
        End Using
    End Sub

    <Fact>
    Public Sub FreezeFrameShowsTheFrameChosenWithItsCodeAndPrints()
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            program.ClickTool("mnuView", "mnuViewFreezeFrame")
            program.Click(program.Window.FreezeFrameReadButton)
            ' The label shows the code that stored frame 0.
            Assert.Equal("P0133", program.Run(Function() program.Window.FreezeFrameDtcLabel.Text))
            Dim rows As String()() = Cells(program, program.Window.FreezeFrameGrid)
            ' Rows hold PID, name and value, with no unit on the value.
            Assert.Equal({"12", "Engine RPM", "2150"}, rows.Single(Function(row) row(0) = "12"))
            Assert.Equal({"13", "Vehicle Speed", "72"}, rows.Single(Function(row) row(0) = "13"))
            ' PID 70 is not part of the stored frame.
            Assert.DoesNotContain(rows, Function(row) row(0) = "70")

            program.Click(program.Window.FreezeFramePrintButton)
            ' The print document's name ends with the frame's code.
            Assert.Equal("Garleno Freeze Frame P0133", program.Run(Function() program.Dialog(Of PrintPreviewDialog)().Document.DocumentName))
            program.Answer(DialogResult.OK)

            ' The car holds frame 0 only.
            program.Run(Sub() program.Window.FreezeFrameNumberEditor.Value = 1)
            program.Click(program.Window.FreezeFrameReadButton)
            Assert.Equal("NO DATA", program.Run(Function() program.Window.FreezeFrameDtcLabel.Text))
            Assert.Empty(Cells(program, program.Window.FreezeFrameGrid))
        End Using
    End Sub

    <Fact>
    Public Sub TestingTabShowsTheMonitorStatusChosenAndTheObdType()
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            program.ClickTool("mnuView", "mnuViewTesting")
            ' The OBD type is shown once the tab is opened while connected, before any refresh.
            Assert.Equal("OBD II (California ARB)", program.Run(Function() program.Window.ObdTypeLabel.Text))

            program.Click(program.Window.TestingRefreshButton)
            ' Rows read as first column, second column and monitor name. Wherever the first column
            ' is "No", the second is "N/A".
            Assert.Equal({"Yes|Yes|Misfire", "Yes|Yes|Fuel System", "Yes|Yes|Components"},
                         Cells(program, program.Window.ContinuousTestGrid).Select(Function(row) String.Join("|", row)))
            Assert.Equal({"Yes|Yes|Catalyst", "No|N/A|Heated Catalyst", "Yes|No|EVAP", "No|N/A|Secondary Air", "No|N/A|A/C Refrigerant",
                          "Yes|Yes|O2 Sensor", "Yes|Yes|O2 Heater", "Yes|Yes|EGR"},
                         Cells(program, program.Window.NonContinuousTestGrid).Select(Function(row) String.Join("|", row)))

            ' Choosing this drive cycle shows it at once.
            program.Run(Sub() program.Window.MonitorStatusCombo.SelectedIndex = 1)
            ' With the other drive cycle chosen, the five supported monitors stay, while Catalyst,
            ' EVAP and EGR now read No.
            Assert.Equal({"Yes|No|Catalyst", "Yes|No|EVAP", "Yes|Yes|O2 Sensor", "Yes|Yes|O2 Heater", "Yes|No|EGR"},
                         Cells(program, program.Window.NonContinuousTestGrid).Where(Function(row) row(0) = "Yes").Select(Function(row) String.Join("|", row)))
        End Using
    End Sub

    <Fact>
    Public Sub O2SensorTestsReadTheTenTestsOfTheSensorChosenAndARunCanBeCancelled()
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            program.ClickTool("mnuView", "mnuViewO2Sensors")
            Dim button As Infragistics.Win.Misc.UltraButton = program.Window.O2SensorTestReadButton

            ' With no sensor chosen the program says so and reads nothing.
            program.Click(button)
            ' Answer returns the dialog's title, text and button joined by " | ".
            Assert.Equal("Garleno | You must select test results for an oxygen sensor. | OK", program.Answer(DialogResult.OK))
            ' Column 1 stays False in every row, so nothing was read.
            Assert.All(Cells(program, program.Window.O2SensorsGrid), Sub(row) Assert.Equal("False", row(1)))

            program.Run(Sub() program.Window.O2SensorCombo.Text = "B1S1")
            Dim asked As Integer = Requests("05 05 01")
            program.Click(button)
            ' The button reads "Read" again once the run has ended.
            WaitFor(program, Function() button.Text = "Read")
            Dim rows As String()() = Cells(program, program.Window.O2SensorsGrid)
            Assert.All(rows, Sub(row) Assert.Equal("True", row(1)))
            Assert.Equal({"0.450", "V"}, rows(0).Skip(2))
            ' Row 4 holds a value and a range in seconds, shown to three decimals.
            Assert.Equal({"0.072", "0.000 / 0.300 sec"}, rows(4).Skip(2))
            Assert.Equal({"1.20", "0.00 / 3.00 sec"}, rows(9).Skip(2))
            Assert.Equal("Ready", program.Run(Function() program.Window.ProgramStatusText))

            ' Cancelled while it waits for the reader, the run ends after its first test: sensor
            ' 2's switch times are not read.
            program.Run(Sub() program.Window.O2SensorCombo.Text = "B1S2")
            ' The reader's lock is taken on the window's thread. Monitor requires the same thread
            ' to release it, so the Exit also goes through program.Run.
            program.Run(Sub() Monitor.Enter(AppUtilities.ActiveReader))
            program.Click(button)
            ' The button offers Cancel while the run is blocked on the reader's lock, and the
            ' second click cancels it.
            Assert.Equal("Cancel", program.Run(Function() button.Text))
            program.Click(button)
            program.Run(Sub() Monitor.Exit(AppUtilities.ActiveReader))
            WaitFor(program, Function() button.Text = "Read")
            ' Row 4 still shows sensor 1's values, since the cancelled sensor 2 run did not read
            ' them.
            Assert.Equal({"0.072", "0.000 / 0.300 sec"}, Cells(program, program.Window.O2SensorsGrid)(4).Skip(2))

            ' Each run reads each test once.
            program.Run(Sub() program.Window.O2SensorCombo.Text = "B1S1")
            program.Click(button)
            WaitFor(program, Function() button.Text = "Read")
            ' Two more requests: one from the first B1S1 run and one from this run. The cancelled
            ' run asked with sensor byte 02, which does not match.
            Assert.Equal(asked + 2, Requests("05 05 01"))
        End Using
    End Sub

    <Fact>
    Public Sub MonitorStatusBitsAreReadAsJ1979LaysThemOut()
        ' A new ObdAdapter is used without being opened; only the parsing of the PID's bytes is
        ' tested.
        Dim status As MonitorStatusPid = CType(New ObdAdapter().GetMonitorStatus(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared), MonitorStatusPid)
        ' B: misfire and components supported, misfire incomplete; C: catalyst, O2 sensor and EGR
        ' supported; D: O2 sensor incomplete.
        status.ProcessReturnValue(New Byte() {&H0, &H15, &HA1, &H20})
        ' Bytes are A=00, B=15, C=A1, D=20. 0x15 sets bits 0, 2 and 4; 0xA1 sets bits 0, 5 and 7;
        ' 0x20 sets bit 5. Fuel system (B bit 1) and EVAP are therefore false.
        Assert.Equal({True, True, False, True, False, True, False, False, True},
                     {status.Misfire_Monitoring, status.Misfire_Monitoring_Not_Complete, status.Fuel_System_Monitoring,
                      status.Components_Monitoring, status.Components_Monitoring_Not_Complete, status.Catalyst_Monitoring,
                      status.Catalyst_Monitoring_Not_Complete, status.EVAP_System_Monitoring, status.Egr_Monitoring})
        Assert.True(status.Oxygen_Sensor_Monitoring)
        Assert.True(status.Oxygen_Sensor_Monitoring_Not_Complete)
        ' The O2 heater bit (C bit 6) and the EGR incomplete bit (D bit 7) are clear in A1 and 20.
        Assert.False(status.Oxygen_Sensor_Monitoring_Heater)
        Assert.False(status.Egr_Monitoring_Not_Complete)
    End Sub

End Class
