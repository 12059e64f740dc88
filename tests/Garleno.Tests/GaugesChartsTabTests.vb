Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The Gauges and Charts tabs from the program's start, used as a new user would through the
''' menus, the mouse and the keyboard, with the engine speed gauge (PID 12) and the vehicle speed
''' chart (PID 13) that ship as templates, against the OBD device stand-in.
''' </summary>
<Collection("OBD device stand-in")>
Public Class GaugesChartsTabTests
    Implements IClassFixture(Of DeviceStandIn)

    ''' <summary>
    ''' The device fixture is shared by the class's tests; its ElmPort is the port the scanning test
    ''' connects to.
    ''' </summary>
    Private ReadOnly mDevice As DeviceStandIn

    ''' <summary>Each test starts with the settings of a new user, who has kept no gauges or charts.</summary>
    Public Sub New(ByVal _Device As DeviceStandIn)
        mDevice = _Device
        ' Settings go back to their defaults and the saved Layouts folder is removed, so a start
        ' puts back no gauges or charts from an earlier test.
        Global.Garleno.My.MySettings.Default.Reset()
        If Directory.Exists(AppUtilities.GetDataPath("Layouts")) Then Directory.Delete(AppUtilities.GetDataPath("Layouts"), True)
    End Sub

    <Theory>
    <InlineData("Gauge", "Engine Speed", 12)>
    <InlineData("Chart", "Vehicle Speed", 13)>
    Public Sub AddPutsTheTemplateOnItsTabForTheScan(ByVal kind As String, ByVal template As String, ByVal pid As Short)
        Using program As New ProgramWindow
            Dim tab As Control = ShowTab(program, kind)
            Dim first As ChartGaugeEnabledBase = Add(program, kind, template)
            Dim second As ChartGaugeEnabledBase = Add(program, kind, template)

            Assert.Equal(template, first.Name)
            ' The second add is placed 20 pixels right and down from the first: (20, 20), then
            ' (40, 40).
            Assert.Equal(New Point(20, 20), program.Run(Function() first.Location))
            Assert.Equal(New Point(40, 40), program.Run(Function() second.Location))
            ' Fed maps each PID to the views the scan feeds; both adds share PID 12 or 13 and
            ' appear in the order added.
            Assert.Equal({first, second}, Fed(program)(pid))
            ' The one added last is in front.
            Assert.Equal({second, first}, Items(program, tab))
            ' Nothing is selected yet, so the tools that act on a selection are off.
            Assert.Equal({False, False, False, False}, ToolsEnabled(program, kind))
        End Using
    End Sub

    <Fact>
    Public Sub AddWithNoTemplateChosenAsksForOneAndAddsNothing()
        Using program As New ProgramWindow
            Dim tab As Control = ShowTab(program, "Gauge")
            program.ClickTool("mnuGauges", "mnuAddGauge")
            Dim dialog As frmChartGaugeAdd = program.Dialog(Of frmChartGaugeAdd)()
            ' The Add dialog is answered with OK and no template chosen.
            program.Click(dialog.BtnOk)
            ' Mono's message box draws its text itself.
            Dim message As Form = program.Dialog(Of Form)()
            Assert.Equal("Please select a Gauge.", message.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(message))
            ' Once the message box is answered the Add dialog is still open, and Cancel then
            ' closes it with nothing added.
            program.Answer(DialogResult.OK)
            Assert.True(program.Run(Function() dialog.Visible))
            Finish(program, dialog.btnCancel)

            Assert.Empty(Items(program, tab))
            Assert.Empty(Fed(program))
        End Using
    End Sub

    <Theory>
    <InlineData("Gauge", "Engine Speed")>
    <InlineData("Chart", "Vehicle Speed")>
    Public Sub ClickSelectsAndTheFrameDragsIt(ByVal kind As String, ByVal template As String)
        Using program As New ProgramWindow
            Dim tab As Control = ShowTab(program, kind)
            Dim item As ChartGaugeEnabledBase = Add(program, kind, template)
            ' A left press on the drawing, which fills the view, is what selects it.
            Mouse(program, Face(item), "OnMouseDown", MouseButtons.Left, 30, 30)

            ' Single shows exactly one selection frame was put on the tab.
            Dim frame As RectTracker = program.Run(Function() tab.Controls.OfType(Of RectTracker).Single)
            Assert.Same(item, frame.TrackedControl)
            Assert.Equal({True, True, True, True}, ToolsEnabled(program, kind))
            ' A drag on the frame's top edge moves it by the mouse's travel; the frame follows.
            Mouse(program, frame, "OnMouseDown", MouseButtons.Left, 50, 2)
            ' The press at (50, 2) is 2 pixels into the frame's top edge; the move to (80, 42)
            ' travels (30, 40), taking the item from (20, 20) to (50, 60), and the frame, 5 pixels
            ' out from the item, from (15, 15) to (45, 55).
            Mouse(program, frame, "OnMouseMove", MouseButtons.Left, 80, 42)
            Assert.Equal(New Point(50, 60), program.Run(Function() item.Location))
            Assert.Equal(New Point(45, 55), program.Run(Function() frame.Location))

            ' A click on the bare tab lets it go.
            Mouse(program, tab, "OnMouseUp", MouseButtons.Left, 600, 400)
            ' Letting go removes the frame from the tab, and the four tools turn off again.
            Assert.False(program.Run(Function() tab.Controls.Contains(frame)))
            Assert.Equal({False, False, False, False}, ToolsEnabled(program, kind))
        End Using
    End Sub

    <Fact>
    Public Sub RightClickOpensTheContextMenuOfItsTools()
        Using program As New ProgramWindow
            Dim tab As Control = ShowTab(program, "Chart")
            Dim chart As ChartGaugeEnabledBase = Add(program, "Chart", "Vehicle Speed")
            Mouse(program, Face(chart), "OnMouseDown", MouseButtons.Right, 30, 30)

            Dim menu As ContextMenuStrip = program.Run(Function() chart.ContextMenuStrip)
            Assert.True(program.Run(Function() menu.Visible))
            Assert.Equal({"&Remove Chart", "&Properties...", "Pr&int Chart...", "&Save as Image..."}, program.Run(Function() menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray))
            ' The first item, Remove Chart, is clicked; the chart leaves the tab and the scan's
            ' PID map.
            program.Post(Sub() menu.Items(0).PerformClick())
            Assert.Empty(Items(program, tab))
            Assert.Empty(Fed(program))
        End Using
    End Sub

    <Theory>
    <InlineData("Gauge", "Engine Speed", 12, "FrameWidth=""12""")>
    <InlineData("Chart", "Vehicle Speed", 13, "Text=""Speed today""")>
    Public Sub PropertiesReplaceItWithTheEditedCopySavedAsATemplate(ByVal kind As String, ByVal template As String, ByVal pid As Short, ByVal change As String)
        Dim templates As String = AppUtilities.GetDataPath(AppUtilities.TemplatesFolder)
        ' Every template's text is read before editing, so the files the editor writes, new ones
        ' or overwritten ones, can be found by comparison.
        Dim before As Dictionary(Of String, String) = Directory.GetFiles(templates).ToDictionary(Function(f) f, Function(f) File.ReadAllText(f))
        Using program As New ProgramWindow
            Dim tab As Control = ShowTab(program, kind)
            Dim item As ChartGaugeEnabledBase = Add(program, kind, template)
            ' Kept to show the edited copy takes the place of the original.
            Dim place As Point = program.Run(Function() item.Location)
            Mouse(program, Face(item), "OnMouseDown", MouseButtons.Left, 30, 30)
            ' With the item selected, the kind's menu offers its Properties tool, for example
            ' mnuGauges then mnuGaugeProperties.
            program.ClickTool("mnu" & kind & "s", "mnu" & kind & "Properties")
            Dim dialog As ChartGaugePreferencesForm = program.Dialog(Of ChartGaugePreferencesForm)()
            ' The edit matches the change string of the theory's data: frame width 12 is written
            ' as FrameWidth="12", the title as Text="Speed today".
            program.Run(Sub()
                            If kind = "Gauge" Then dialog.neGaugeBackFrameWidth.Value = 12 Else dialog.txtChartTitleText.Text = "Speed today"
                        End Sub)
            Finish(program, dialog.btnFinish)

            ' Files that are new, or whose text differs from before, are the ones the edit saved.
            Dim saved As String() = Directory.GetFiles(templates).Where(Function(f) Not before.ContainsKey(f) OrElse before(f) <> File.ReadAllText(f)).ToArray
            Try
                Dim edited As ChartGaugeEnabledBase = Items(program, tab).Single
                ' The original is not edited in place; a different instance now stands on the tab.
                Assert.NotSame(item, edited)
                Assert.Equal(place, program.Run(Function() edited.Location))
                ' Its drawing fills it at once, not at the size of the dialog's preview.
                Assert.Equal(program.Run(Function() edited.ClientRectangle), program.Run(Function() Face(edited).Bounds))
                ' It keeps its live PID, and is the one the scan feeds.
                Assert.Equal({pid}, edited.PIDsList)
                Assert.Equal({edited}, Fed(program)(pid))
                ' Saved as a template, it is offered by Add.
                Assert.Contains(change, File.ReadAllText(saved.Single))
                Assert.True(ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(saved.Single, "uc" & kind))
                ' Before the editor opened, the tabs' layout was kept.
                Assert.True(File.Exists(AppUtilities.GetDataPath(Path.Combine("Layouts", kind & "s"), "1.dmt")))
            Finally
                ' Changed templates are written back and new ones deleted, so other tests see the
                ' templates folder as it was.
                For Each file As String In saved
                    If before.ContainsKey(file) Then IO.File.WriteAllText(file, before(file)) Else IO.File.Delete(file)
                Next
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("Gauge", "Engine Speed")>
    <InlineData("Chart", "Vehicle Speed")>
    Public Sub PrintShowsThePreviewOfTheSelectedOne(ByVal kind As String, ByVal template As String)
        Using program As New ProgramWindow
            ShowTab(program, kind)
            Dim item As ChartGaugeEnabledBase = Add(program, kind, template)
            Dim drawing As Control = Face(item)
            ' The drawing's size is kept to check that printing leaves it unchanged.
            Dim size As Size = program.Run(Function() drawing.Size)
            Mouse(program, drawing, "OnMouseDown", MouseButtons.Left, 30, 30)
            program.ClickTool("mnu" & kind & "s", "mnu" & kind & "Print")
            ' The dialog answered with OK has a title starting with Page Setup; the preview
            ' follows it.
            Assert.StartsWith("Page Setup", program.Answer(DialogResult.OK))

            Dim preview As PrintPreviewDialog = program.Dialog(Of PrintPreviewDialog)()
            ' The preview shows the print document of the gauge or chart control itself.
            Assert.Same(If(kind = "Gauge", DirectCast(item, ucGauge).GaugeControl.Printing.PrintDocument, DirectCast(item, ucChart).ChartControl.Printing.PrintDocument),
                        program.Run(Function() preview.Document))
            program.Answer(DialogResult.Cancel)
            Assert.Equal(size, program.Run(Function() drawing.Size))
        End Using
    End Sub

    <Theory>
    <InlineData("Gauge", "Engine Speed")>
    <InlineData("Chart", "Vehicle Speed")>
    Public Sub SaveAsImageWritesThePictureOfTheSelectedOne(ByVal kind As String, ByVal template As String)
        Dim picture As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".png")
        Using program As New ProgramWindow
            ShowTab(program, kind)
            Dim item As ChartGaugeEnabledBase = Add(program, kind, template)
            Mouse(program, Face(item), "OnMouseDown", MouseButtons.Left, 30, 30)
            program.ClickTool("mnu" & kind & "s", "mnu" & kind & "SaveAsImage")

            Dim dialog As Form = program.Dialog(Of Form)()
            ' The file-name box is taken as the topmost ComboBox of exactly that type in the save
            ' dialog, and given the picture's path.
            program.Run(Sub() dialog.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First.Text = picture)
            Finish(program, dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save"))

            Using saved As Image = Image.FromFile(picture)
                ' The file is checked as PNG by its format GUID and sized like the drawing.
                Assert.Equal(Imaging.ImageFormat.Png.Guid, saved.RawFormat.Guid)
                Assert.Equal(program.Run(Function() Face(item).Size), saved.Size)
            End Using
        End Using
        ' Deleted after the Using has released the image and the window has closed.
        File.Delete(picture)
    End Sub

    <Fact>
    Public Sub RemoveFromTheMenuOrWithTheDeleteKeyTakesItOffTheScan()
        Using program As New ProgramWindow
            Dim tab As Control = ShowTab(program, "Gauge")
            Dim first As ChartGaugeEnabledBase = Add(program, "Gauge", "Engine Speed")
            Dim second As ChartGaugeEnabledBase = Add(program, "Gauge", "Engine Speed")

            Mouse(program, Face(first), "OnMouseDown", MouseButtons.Left, 30, 30)
            ' After Remove, the removed gauge is gone from the tab and from the PID 12 list, and
            ' with no selection the tools are off.
            program.ClickTool("mnuGauges", "mnuRemoveGauge")
            Assert.Equal({second}, Items(program, tab))
            Assert.Equal({second}, Fed(program)(12))
            Assert.Equal({False, False, False, False}, ToolsEnabled(program, "Gauge"))

            Mouse(program, Face(second), "OnMouseDown", MouseButtons.Left, 30, 30)
            ' The window sees the keys first (KeyPreview); Delete acts when it is let go.
            program.Run(Sub() GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                            Invoke(program.Window, {New KeyEventArgs(Keys.Delete)}))
            ' Delete's key-up goes to the window rather than the gauge; the second gauge then goes
            ' too, and both removed gauges end disposed.
            Assert.Empty(Items(program, tab))
            Assert.Empty(Fed(program))
            Assert.True(program.Run(Function() first.IsDisposed AndAlso second.IsDisposed))
        End Using
    End Sub

    <Fact>
    Public Sub GaugesAndChartsAreKeptForTheNextStart()
        Dim chart As ChartGaugeEnabledBase
        Using program As New ProgramWindow
            ShowTab(program, "Gauge")
            Add(program, "Gauge", "Engine Speed")
            chart = Add(program, "Chart", "Vehicle Speed")
            ' The chart is moved away from where it was added, so the next start must restore the
            ' moved location.
            program.Run(Sub() chart.Location = New Point(200, 120))
            program.ClickTool("mnuFile", "mnuExit")
        End Using

        ' Reload reads the settings back as saved, so the second start sees what the first kept
        ' rather than values in memory.
        Global.Garleno.My.MySettings.Default.Reload()
        Using program As New ProgramWindow
            ' The tabs are filled at start, without showing them.
            Dim gauge As ChartGaugeEnabledBase = Items(program, program.Window.GaugesTab).Single
            chart = Items(program, program.Window.ChartsTab).Single
            Assert.IsType(Of ucGauge)(gauge)
            Assert.Equal(New Point(20, 20), program.Run(Function() gauge.Location))
            Assert.IsType(Of ucChart)(chart)
            Assert.Equal(New Point(200, 120), program.Run(Function() chart.Location))
            ' Put back, they are fed by the scan and answer clicks as added ones do.
            Assert.Equal({gauge}, Fed(program)(12))
            Assert.Equal({chart}, Fed(program)(13))
            ShowTab(program, "Chart")
            Mouse(program, Face(chart), "OnMouseDown", MouseButtons.Left, 30, 30)
            ' A click on the restored chart selects it and turns on all four tools.
            Assert.Equal({True, True, True, True}, ToolsEnabled(program, "Chart"))
        End Using
    End Sub

    <Fact>
    Public Sub WhileScanningEachShowsItsPidsValue()
        Global.Garleno.My.MySettings.Default.ReaderKey = "ELM"
        ' The ELM reader is set to the device's port before the window starts.
        Global.Garleno.My.MySettings.Default.ReaderSettings = New Specialized.StringCollection From {"PortName=" & mDevice.ElmPort}
        Using program As New ProgramWindow
            ' Connect comes before the views are added and the scan started.
            program.ClickTool("mnuFile", "mnuConnect")
            ShowTab(program, "Gauge")
            Dim gauge As ucGauge = DirectCast(Add(program, "Gauge", "Engine Speed"), ucGauge)
            ShowTab(program, "Chart")
            Dim chart As ucChart = DirectCast(Add(program, "Chart", "Vehicle Speed"), ucChart)
            ' No PID is ticked on the Main tab: the scan reads those of the gauge and the chart.
            program.ClickTool("mnuScan", "mnuScanStart")

            ' The reader's requests by PID, whose Value the loop compares with what the views
            ' show.
            Dim pids As SortedDictionary(Of Short, ObdRequest) = AppUtilities.ActiveReader.PIDs
            Dim limit As DateTime = DateTime.Now.AddSeconds(30)
            ' The engine idles at about 800 rpm; the car stands still.
            While Not program.Run(Function() gauge.GaugeControl.Values(0).Value > 700 AndAlso gauge.GaugeControl.Values(0).Value = CDbl(pids(12).Value) AndAlso
                                      chart.ChartControl.Series(0).Points.Count > 1 AndAlso chart.Value(13) = CDbl(pids(13).Value))
                ' The loop ends once the gauge shows more than 700 and the value of PID 12's
                ' request, and the chart has more than one point and PID 13's value; after 30
                ' seconds the assertion fails.
                Assert.True(DateTime.Now < limit, "The gauge and the chart did not show the readings.")
                Thread.Sleep(50)
            End While
            ' The Stop tool ends the scan before the window is disposed.
            program.ClickTool("mnuScan", "mnuScanStop")
        End Using
    End Sub

    ''' <summary>The tab of a kind ("Gauge" or "Chart"), shown as View > Gauges or View > Charts shows it.</summary>
    Private Shared Function ShowTab(ByVal program As ProgramWindow, ByVal kind As String) As Control
        program.ClickTool("mnuView", "mnuView" & kind & "s")
        ' The menu shows the tab; the tab control itself is returned for the tests' lookups.
        Return If(kind = "Gauge", DirectCast(program.Window.GaugesTab, Control), program.Window.ChartsTab)
    End Function

    Private Shared Function Items(ByVal program As ProgramWindow, ByVal tab As Control) As ChartGaugeEnabledBase()
        ' Run reads the controls on the window's thread; OfType leaves out the selection frame and
        ' anything that is not a gauge or chart.
        Return program.Run(Function() tab.Controls.OfType(Of ChartGaugeEnabledBase).ToArray)
    End Function

    ''' <summary>The drawing that fills a gauge or chart and takes its clicks.</summary>
    Private Shared Function Face(ByVal item As ChartGaugeEnabledBase) As Control
        ' Anything not a ucGauge is treated as a ucChart.
        If TypeOf item Is ucGauge Then Return DirectCast(item, ucGauge).GaugeControl
        Return DirectCast(item, ucChart).ChartControl
    End Function

    ''' <summary>Gauges (or Charts) > Add, the template picked by its name, OK: the one added.</summary>
    Private Shared Function Add(ByVal program As ProgramWindow, ByVal kind As String, ByVal template As String) As ChartGaugeEnabledBase
        Dim tab As Control = If(kind = "Gauge", DirectCast(program.Window.GaugesTab, Control), program.Window.ChartsTab)
        Dim before As ChartGaugeEnabledBase() = Items(program, tab)
        program.ClickTool("mnu" & kind & "s", "mnuAdd" & kind)
        Dim dialog As frmChartGaugeAdd = program.Dialog(Of frmChartGaugeAdd)()
        ' The template is chosen by setting the list's text to its name.
        program.Run(Sub() dialog.cboChartGaugeType.Text = template)
        Finish(program, dialog.BtnOk)
        ' Comparing with the views present before the add finds the new one, and Single fails if
        ' the add made none or more than one.
        Return Items(program, tab).Except(before).Single
    End Function

    ''' <summary>Presses a button that closes its dialog, and waits for the work the dialog was opened for.</summary>
    Private Shared Sub Finish(ByVal program As ProgramWindow, ByVal button As Button)
        ' Found before the click so the wait below has the dialog to watch.
        Dim dialog As Form = program.Run(Function() button.FindForm)
        program.Click(button)
        ' Polls every 50 ms until the dialog hides; WaitIdle is then called before the caller
        ' checks results.
        While program.Run(Function() dialog.Visible)
            Thread.Sleep(50)
        End While
        program.WaitIdle()
    End Sub

    ''' <summary>A mouse event on target, at a point in its own coordinates.</summary>
    Private Shared Sub Mouse(ByVal program As ProgramWindow, ByVal target As Control, ByVal handler As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        ' Unlike the mouse helper of the template tests, x and y are already in the target's own
        ' coordinates; the protected handler is invoked on the window's thread through Run.
        program.Run(Sub() GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                        Invoke(target, {New MouseEventArgs(button, 1, x, y, 0)}))
    End Sub

    ''' <summary>Whether the Remove, Properties, Print and Save as Image tools of a kind are enabled.</summary>
    Private Shared Function ToolsEnabled(ByVal program As ProgramWindow, ByVal kind As String) As Boolean()
        ' The order Remove, Properties, Print, Save as Image is that of the expected arrays in the
        ' tests.
        Return {"mnuRemove" & kind, "mnu" & kind & "Properties", "mnu" & kind & "Print", "mnu" & kind & "SaveAsImage"}.
            Select(Function(key) program.Window.ToolbarsManager.Tools(key).SharedProps.Enabled).ToArray
    End Function

    ''' <summary>The gauges and charts the PID scan feeds, by PID (the window's PidReadings).</summary>
    Private Shared Function Fed(ByVal program As ProgramWindow) As Dictionary(Of Short, ChartGaugeEnabledBase())
        ' PidReadings is private, so it is read by reflection from program.Window.
        Dim readings As Dictionary(Of Short, List(Of ChartGaugeEnabledBase)) = DirectCast(GetType(frmMain).
            GetField("PidReadings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(program.Window), Dictionary(Of Short, List(Of ChartGaugeEnabledBase)))
        ' Each list is copied to an array on the window's thread, so the assertions compare a
        ' snapshot.
        Return program.Run(Function() readings.ToDictionary(Function(p) p.Key, Function(p) p.Value.ToArray))
    End Function

End Class
