Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Gauges and charts: templates, the Add dialog, the preferences dialog and the selection frame,
''' through the views' own code as the main window uses it.
''' </summary>
Public Class GaugeChartTests

    ''' <summary>
    ''' Runs show while a timer answers the dialogs it opens: each step acts once on the first open
    ''' form of its type, in order. A message or error dialog is closed and makes the test fail.
    ''' </summary>
    Private Shared Function Answering(Of R)(ByVal show As Func(Of R), ByVal ParamArray steps() As KeyValuePair(Of Type, Action(Of Form))) As R
        ' Steps wait in a queue; each tick looks only for the form of the step at its head, so a
        ' later step never acts before an earlier one has.
        Dim pending As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))(steps)
        Dim messages As New List(Of String)
        Dim result As R
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' Every StandardMessageDialog found is recorded as "title:
                                       ' message" and closed, so an unexpected message cannot
                                       ' block show; the record fails the test afterwards.
                                       For Each dialog As StandardMessageDialog In Application.OpenForms.OfType(Of StandardMessageDialog).ToList
                                           messages.Add(dialog.Text & ": " & dialog.lblMessage.Text)
                                           dialog.Close()
                                       Next
                                       ' With no steps left, ticks only keep closing message
                                       ' dialogs.
                                       If pending.Count = 0 Then Return
                                       ' The type must match exactly, and a form still hidden is
                                       ' passed over, so a step acts on its dialog only once it is
                                       ' shown.
                                       Dim form As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType Is pending.Peek.Key AndAlso f.Visible)
                                       If form IsNot Nothing Then
                                           ' Dequeued before the action runs, so the next tick
                                           ' looks for the next step's form instead of acting
                                           ' twice on this one.
                                           Dim act As Action(Of Form) = pending.Dequeue.Value
                                           ' BeginInvoke queues the step on the form's thread to
                                           ' run after this Tick handler returns, so a step that
                                           ' opens or closes a modal dialog is not run inside the
                                           ' handler.
                                           form.BeginInvoke(Sub() act(form))
                                       End If
                                   End Sub
            timer.Start()
            ' The ticks are handled while show, or a dialog it opens, pumps messages.
            result = show()
        End Using
        ' A message dialog seen at any tick, or a step whose form never appeared, fails the test
        ' here.
        Assert.Empty(messages)
        Assert.Empty(pending)
        Return result
    End Function

    Private Shared Function [Step](Of T As Form)(ByVal act As Action(Of T)) As KeyValuePair(Of Type, Action(Of Form))
        ' The typed action is stored under GetType(T) and cast back to T when run, so one queue
        ' can hold steps for different form types.
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(CType(f, T)))
    End Function

    ''' <summary>Picks the entry shown as text in the Add dialog and presses OK (Cancel when there is none).</summary>
    Private Shared Function Pick(ByVal text As String) As KeyValuePair(Of Type, Action(Of Form))
        Return [Step](Of frmChartGaugeAdd)(Sub(dialog)
                                                dialog.cboChartGaugeType.Text = text
                                                If dialog.cboChartGaugeType.Value Is Nothing Then dialog.Close() Else dialog.BtnOk.PerformClick()
                                            End Sub)
    End Function

    Private Shared Function TempTemplate() As String
        ' A GUID name in the temp folder, with the .dmt extension of the shipped templates, keeps
        ' runs from sharing a file.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".dmt")
    End Function

    <Fact>
    Public Sub GaugeTemplateKeepsLayoutAndPids()
        Dim file As String = TempTemplate()
        Dim gauge As New ucGauge With {.Name = "Boost", .Size = New Size(300, 210)}
        gauge.SetPIDs(New List(Of Short) From {11})
        gauge.GaugeControl.CircularGauges(0).Scales(0).Maximum = 250
        ' Run turns the Sub into a function for Answering, which fails the test if saving shows a
        ' message dialog.
        Answering(Function() Run(Sub() gauge.SaveTemplate(file)))

        Dim loaded As New ucGauge
        Answering(Function() Run(Sub() loaded.LoadTemplate(file)))
        Assert.Equal({CShort(11)}, loaded.PIDsList)
        Assert.Equal("Boost", loaded.Name)
        Assert.Equal(New Size(300, 210), loaded.Size)
        Assert.Equal(250, loaded.GaugeControl.CircularGauges(0).Scales(0).Maximum)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ChartTemplateKeepsLayoutAndPids()
        Dim file As String = TempTemplate()
        Dim chart As New ucChart With {.Name = "Fuel", .Size = New Size(320, 200), .RollingPoints = 50}
        chart.SetPIDs(New List(Of Short) From {13, 5})
        chart.ChartControl.ChartAreas(0).AxisY.Interlaced = False
        ' A reading for PID 5 is set before saving so the reload can show that readings are not
        ' stored.
        chart.Value(5) = 90
        Answering(Function() Run(Sub() chart.SaveTemplate(file)))

        Dim loaded As New ucChart
        Answering(Function() Run(Sub() loaded.LoadTemplate(file)))
        ' Set in the order 13, 5, the PIDs come back as 5, 13.
        Assert.Equal({CShort(5), CShort(13)}, loaded.PIDsList)
        Assert.Equal("Fuel", loaded.Name)
        Assert.Equal(New Size(320, 200), loaded.Size)
        Assert.Equal(50, loaded.RollingPoints)
        Assert.False(loaded.ChartControl.ChartAreas(0).AxisY.Interlaced)
        ' The layout is kept, the readings are not.
        Assert.Equal(2, loaded.ChartControl.Series.Count)
        Assert.Equal(0, loaded.ChartControl.Series(0).Points.Count)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub CloneKeepsLayout()
        Dim gauge As New ucGauge With {.Name = "Boost"}
        gauge.SetPIDs(New List(Of Short) From {11})
        gauge.GaugeControl.CircularGauges(0).BackFrame.FrameWidth = 15
        ' Cloning runs under Answering as well, so a message dialog during it fails the test.
        Dim gaugeCopy As ucGauge = CType(Answering(Function() gauge.Clone), ucGauge)
        Assert.Equal({CShort(11)}, gaugeCopy.PIDsList)
        Assert.Equal(15, gaugeCopy.GaugeControl.CircularGauges(0).BackFrame.FrameWidth)

        Dim chart As New ucChart With {.Name = "Fuel", .RollingPoints = 40}
        chart.SetPIDs(New List(Of Short) From {13})
        chart.ChartControl.Titles(0).Text = "Speed"
        Dim chartCopy As ucChart = CType(Answering(Function() chart.Clone), ucChart)
        Assert.Equal({CShort(13)}, chartCopy.PIDsList)
        Assert.Equal(40, chartCopy.RollingPoints)
        Assert.Equal("Speed", chartCopy.ChartControl.Titles(0).Text)
    End Sub

    <Fact>
    Public Sub TemplateOfTheWrongKindIsRefused()
        Dim gaugeFile As String = AppUtilities.GetDataPath("Templates", "EngineSpeed.dmt")
        Dim chartFile As String = AppUtilities.GetDataPath("Templates", "VehicleSpeed.dmt")
        ' IsMatchingTemplate compares a file with a control type name given as a string, here
        ' "ucGauge" or "ucChart".
        Assert.True(ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(gaugeFile, "ucGauge"))
        Assert.False(ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(gaugeFile, "ucChart"))
        Assert.True(ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(chartFile, "ucChart"))
        Assert.False(ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(chartFile, "ucGauge"))
    End Sub

    <Theory>
    <InlineData("ucGauge", "Engine Speed", 12)>
    <InlineData("ucChart", "Vehicle Speed", 13)>
    Public Sub ShippedTemplateAddsLiveView(ByVal kind As String, ByVal name As String, ByVal pid As Integer)
        ' ShowForTemplate opens the Add dialog for the kind; the Pick step chooses the template by
        ' name and presses OK, and the view returned is the one added.
        Dim added As ChartGaugeEnabledBase = Answering(Function() frmChartGaugeAdd.ShowForTemplate(kind), Pick(name))
        Assert.Equal(kind, added.GetType.Name)
        Assert.Equal(name, added.Name)
        Assert.Equal({CShort(pid)}, added.PIDsList)
        ' Setting the reading of its PID and reading it back shows the added view takes live
        ' values.
        added.Value(CShort(pid)) = 42
        Assert.Equal(42, added.Value(CShort(pid)))
    End Sub

    <Fact>
    Public Sub EditedGaugeIsSavedAsFavouriteAndAddedAgain()
        Dim gauge As ucGauge = CType(Answering(Function() frmChartGaugeAdd.ShowForTemplate("ucGauge"), Pick("Engine Speed")), ucGauge)
        gauge.Name = "My Engine Speed"
        ' As the main window does: the edited clone replaces the gauge and is saved as a template.
        Dim favourite As String = Answering(Function()
                                                Using prefs As New ChartGaugePreferencesForm(gauge)
                                                    Assert.Equal(DialogResult.OK, prefs.ShowDialog())
                                                    ' Kept so the Finally below can delete the
                                                    ' favourite.
                                                    Dim file As String = prefs.outputControl.FileName
                                                    prefs.outputControl.SaveTemplate()
                                                    Return file
                                                End Using
                                            End Function,
                                            [Step](Of ChartGaugePreferencesForm)(Sub(f)
                                                                                     f.neGaugeBackFrameWidth.Value = 12
                                                                                     f.btnFinish.PerformClick()
                                                                                 End Sub))
        Try
            ' The saved favourite is then listed in the Add dialog under its new name, "My Engine
            ' Speed".
            Dim again As ucGauge = CType(Answering(Function() frmChartGaugeAdd.ShowForTemplate("ucGauge"), Pick("My Engine Speed")), ucGauge)
            Assert.Equal(12, again.GaugeControl.CircularGauges(0).BackFrame.FrameWidth)
            Assert.Equal({CShort(12)}, again.PIDsList)
        Finally
            ' Deleted so the favourite does not appear in the Add list of later tests.
            IO.File.Delete(favourite)
        End Try
    End Sub

    <Fact>
    Public Sub BlankChartIsSetUpThroughPreferences()
        ' The two steps run in order: Blank Chart is picked, then the preferences dialog that
        ' follows is given a title and finished.
        Dim chart As ucChart = CType(Answering(Function() frmChartGaugeAdd.ShowForTemplate("ucChart"), Pick("Blank Chart"),
                                               [Step](Of ChartGaugePreferencesForm)(Sub(f)
                                                                                        f.txtChartTitleText.Text = "Coolant"
                                                                                        f.btnFinish.PerformClick()
                                                                                    End Sub)), ucChart)
        Assert.Equal("Coolant", chart.ChartControl.Titles(0).Text)
        ' The preview's sample points are not kept.
        Assert.Equal(0, chart.ChartControl.Series(0).Points.Count)

        ' Saved as a favourite with no PIDs, it is added again with its layout.
        Dim favourite As String = chart.FileName
        ' The file saved is the one named by chart.FileName, read above, which the Finally
        ' deletes.
        Answering(Function() Run(Sub() chart.SaveTemplate()))
        Try
            ' Picked by the chart's name, which is the name the saved favourite is listed under.
            Dim again As ucChart = CType(Answering(Function() frmChartGaugeAdd.ShowForTemplate("ucChart"), Pick(chart.Name)), ucChart)
            Assert.Equal("Coolant", again.ChartControl.Titles(0).Text)
        Finally
            IO.File.Delete(favourite)
        End Try
    End Sub

    <Fact>
    Public Sub FrameSelectsAndDragsTheGauge()
        Using form As New Form With {.Size = New Size(500, 400)}
            Dim gauge As New ucGauge With {.Location = New Point(20, 30), .Size = New Size(100, 50)}
            Dim tracker As New RectTracker
            form.Controls.Add(gauge)
            form.Controls.Add(tracker)
            form.Show()
            tracker.TrackedControl = gauge
            ' The frame is 5 pixels wider at left and top and 6 at right and bottom: the gauge at
            ' (20, 30) sized 100 × 50 gives (15, 25) sized 111 × 61.
            Assert.Equal(New Rectangle(15, 25, 111, 61), tracker.Bounds)
            ' The gauge stays in front of its frame: under Mono a tracker in front would hide it.
            Assert.True(form.Controls.GetChildIndex(gauge) < form.Controls.GetChildIndex(tracker))

            ' A press on the frame's top edge and a drag with the left button move the gauge by
            ' the mouse's travel; the frame follows it. A move without a button does nothing.
            Mouse(tracker, "OnMouseDown", MouseButtons.Left, 65, 27)
            Mouse(tracker, "OnMouseMove", MouseButtons.Left, 75, 32)
            Mouse(tracker, "OnMouseMove", MouseButtons.Left, 85, 37)
            Mouse(tracker, "OnMouseMove", MouseButtons.None, 95, 50)
            ' The press at (65, 27) falls 2 pixels into the frame's top edge; the two left-button
            ' moves travel (20, 10) in all, taking the gauge from (20, 30) to (40, 40), and the
            ' buttonless move to (95, 50) leaves it there.
            Assert.Equal(New Point(40, 40), gauge.Location)
            Assert.Equal(New Rectangle(35, 35, 111, 61), tracker.Bounds)
        End Using
    End Sub

    ''' <summary>A mouse event at a point of the target's parent, in the target's own coordinates.</summary>
    Private Shared Sub Mouse(ByVal target As Control, ByVal handler As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        ' Parent coordinates become the target's by subtracting its Left and Top: (65, 27) on the
        ' frame at (15, 25) arrives as (50, 2).
        Dim e As New MouseEventArgs(button, 1, x - target.Left, y - target.Top, 0)
        ' The protected handler is looked up on Control and invoked by reflection; the call
        ' dispatches to the target's override, if it has one.
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Private Shared Function Run(ByVal act As Action) As Boolean
        ' Lets an Action be passed where Answering needs a Func.
        act()
        Return True
    End Function

End Class
