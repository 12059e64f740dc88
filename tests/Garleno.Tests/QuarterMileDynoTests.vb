Imports System.Collections.Specialized
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Dundas.Charting.WinControl

''' <summary>
''' The quarter mile and dyno runs from the program's start, against the OBD device stand-in: its
''' car sets off when vehicle speed is asked three times in a row (220 * (1 - e^(-t/5)) km/h, 12 s
''' at full throttle, then it slows by 20 km/h a second back to rest; one gear, 800 + 28 rpm per km/h).
''' </summary>
<Collection("OBD device stand-in")>
Public Class QuarterMileDynoTests
    Implements IClassFixture(Of DeviceStandIn)

    ''' <summary>
    ''' Limit for waiting on a run to reach a point or end; a run takes about 22 s.
    ''' </summary>
    Private Const RunLimitMs As Integer = 30000

    Private ReadOnly mDevice As DeviceStandIn
    ''' <summary>A run the car was sent on ends about 22 s after it set off; the next test waits for that.</summary>
    Private Shared mCarAtRest As DateTime = DateTime.MinValue

    ''' <summary>Each test starts with the settings of a new user, with no vehicle profile yet.</summary>
    Public Sub New(ByVal _Device As DeviceStandIn)
        mDevice = _Device
        Settings.Reset()
        ' ELM reader saved, so Connect and the runs use it without asking.
        Settings.ReaderKey = "ELM"
        Settings.ReaderSettings = New StringCollection From {"PortName=" & mDevice.ElmPort}
        ' The vehicle profile has its own data folder; deleting it makes the Dyno fields start
        ' empty, so the dyno test's restart check reads only what that test entered.
        If Directory.Exists(AppUtilities.GetDataPath(AppUtilities.VehicleInfoFolder)) Then Directory.Delete(AppUtilities.GetDataPath(AppUtilities.VehicleInfoFolder), True)
        ' The car is shared by every test in the collection: a run set off by an earlier test ends
        ' about 22 s later (12 s to reach 220·(1 − e^(−12/5)) ≈ 200 km/h, then 10 s slowing by 20
        ' km/h a second), and a new run must begin from rest.
        Dim rest As TimeSpan = mCarAtRest - DateTime.Now
        If rest > TimeSpan.Zero Then Thread.Sleep(rest)
    End Sub

    ''' <summary>
    ''' The program's shared settings object, read by the window at start.
    ''' </summary>
    Private Shared ReadOnly Property Settings As Global.Garleno.My.MySettings
        Get
            Return Global.Garleno.My.MySettings.Default
        End Get
    End Property

    ''' <summary>Clicks a run's Start button on its tab, which then offers to cancel the run.</summary>
    Private Shared Sub StartRun(ByVal program As ProgramWindow, ByVal button As Button)
        ClickOnItsTab(program, button)
        ' The text turns to Cancel only once a run has begun, so this also confirms the click
        ' started one.
        Assert.Equal("Cancel", program.Run(Function() button.Text))
        ' The 22 s the car's run lasts plus a second's margin, read by the next test's
        ' constructor.
        mCarAtRest = DateTime.Now.AddSeconds(23)
    End Sub

    ''' <summary>Chooses the tab the button is on, then clicks the button.</summary>
    Private Shared Sub ClickOnItsTab(ByVal program As ProgramWindow, ByVal button As Button)
        program.Run(Sub()
                        Dim tabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = program.Window.MainTabs
                        ' Single finds the one tab whose page holds the button at any depth and
                        ' throws if none does.
                        tabs.SelectedTab = Enumerable.Range(0, tabs.Tabs.Count).Select(Function(i) tabs.Tabs(i)).Single(Function(t) t.TabPage.Contains(button))
                    End Sub)
        ' On a button showing Cancel, this click ends the run early, as
        ' CancelledRunsLeaveTheOtherRunsResultsAlone uses.
        program.Click(button)
    End Sub

    ''' <summary>Waits until the run's button offers to start again.</summary>
    Private Shared Sub WaitForRunEnd(ByVal program As ProgramWindow, ByVal button As Button)
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(RunLimitMs)
        ' Polled every 200 ms from the test's thread; Run reads the text on the window's thread.
        While program.Run(Function() button.Text) <> "Start"
            Assert.True(DateTime.Now < limit, "The run did not end.")
            Thread.Sleep(200)
        End While
    End Sub

    Private Shared Sub WaitFor(ByVal program As ProgramWindow, ByVal condition As Func(Of Boolean))
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(RunLimitMs)
        ' The condition runs on the window's thread, so it may read controls directly.
        While Not program.Run(condition)
            Assert.True(DateTime.Now < limit, "The run did not get that far.")
            Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>Types the vehicle's data into the Dyno tab's fields, one after the other, as a user does.</summary>
    Private Shared Sub EnterVehicleData(ByVal program As ProgramWindow, ByVal weight As Object, ByVal tireWidth As String)
        Dim w As frmMain = program.Window
        program.Run(Sub()
                        ' Each field gets focus before its value is set, so the field before it
                        ' loses focus as when typing; the last Focus on Start does the same for
                        ' the wheel diameter.
                        w.DynoWeightEditor.Focus()
                        ' weight is an Object so that a test can pass Nothing and leave the field
                        ' empty.
                        w.DynoWeightEditor.Value = weight
                        w.DynoWeightUnitCombo.Focus()
                        w.DynoWeightUnitCombo.Value = "lbs"
                        w.TireWidthTextBox.Focus()
                        w.TireWidthTextBox.Text = tireWidth
                        w.AspectRatioTextBox.Focus()
                        w.AspectRatioTextBox.Text = "45"
                        w.WheelDiameterTextBox.Focus()
                        w.WheelDiameterTextBox.Text = "17"
                        w.DynoStartButton.Focus()
                    End Sub)
    End Sub

    Private Shared Function Seconds(ByVal text As String) As Double
        ' Invariant culture, so a value such as "7.10" parses with a point whatever the machine's
        ' culture.
        Return Double.Parse(text, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The engine speed (PID $0C) the Main tab shows.</summary>
    Private Shared Function EngineSpeed(ByVal program As ProgramWindow) As String
        ' Convert.ToString gives an empty string for DBNull, so an empty result means the scan has
        ' read no engine speed yet.
        Return program.Run(Function() Convert.ToString(DirectCast(program.Window.MainPidGrid.DataSource, DataTable).Select("PID = 12")(0)("Value")))
    End Function

    <Fact>
    Public Sub QuarterMileTimesTheCarFromRestToAQuarterMileWhileTheScanWaits()
        Using program As New ProgramWindow
            Dim w As frmMain = program.Window
            program.ClickTool("mnuFile", "mnuConnect")
            ' Engine speed is PID 12 ($0C); ticking it makes the scan read it.
            program.Run(Sub() DirectCast(w.MainPidGrid.DataSource, DataTable).Select("PID = 12")(0)("Selected") = True)
            program.ClickTool("mnuScan", "mnuScanStart")
            ' Wait for the first reading, so idle holds the speed at rest, 800 rpm by the car's
            ' formula.
            WaitFor(program, Function() EngineSpeed(program).Length > 0)
            Dim idle As Integer = CInt(EngineSpeed(program))

            program.ClickTool("mnuView", "mnuViewQuarterMile")
            ' The run asks for vehicle speed three times in a row, which sets the car off.
            StartRun(program, w.QuarterMileStartButton)
            Assert.Equal("Quarter Mile", program.Run(Function() w.ProgramStatusText))
            ' The scan reads no engine speed while the run has the reader; it goes on after the run.
            Dim shownAtStart As String = EngineSpeed(program)
            ' Above 100 km/h the run has been going for several seconds; an unchanged engine speed
            ' then shows the scan stayed off the reader all that time.
            WaitFor(program, Function() w.QuarterMileSpeedGauge.Values(0).Value > 100)
            Assert.Equal(shownAtStart, EngineSpeed(program))
            WaitForRunEnd(program, w.QuarterMileStartButton)
            ' After the run the status returns to the scan rather than to Ready.
            Assert.Equal("Scanning", program.Run(Function() w.ProgramStatusText))
            ' The car is still slowing after the run, so a resumed scan soon reads more than idle
            ' + 3000 = 3800 rpm, that is above (3800 − 800) / 28 ≈ 107 km/h; only a fresh reading
            ' can be that high.
            WaitFor(program, Function() CInt(EngineSpeed(program)) > idle + 3000)
            program.ClickTool("mnuScan", "mnuScanStop")

            ' The speed PID is in km/h: 60 km/h at 1.6 s, 1/8 mile (660 ft) at 7.1 s and 167 km/h,
            ' 1/4 mile at 11.0 s and 196 km/h.
            Assert.InRange(Seconds(program.Run(Function() w.Quarter60TimeLabel.Text)), 1.3, 1.9)
            ' From the speed model: 60 km/h when 1 − e^(−t/5) = 60/220, so t = −5·ln(0.727) ≈ 1.59
            ' s; at 11 s the speed is 220·(1 − e^(−2.2)) ≈ 196 km/h.
            Assert.InRange(Seconds(program.Run(Function() w.Quarter8TimeLabel.Text)), 6.7, 7.4)
            ' Speed labels show two decimals and KPH; the pattern allows a few km/h either side of
            ' the model's value.
            Assert.Matches("^16[4-9]\.00 KPH$", program.Run(Function() w.Quarter8SpeedLabel.Text))
            Dim quarterTime As Double = Seconds(program.Run(Function() w.Quarter4TimeLabel.Text))
            Assert.InRange(quarterTime, 10.6, 11.4)
            Assert.Matches("^19[3-9]\.00 KPH$", program.Run(Function() w.Quarter4SpeedLabel.Text))
            ' The time gauge shows the quarter time to three decimals, and the speed gauge the
            ' number before " KPH" in the speed label.
            Assert.Equal(quarterTime, program.Run(Function() w.QuarterMileTimeGauge.Values(0).Value), 3)
            Assert.Equal(Double.Parse(program.Run(Function() w.Quarter4SpeedLabel.Text).Split(" "c)(0), Globalization.CultureInfo.InvariantCulture),
                         program.Run(Function() w.QuarterMileSpeedGauge.Values(0).Value), 2)
        End Using
    End Sub

    <Fact>
    Public Sub DynoPlotsTorqueAndPowerKeepsTheVehicleAndPrintsTheChart()
        Using program As New ProgramWindow
            Dim w As frmMain = program.Window
            program.ClickTool("mnuView", "mnuViewDyno")
            EnterVehicleData(program, 3000, "225")
            ' No Connect beforehand; the status still passes through Dyno and returns to Ready.
            StartRun(program, w.DynoStartButton)
            Assert.Equal("Dyno", program.Run(Function() w.ProgramStatusText))
            WaitForRunEnd(program, w.DynoStartButton)
            Assert.Equal("Ready", program.Run(Function() w.ProgramStatusText))

            ' A point a sample while the car gains speed, the rpm never going back; power is torque
            ' times rpm / 5252.
            Dim torque As DataPoint() = program.Run(Function() w.DynoChart.Series(0).Points.ToArray)
            Dim power As DataPoint() = program.Run(Function() w.DynoChart.Series(1).Points.ToArray)
            ' More than 50 points: the run sampled many times while the car gained speed.
            Assert.True(torque.Length > 50)
            Assert.Equal(torque.Length, power.Length)
            For i As Integer = 0 To torque.Length - 1
                Assert.Equal(torque(i).XValue, power(i).XValue)
                ' X is rpm: every power point is its torque × rpm / 5252, checked to six decimals.
                Assert.Equal(torque(i).YValues(0) * torque(i).XValue / 5252, power(i).YValues(0), 6)
                If i > 0 Then Assert.True(torque(i).XValue >= torque(i - 1).XValue)
            Next
            ' 3000 lb on 225/45 R17 tyres, accelerated as the car is, reach about 690 hp near 5700 rpm.
            Dim peakPower As DataPoint = power.OrderByDescending(Function(p) p.YValues(0)).First
            Dim peakTorque As DataPoint = torque.OrderByDescending(Function(p) p.YValues(0)).First
            Assert.InRange(peakPower.YValues(0), 600, 800)
            ' CInt rounds to the nearest whole number, halves to even, for both the value and the
            ' rpm in the "value @ rpm RPM" labels.
            Assert.Equal(String.Format("{0} @ {1} RPM", CInt(peakPower.YValues(0)), CInt(peakPower.XValue)), program.Run(Function() w.HorsepowerLabel.Text))
            Assert.Equal(String.Format("{0} @ {1} RPM", CInt(peakTorque.YValues(0)), CInt(peakTorque.XValue)), program.Run(Function() w.TorqueLabel.Text))

            Dim pages As Integer = 0
            ' Noted so that the size after printing can be checked against it.
            Dim size As Size = program.Run(Function() w.DynoChart.Size)
            ' Pages are counted from the print document's own event; Interlocked because the
            ' handler runs on the window's thread while the test reads the count.
            AddHandler w.DynoChart.Printing.PrintDocument.PrintPage, Sub() Interlocked.Increment(pages)
            ' Print opens a first dialog, answered OK, then a print preview; waiting for a page
            ' shows that the preview drew the chart before Cancel closes it.
            program.ClickTool("mnuCharts", "mnuDynoPrint")
            program.Dialog(Of Form)()
            program.Answer(DialogResult.OK)
            program.Dialog(Of PrintPreviewDialog)()
            WaitFor(program, Function() pages > 0)
            program.Answer(DialogResult.Cancel)
            ' Let the window finish closing the preview before reading the chart's size.
            program.WaitIdle()
            Assert.Equal(size, program.Run(Function() w.DynoChart.Size))

            ' Exit stores the vehicle data; Reload then makes the second start read it back from
            ' storage.
            program.ClickTool("mnuFile", "mnuExit")
        End Using

        Settings.Reload()
        Using program As New ProgramWindow
            Dim w As frmMain = program.Window
            ' Weight, unit and the three tyre fields come back as they were entered.
            Assert.Equal(3000, CInt(program.Run(Function() w.DynoWeightEditor.Value)))
            Assert.Equal("lbs", program.Run(Function() w.DynoWeightUnitCombo.Text))
            Assert.Equal({"225", "45", "17"}, program.Run(Function() {w.TireWidthTextBox.Text, w.AspectRatioTextBox.Text, w.WheelDiameterTextBox.Text}))
        End Using
    End Sub

    <Fact>
    Public Sub DynoStartAsksForAMissingWeightOrTyreWidth()
        Using program As New ProgramWindow
            Dim w As frmMain = program.Window
            program.ClickTool("mnuView", "mnuViewDyno")
            ' No weight, but a tyre width: Start must stop at the weight check.
            EnterVehicleData(program, Nothing, "225")
            program.Click(w.DynoStartButton)
            Assert.Contains("Vehicle weight required.", program.Answer(DialogResult.OK))

            ' Weight given, tyre width empty: the next check.
            EnterVehicleData(program, 3000, "")
            program.Click(w.DynoStartButton)
            Assert.Contains("Vehicle tire width required.", program.Answer(DialogResult.OK))

            ' Neither attempt started a run: the button still offers Start and is enabled, the
            ' status never became Dyno and the reader stayed closed.
            Assert.Equal("Start", program.Run(Function() w.DynoStartButton.Text))
            Assert.True(program.Run(Function() w.DynoStartButton.Enabled))
            Assert.NotEqual("Dyno", program.Run(Function() w.ProgramStatusText))
            Assert.False(AppUtilities.ActiveReader.IsOpen)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledRunsLeaveTheOtherRunsResultsAlone()
        Using program As New ProgramWindow
            Dim w As frmMain = program.Window
            ' Both tabs are shown so that each run's results can be watched.
            program.ClickTool("mnuView", "mnuViewDyno")
            program.ClickTool("mnuView", "mnuViewQuarterMile")
            EnterVehicleData(program, 3000, "225")

            StartRun(program, w.DynoStartButton)
            ' Five plotted points show the dyno run is underway; the click that follows cancels
            ' it.
            WaitFor(program, Function() w.DynoChart.Series(0).Points.Count >= 5)
            ClickOnItsTab(program, w.DynoStartButton)
            WaitForRunEnd(program, w.DynoStartButton)
            Dim dynoPoints As Integer = program.Run(Function() w.DynoChart.Series(0).Points.Count)
            ' A cancelled dyno run shows Cancelled in both result labels; its count of plotted
            ' points is kept to compare later.
            Assert.Equal({"Cancelled", "Cancelled"}, program.Run(Function() {w.TorqueLabel.Text, w.HorsepowerLabel.Text}))

            StartRun(program, w.QuarterMileStartButton)
            ' Current speed showing means the quarter mile run is reading; the click that follows
            ' cancels it.
            WaitFor(program, Function() w.CurrentSpeedLabel.Text.Length > 0)
            ClickOnItsTab(program, w.QuarterMileStartButton)
            WaitForRunEnd(program, w.QuarterMileStartButton)
            Assert.Equal("Cancelled", program.Run(Function() w.Quarter4TimeLabel.Text))
            Assert.Equal("Ready", program.Run(Function() w.ProgramStatusText))
            ' Cancelling the quarter mile leaves the dyno labels and point count as they were.
            Assert.Equal({"Cancelled", "Cancelled"}, program.Run(Function() {w.TorqueLabel.Text, w.HorsepowerLabel.Text}))
            Assert.Equal(dynoPoints, program.Run(Function() w.DynoChart.Series(0).Points.Count))

            StartRun(program, w.DynoStartButton)
            WaitFor(program, Function() w.DynoChart.Series(0).Points.Count >= 5)
            ClickOnItsTab(program, w.DynoStartButton)
            WaitForRunEnd(program, w.DynoStartButton)
            ' A second cancelled dyno run likewise leaves the quarter mile's Cancelled result and
            ' its current speed in place.
            Assert.Equal("Cancelled", program.Run(Function() w.Quarter4TimeLabel.Text))
            Assert.NotEqual(String.Empty, program.Run(Function() w.CurrentSpeedLabel.Text))
        End Using
    End Sub

End Class
