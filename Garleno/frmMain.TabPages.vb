' Manages what the main window's tabs show and do. Gauges and charts are placed, selected, edited
' and removed on the Gauges and Charts tabs, and PidReadings is kept in step through the tabs'
' ControlAdded and ControlRemoved events. Trouble codes, monitor test status, oxygen sensor tests
' and freeze frames are read from AppUtilities.ActiveReader into grids, always under a SyncLock on
' that reader. Only one SelectionTracker exists, so at most one gauge or chart is selected at a
' time. The O2 tests run on LoggingWorker, whose handlers are attached for one run and detached
' when it completes.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinToolTip

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Properties "

#End Region

#Region " Tab Page Methods "

    ''' <summary>
    ''' Gauges are cascaded on a 20-pixel diagonal. The highest step already used on that diagonal
    ''' is found, and the point one step further is returned. Controls at (20,20) and (60,60) give i
    ''' = 3, so the result is (80,80); an empty tab, or one holding only a control at (0,0), gives
    ''' (20,20). When tb or gauge is Nothing, or an exception is logged, the function returns the
    ''' default Point (0,0).
    ''' </summary>
    Private Function NextFreeGaugePosition(ByVal tb As UltraTabPageControl, ByVal gauge As ChartGaugeEnabledBase) As Point
        Try
            Dim i As Integer = 0
            Dim c As Control
            If tb IsNot Nothing Then
                If gauge IsNot Nothing Then
                    Dim tmp As Point
                    For Each c In tb.Controls
                        tmp = c.Location
                        ' Only controls sitting exactly on a diagonal step count; (40,60) or
                        ' (30,30) are passed over. Controls off the diagonal never move the
                        ' result.
                        If (tmp.X Mod 20 = 0) AndAlso (tmp.Y Mod 20 = 0) AndAlso (tmp.X / 20 = tmp.Y / 20) AndAlso (tmp.X / 20 > i) Then
                            i = tmp.X / 20
                        End If
                    Next
                    ' The step after the highest one found is taken, even when lower steps are
                    ' free.
                    i = i + 1
                    Return New Point(i * 20, i * 20)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.31", True)
        End Try
    End Function

    ''' <summary>
    ''' Mouse events on a child control are not raised on its parent, so this runs only for clicks
    ''' on empty tab space, and such a click drops the selection.
    ''' </summary>
    Private Sub OnTabPageMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GaugesTab.MouseUp, ChartsTab.MouseUp
        Me.RemoveSelectedGauge(sender)
    End Sub

    ''' <summary>
    ''' Takes SelectionTracker off the given parent and turns off all eight selection tools of both
    ''' kinds. A selection is only ever shown for one gauge or chart, so both menus are reset
    ''' together.
    ''' </summary>
    Private Sub RemoveSelectedGauge(ByVal Sender As Object)
        Try
            ' Does nothing unless the sender is a control that currently hosts SelectionTracker.
            If Sender IsNot Nothing AndAlso TypeOf Sender Is Control AndAlso DirectCast(Sender, Control).Controls.Contains(SelectionTracker) Then
                ' Removing the tracker raises the tab's ControlRemoved, which OnTabControlRemoved
                ' passes over because only ChartGaugeEnabledBase controls are handled there.
                DirectCast(Sender, Control).Controls.Remove(SelectionTracker)
                SelectionTracker.ClearTargetControl()

                With Me.ToolbarsManager.Tools
                    .Item("mnuRemoveGauge").SharedProps.Enabled = False
                    .Item("mnuGaugeProperties").SharedProps.Enabled = False
                    .Item("mnuGaugePrint").SharedProps.Enabled = False
                    .Item("mnuGaugeSaveAsImage").SharedProps.Enabled = False

                    .Item("mnuRemoveChart").SharedProps.Enabled = False
                    .Item("mnuChartProperties").SharedProps.Enabled = False
                    .Item("mnuChartPrint").SharedProps.Enabled = False
                    .Item("mnuChartSaveAsImage").SharedProps.Enabled = False

                End With
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.32", True)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a gauge or chart from the Add dialog on its tab at the next free place, in front of the
    ''' others there; Nothing (the dialog cancelled) adds nothing. The tab registers its PIDs for the
    ''' scan.
    ''' </summary>
    Private Sub AddChartGaugeToTab(ByVal _Tab As UltraTabPageControl, ByVal _Control As ChartGaugeEnabledBase)
        Try
            If _Control IsNot Nothing Then
                ' The place is worked out before the Add, so the new control's own location does
                ' not count towards the next free step.
                _Control.Location = NextFreeGaugePosition(_Tab, _Control)
                ' Adding raises ControlAdded on the tab, which is where OnTabControlAdded
                ' registers the control's PIDs.
                _Tab.Controls.Add(_Control)
                _Control.BringToFront()
                Me.AssignRightClickEvent(_Control)
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.26", True)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a gauge or chart from its tab for good; the tab lets go of its PIDs and of the
    ''' selection.
    ''' </summary>
    Private Sub RemoveChartGauge(ByVal _Target As Control)
        Try
            ' Removing first raises ControlRemoved, so the PIDs are unregistered and the selection
            ' is cleared while the control is still whole. Only then is it disposed. A control
            ' with no parent throws here, and the exception is logged.
            _Target.Parent.Controls.Remove(_Target)
            _Target.Dispose()
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.27", True)
        End Try
    End Sub

    ''' <summary>
    ''' A gauge or chart on its tab answers clicks: either button selects it, and its context menu
    ''' holds the tools that act on the selection.
    ''' </summary>
    Private Sub AssignRightClickEvent(ByVal _Control As Control)
        ' DirectCast requires a ChartGaugeEnabledBase; any other control throws here.
        AddHandler DirectCast(_Control, ChartGaugeEnabledBase).ucChartGaugeMouseClick, AddressOf OnChartGaugeMouseClick
        ' Each call builds a new menu, so a control that is wired again gets a fresh menu rather
        ' than more items.
        _Control.ContextMenuStrip = New ContextMenuStrip
        For Each key As String In SelectionToolKeys(_Control)
            ' Each item shows the caption of the matching toolbar tool and hands that tool's key
            ' to OnSelectionToolClick. The menu and the toolbars therefore share one dispatcher.
            _Control.ContextMenuStrip.Items.Add(Me.ToolbarsManager.Tools.Item(key).SharedProps.Caption, Nothing, Sub() Me.OnSelectionToolClick(key))
        Next
    End Sub

    ''' <summary>
    ''' The tools that act on the selected gauge, or chart: remove, properties, print, save as image.
    ''' </summary>
    Private Shared Function SelectionToolKeys(ByVal _Control As Control) As String()
        If TypeOf _Control Is ucGauge Then Return New String() {"mnuRemoveGauge", "mnuGaugeProperties", "mnuGaugePrint", "mnuGaugeSaveAsImage"}
        ' Any control that is not a ucGauge, such as a ucChart, gets the chart keys.
        Return New String() {"mnuRemoveChart", "mnuChartProperties", "mnuChartPrint", "mnuChartSaveAsImage"}
    End Function

    ''' <summary>
    ''' A click on a gauge or chart frames it with SelectionTracker, whose frame drags it, and enables the
    ''' tools of its kind; a right click then opens its context menu.
    ''' </summary>
    Private Sub OnChartGaugeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim item As Control = DirectCast(sender, Control)
            ' A control has a single parent, so adding the tracker here moves it off whatever
            ' gauge or chart it framed before.
            item.Parent.Controls.Add(SelectionTracker)
            SelectionTracker.TrackedControl = item
            ' Only the tools of the clicked control's kind are enabled. The other kind's tools
            ' keep the state they had.
            For Each key As String In SelectionToolKeys(item)
                Me.ToolbarsManager.Tools.Item(key).SharedProps.Enabled = True
            Next
            ' e.Location is in the item's own coordinates, which is what Show expects with item as
            ' the owner.
            If e.Button = MouseButtons.Right Then item.ContextMenuStrip.Show(item, e.Location)
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.28", True)
        End Try
    End Sub

    ''' <summary>
    ''' The tools of the Gauges and Charts menus, and of the context menu, that act on the selection.
    ''' </summary>
    Private Sub OnSelectionToolClick(ByVal _Key As String)
        ' The tool acts on whatever SelectionTracker tracks, so the context menu and the toolbar
        ' act on the same control.
        Dim item As ChartGaugeEnabledBase = DirectCast(SelectionTracker.TrackedControl, ChartGaugeEnabledBase)
        Select Case _Key
            Case "mnuRemoveGauge", "mnuRemoveChart"
                Me.RemoveChartGauge(item)
            ' The properties keys cast to the concrete kind, so each key must match the tracked
            ' control's kind, as SelectionToolKeys arranges.
            Case "mnuGaugeProperties"
                Me.ReplaceGaugeWithEdited(DirectCast(item, ucGauge))
            Case "mnuChartProperties"
                Me.ReplaceChartWithEdited(DirectCast(item, ucChart))
            Case "mnuGaugePrint", "mnuChartPrint"
                item.Print()
            Case "mnuGaugeSaveAsImage", "mnuChartSaveAsImage"
                item.SaveImageAs()
        End Select
    End Sub

    ''' <summary>
    ''' A gauge or chart put on the Gauges or Charts tab (added, edited or restored) is fed by the
    ''' scan, which reads PidReadings on this thread: its PIDs are registered there.
    ''' </summary>
    Private Sub OnTabControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles GaugesTab.ControlAdded, ChartsTab.ControlAdded
        If TypeOf e.Control Is ChartGaugeEnabledBase Then
            ' Each PID maps to the list of controls that show it. For example, two gauges on PID
            ' 12 share the list under key 12.
            For Each pid As Short In DirectCast(e.Control, ChartGaugeEnabledBase).PIDsList
                ' The key is created on first use, so a PID gets a list only while some control
                ' shows it.
                If Not PidReadings.ContainsKey(pid) Then PidReadings.Add(pid, New List(Of ChartGaugeEnabledBase))
                PidReadings(pid).Add(DirectCast(e.Control, ChartGaugeEnabledBase))
            Next
        End If
    End Sub

    ''' <summary>
    ''' One taken off the tab (removed, or replaced by its edited copy) leaves PidReadings, and the
    ''' selection when it was selected.
    ''' </summary>
    Private Sub OnTabControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs) Handles GaugesTab.ControlRemoved, ChartsTab.ControlRemoved
        If TypeOf e.Control Is ChartGaugeEnabledBase Then
            ' This mirrors OnTabControlAdded. It removes the control from each PID's list and
            ' drops a key once its list is empty. For example, with two gauges on PID 12, removing
            ' one leaves a one-item list, and removing the other drops key 12.
            For Each pid As Short In DirectCast(e.Control, ChartGaugeEnabledBase).PIDsList
                PidReadings(pid).Remove(DirectCast(e.Control, ChartGaugeEnabledBase))
                If PidReadings(pid).Count = 0 Then PidReadings.Remove(pid)
            Next
            ' sender is the tab, which is the tracker's parent while one of its controls is
            ' selected, so RemoveSelectedGauge takes the tracker off it and disables the tools.
            If SelectionTracker.TrackedControl Is e.Control Then Me.RemoveSelectedGauge(sender)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the gauges and charts on the tabs as they are now, before one of them is edited.
    ''' </summary>
    Private Sub StoreTabLayouts()
        Try
            GaugesLayout.StoreLayout()
            ChartsLayout.StoreLayout()
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.29", True)
        End Try
    End Sub

    Private Sub AddGauge()
        ' ShowForTemplate returns Nothing when the dialog is cancelled, and AddChartGaugeToTab
        ' then adds nothing.
        Me.AddChartGaugeToTab(GaugesTab, frmChartGaugeAdd.ShowForTemplate(AppUtilities.GaugeControlName))
    End Sub

    Private Sub ReplaceGaugeWithEdited(ByVal gauge As ucGauge)

        Try
            ' The layouts are stored before the dialog opens, so the tabs are kept as they were
            ' even if the edit fails.
            Me.StoreTabLayouts()
            Using frm As New ChartGaugePreferencesForm(gauge)
                ' The preferences form can set its DialogResult to Abort while it is being built.
                ' In that case the dialog is never shown.
                If frm.DialogResult <> Windows.Forms.DialogResult.Abort Then
                    With frm
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The edited control was docked in the dialog's preview, so it is
                            ' undocked and put where the old gauge was.
                            .outputControl.Dock = DockStyle.None
                            .outputControl.Location = gauge.Location
                            ' The new control is added before the old one is removed. A PID that
                            ' both show therefore keeps its PidReadings key throughout, and
                            ' removing the old gauge also clears its selection.
                            gauge.Parent.Controls.Add(.outputControl)
                            gauge.Parent.Controls.Remove(gauge)
                            ' The new control needs its own click handler and context menu; those
                            ' of the old gauge are not carried over.
                            Me.AssignRightClickEvent(.outputControl)
                            DirectCast(.outputControl, ucGauge).GaugeControl.Invalidate()
                            frm.outputControl.SaveTemplate()
                        End If
                    End With
                End If

            End Using
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.33", True)
        End Try
    End Sub

    Private Sub AddChart()
        Me.AddChartGaugeToTab(ChartsTab, frmChartGaugeAdd.ShowForTemplate(AppUtilities.ChartControlName))
    End Sub

    Private Sub ReplaceChartWithEdited(ByVal chart As ucChart)

        Try
            Me.StoreTabLayouts()
            Using frm As New ChartGaugePreferencesForm(chart)
                With frm

                    If .ShowDialog = DialogResult.OK Then
                        ' As with gauges, the edited chart is undocked from the preview and takes
                        ' the old chart's place.
                        .outputControl.Dock = DockStyle.None
                        .outputControl.Location = chart.Location
                        ' The preview was docked: Mono gives back the size it had before without a
                        ' resize, so the chart inside it is laid out at that size here.
                        .outputControl.PerformLayout()

                        If chart.ChartControl.Series(0).Points.Count = 0 Then
                            chart.ChartControl.Series(0).Points.Clear()
                        End If

                        ' The order is add then remove, as in ReplaceGaugeWithEdited, so PIDs
                        ' shared with the old chart stay registered.
                        chart.Parent.Controls.Add(.outputControl)
                        chart.Parent.Controls.Remove(chart)
                        Me.AssignRightClickEvent(.outputControl)
                        ' The new chart starts with an empty first series and is redrawn.
                        DirectCast(.outputControl, ucChart).ChartControl.Series(0).Points.Clear()
                        DirectCast(.outputControl, ucChart).ChartControl.Invalidate()
                        frm.outputControl.SaveTemplate()
                    End If

                End With
            End Using

        Catch ex As Exception
            AppUtilities.LogException(ex, "19.34", True)
        End Try

    End Sub

#End Region

#Region " Trouble Codes Methods "

    Private Sub OnDtcRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtcRefreshButton.Click
        ReadTroubleCodes()
    End Sub

    Private Sub ReadTroubleCodes()
        ' Without an open reader, nothing is read and the grid keeps its rows.
        If AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then
            Cursor.Current = Cursors.WaitCursor
            ' The previous status text is restored in Finally, so it comes back even when the read
            ' fails.
            Dim previousStatus As String = StatusText
            StatusText = "Checking DTC Data"
            Try
                Dim ret As List(Of PidCode)
                ' The reader is shared with the background O2 worker, so every request goes
                ' through a lock on it. The cache is cleared so codes are read fresh from the
                ' ECU. The monitor status since the codes were cleared gives the MIL and the code
                ' count.
                SyncLock AppUtilities.ActiveReader
                    With AppUtilities.ActiveReader
                        .ClearCache()
                        .RefreshMonitorStatus(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared)
                        ret = .ReadMalfunctionReports(ObdDevice.ScanCommand.Show_Trouble_Codes)
                    End With
                End SyncLock
                ' The grid is filled after the lock is released, so the reader is not held while
                ' the UI updates.
                FillTroubleCodeGrid(CurrentDtcGrid, ret)
            Catch ex As Exception
                AppUtilities.LogException(ex, "19.35", True)
            Finally
                StatusText = previousStatus
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub OnClearDtcClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtcClearButton.Click

        Try
            Using frm As New frmDTCClear
                ' Codes are cleared only after the confirmation dialog returns OK.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    SyncLock AppUtilities.ActiveReader
                        AppUtilities.ActiveReader.ClearTroubleCodes()
                    End SyncLock
                    ' Both lists are read again after clearing, so both grids and the tab icon
                    ' show what the ECU now reports.
                    ReadTroubleCodes()
                    ReadPendingTroubleCodes()
                End If
            End Using
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.36", True)
        End Try

    End Sub

    Private Sub OnPendingDtcRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PendingDtcRefreshButton.Click
        ReadPendingTroubleCodes()
    End Sub

    Private Sub ReadPendingTroubleCodes()
        If AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then
            Cursor.Current = Cursors.WaitCursor
            Dim previousStatus As String = StatusText
            StatusText = "Checking for pending DTCs"
            Try
                Dim ret As List(Of PidCode)
                SyncLock AppUtilities.ActiveReader
                    With AppUtilities.ActiveReader
                        .ClearCache()
                        ret = .ReadMalfunctionReports(ObdDevice.ScanCommand.Show_Pending_Trouble_Codes)
                    End With
                End SyncLock
                ' A Nothing result counts as no pending codes.
                If ret Is Nothing Then
                    Me.PendingDtcCountTextBox.Text = "0"
                Else
                    ' The count is converted to text implicitly.
                    Me.PendingDtcCountTextBox.Text = ret.Count
                End If
                FillTroubleCodeGrid(PendingDtcGrid, ret)
            Catch ex As Exception
                AppUtilities.LogException(ex, "19.37", False)
            Finally
                StatusText = previousStatus
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Grid.DataSource must be a DataTable with at least three columns. Each code fills all three
    ''' with its DTC_Code. A Nothing list leaves the table empty.
    ''' </summary>
    Private Sub FillTroubleCodeGrid(ByRef Grid As UltraGrid, ByRef Malf As List(Of PidCode))
        Dim dt As DataTable
        dt = Grid.DataSource
        dt.Rows.Clear()
        If Not Malf Is Nothing Then
            For Each m As PidCode In Malf
                dt.Rows.Add(New Object() {m.DTC_Code, m.DTC_Code, m.DTC_Code})
            Next
        End If
        ' The table is assigned back so the grid binds to the refreshed rows.
        Grid.DataSource = dt
        ' Both grids are checked whichever one was filled, so the tab shows the state of both
        ' lists. Current codes win: with 0 current and 2 pending rows, the tooltip reads "Pending
        ' Trouble Codes Found"; with none in either, the icon is removed.
        If CurrentDtcGrid.Rows.Count > 0 Then
            MainTabs.Tabs("TroubleCodes").Appearance.Image = My.Resources.AppImages.MIL_Status_Light_16
            MainTabs.Tabs("TroubleCodes").ToolTipText = "Trouble Codes Found"
        ElseIf PendingDtcGrid.Rows.Count > 0 Then
            MainTabs.Tabs("TroubleCodes").Appearance.Image = My.Resources.AppImages.MIL_Status_Light_16
            MainTabs.Tabs("TroubleCodes").ToolTipText = "Pending Trouble Codes Found"
        Else
            MainTabs.Tabs("TroubleCodes").Appearance.Image = Nothing
            MainTabs.Tabs("TroubleCodes").ToolTipText = "Trouble Codes"
        End If
    End Sub

    ''' <summary>
    ''' May be called from any thread. Off the window's thread, Invoke runs ApplyMilStatus on that
    ''' thread and waits for it.
    ''' </summary>
    Private Sub SetMilStatus(ByVal mil_on As Boolean, ByVal dtc_count As Byte)
        If Me.InvokeRequired Then
            Me.Invoke(New TroubleCodeHandler(AddressOf ApplyMilStatus), New Object() {mil_on, dtc_count})
        Else
            ApplyMilStatus(mil_on, dtc_count)
        End If
    End Sub

    ''' <summary>
    ''' Sets the lamp picture and its tooltip from mil_on and shows dtc_count as text. This must run
    ''' on the window's thread.
    ''' </summary>
    Private Sub ApplyMilStatus(ByVal mil_on As Boolean, ByVal dtc_count As Byte)
        If mil_on Then
            Me.TroubleCodesMilPicture.Image = My.Resources.AppImages.MIL_Status_Light_16
            ToolTipManager.SetUltraToolTip(TroubleCodesMilPicture, New UltraToolTipInfo("Malfunction Indicator Lamp is On", ToolTipImage.Warning, "MIL Status", DefaultableBoolean.True))
        Else
            Me.TroubleCodesMilPicture.Image = My.Resources.AppImages.BLANK_RAW_50_50
            ToolTipManager.SetUltraToolTip(TroubleCodesMilPicture, New UltraToolTipInfo("Malfunction Indicator Lamp is Off", ToolTipImage.Info, "MIL Status", DefaultableBoolean.True))
        End If
        Me.DtcCountTextBox.Text = dtc_count
    End Sub

#End Region

#Region " Miscellaneous Test Methods "

#Region " GRID Methods "

    ''' <summary>
    ''' Column 0 shows whether the test is supported. Column 1 shows "Yes" only when it is supported
    ''' and completedBy is False; callers pass the *_Not_Complete flags here. For example, supported
    ''' and not complete gives "Yes","No", and unsupported gives "No","N/A" whatever completedBy is.
    ''' </summary>
    Private Sub SetTestRowValues(ByRef row As UltraGridRow, ByVal supportedBy As Boolean, ByVal completedBy As Boolean)
        If supportedBy = True Then
            row.Cells(0).Value = "Yes"
            If completedBy = True Then
                row.Cells(1).Value = "No"
            Else
                row.Cells(1).Value = "Yes"
            End If
        Else
            row.Cells(0).Value = "No"
            row.Cells(1).Value = "N/A"
        End If
    End Sub

#End Region

#Region " Testing Tab Methods "

    ''' <summary>
    ''' Marshals to the window's thread the same way as SetMilStatus, since UpdateTestGrids writes
    ''' to grid rows.
    ''' </summary>
    Private Sub RefreshTestGrids(ByVal monitorId As Byte)
        If Me.InvokeRequired Then
            Me.Invoke(New PidByteHandler(AddressOf UpdateTestGrids), New Object() {monitorId})
        Else
            UpdateTestGrids(monitorId)
        End If
    End Sub

    ''' <summary>
    ''' Fills fixed rows from the reader's MonitorStatusPid for monitorId. ContinuousTestGrid needs
    ''' at least 3 rows and NonContinuousTestGrid at least 8, in the order written here. The reader
    ''' is not locked here.
    ''' </summary>
    Private Sub UpdateTestGrids(ByVal monitorId As Byte)
        With CType(AppUtilities.ActiveReader.GetMonitorStatus(monitorId), MonitorStatusPid)
            Me.SetTestRowValues(ContinuousTestGrid.Rows(0), .Misfire_Monitoring, .Misfire_Monitoring_Not_Complete)
            Me.SetTestRowValues(ContinuousTestGrid.Rows(1), .Fuel_System_Monitoring, .Fuel_System_Monitoring_Not_Complete)
            Me.SetTestRowValues(ContinuousTestGrid.Rows(2), .Components_Monitoring, .Components_Monitoring_Not_Complete)
            Me.ContinuousTestGrid.Refresh()

            Me.SetTestRowValues(NonContinuousTestGrid.Rows(0), .Catalyst_Monitoring, .Catalyst_Monitoring_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(1), .Heated_Catalyst_Monitoring, .Heated_Catalyst_Monitoring_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(2), .EVAP_System_Monitoring, .EVAP_System_Monitoring_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(3), .Secondary_Air_Monitoring, .Secondary_Air_Monitoring_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(4), .AC_Refrigerant_Monitoring, .AC_Refrigerant_Monitoring_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(5), .Oxygen_Sensor_Monitoring, .Oxygen_Sensor_Monitoring_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(6), .Oxygen_Sensor_Monitoring_Heater, .Oxygen_Sensor_Monitoring_Heater_Not_Complete)
            Me.SetTestRowValues(NonContinuousTestGrid.Rows(7), .Egr_Monitoring, .Egr_Monitoring_Not_Complete)
            Me.NonContinuousTestGrid.Refresh()
        End With
    End Sub

    Private Sub OnTestingRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestingRefreshButton.Click
        ApplyMonitorStatus()
    End Sub

    ''' <summary>
    ''' Returns True only when a supported monitor status of one of the two handled kinds was
    ''' dispatched. In every other case it returns False.
    ''' </summary>
    Private Function ApplyMonitorStatus() As Boolean

        ' Both a missing reader and a closed one skip all work.
        If Not (AppUtilities.ActiveReader Is Nothing OrElse Not AppUtilities.ActiveReader.IsOpen) Then
            ' IsNumeric turns away empty or non-numeric values. A numeric value outside 0-255
            ' makes Byte.Parse throw, and that is logged.
            If IsNumeric(MonitorStatusCombo.Value) Then
                Dim monitorStatus As Byte
                Try
                    monitorStatus = Byte.Parse(MonitorStatusCombo.Value)
                    If AppUtilities.ActiveReader.GetMonitorStatus(monitorStatus).IsSupported Then
                        ' The since-cleared status is refreshed inside ReadTroubleCodes along with
                        ' the codes, while the drive-cycle status only needs RequestMonitorStatus.
                        Select Case monitorStatus
                            Case ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared
                                ReadTroubleCodes()
                                Return True
                            Case ObdDevice.MonitorId.MonitorStatusThisDriveCycle
                                RequestMonitorStatus(monitorStatus)
                                Return True
                            Case Else
                                AppUtilities.LogMessage(String.Format("Invalid monitor status value '{0}'", monitorStatus), "19.38.1", True)
                        End Select
                    Else
                        MsgBox(String.Format("Monitor Status of '{0}' is not supported by this vehicle.", MonitorStatusCombo.Text))
                        ' The combo is reset only when the since-cleared status is supported.
                        ' Otherwise it keeps the unsupported choice.
                        If AppUtilities.ActiveReader.GetMonitorStatus(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared).IsSupported Then
                            MonitorStatusCombo.Value = 1
                            MonitorStatusCombo.CloseUp()
                        End If
                    End If
                Catch except As Exception
                    AppUtilities.LogException(except, "19.38.2", True)
                End Try
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Refreshes the reader's monitor status for selector under the reader lock, and only when the
    ''' reader is open.
    ''' </summary>
    Private Sub RequestMonitorStatus(ByVal selector As Byte)
        If Not AppUtilities.ActiveReader Is Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then
            SyncLock AppUtilities.ActiveReader
                AppUtilities.ActiveReader.RefreshMonitorStatus(selector)
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Setting MonitorStatusCombo.Value in code also raises this event, so resetting the combo to
    ''' 1 after an unsupported choice re-enters ApplyMonitorStatus with 1.
    ''' </summary>
    Private Sub OnMonitorStatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorStatusCombo.ValueChanged
        ApplyMonitorStatus()
    End Sub

#End Region

#Region " O2 Sensor Methods "

    Private Sub OnO2SensorReadClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles O2SensorTestReadButton.Click
        Me.ReadO2SensorResults()
    End Sub

    ''' <summary>
    ''' One button both starts and cancels the run: its text is "Read" while idle and "Cancel" while
    ''' the worker runs. The button is disabled while this handler runs and re-enabled in Finally,
    ''' which also runs on every Exit Sub.
    ''' </summary>
    Private Sub ReadO2SensorResults()

        Try

            O2SensorTestReadButton.Enabled = False

            If O2SensorTestReadButton.Text = "Read" Then

                If AppUtilities.ActiveReader Is Nothing Then
                    MsgBox("You must connect your scan tool to display oxygen sensor results.")
                    Exit Sub
                End If
                ' The tests are not run without a detected protocol or on the CAN protocols
                ' listed.
                Select Case AppUtilities.ActiveReader.OBD2Protocol

                    Case ObdDevice.ObdProtocol.None
                        MsgBox("This function cannot be performed with out a protocol detected.")
                        Exit Sub

                    Case ObdDevice.ObdProtocol.CAN11_500, ObdDevice.ObdProtocol.CAN29_500, ObdDevice.ObdProtocol.CAN11_250, ObdDevice.ObdProtocol.CAN29_250
                        MsgBox("CAN protocols are not currently supported by this function.  Please check next release for CAN support.  Sorry for the inconvenience.")
                        Exit Sub

                End Select

                If O2SensorCombo.SelectedIndex >= 0 Then

                    Dim proceed As Boolean

                    SyncLock AppUtilities.ActiveReader
                        ' The since-cleared monitor status is read fresh, so the support and
                        ' completion flags checked next are current.
                        AppUtilities.ActiveReader.ReadPid(AppUtilities.ActiveReader.GetMonitorStatus(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared), ObdDevice.ScanCommand.RequestCurrentDiagnosticData, 0)
                    End SyncLock

                    proceed = False
                    ' proceed becomes True without asking only when O2 monitoring is supported and
                    ' complete. Otherwise the user is asked, and only a Yes answer continues.
                    With CType(AppUtilities.ActiveReader.GetMonitorStatus(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared), MonitorStatusPid)

                        If Not (.Oxygen_Sensor_Monitoring) Then
                            proceed = (MsgBox("ECU reports that O2 Sensor testing is not supported.  Do you wish to continue?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Yes)
                        ElseIf .Oxygen_Sensor_Monitoring_Not_Complete Then
                            proceed = (MsgBox("ECU reports that O2 Sensor testing is not complete.  Do you wish to continue?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Yes)
                        Else
                            proceed = True
                        End If
                    End With

                    If proceed Then

                        Dim supportedTests As Boolean()

                        SyncLock AppUtilities.ActiveReader
                            supportedTests = AppUtilities.ActiveReader.ReadSupportedO2Tests(O2SensorCombo.Value)
                        End SyncLock

                        proceed = False
                        ' At least 10 flags are needed to fill the 10 test rows. A shorter or
                        ' missing array leaves proceed False, which leads to the prompt below.
                        If (supportedTests IsNot Nothing) AndAlso (supportedTests.Length > 9) Then
                            For i As Integer = 0 To 9
                                O2SensorsGrid.Rows(i).Cells("Supported").Value = supportedTests(i)
                                ' proceed ends True if the ECU reports any test as supported.
                                proceed = proceed Or supportedTests(i)
                            Next
                        End If

                        ' When no test is reported as supported, the user may mark all ten rows as
                        ' supported and go on.
                        If Not (proceed) Then
                            proceed = (MsgBox("ECU does not respond to request for supported Tests.  Do you wish to select all Tests and continue?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Yes)

                            If proceed Then
                                For i As Integer = 0 To 9
                                    O2SensorsGrid.Rows(i).Cells("Supported").Value = True
                                Next
                            End If
                        End If

                        ' The run starts only if LoggingWorker is idle. When it is busy, nothing
                        ' starts and the button stays "Read".
                        If (proceed) AndAlso CanReadO2Sensors() Then
                            AddHandler LoggingWorker.DoWork, AddressOf OnO2WorkDoWork
                            AddHandler LoggingWorker.RunWorkerCompleted, AddressOf OnO2WorkCompleted

                            ' RunO2SensorTests checks this status before each test, so changing it
                            ' stops the remaining tests.
                            ProgramStatus = AppUtilities.AppState.O2SensorTesting
                            ShowBusyStatus(True)
                            LoggingWorker.RunWorkerAsync()
                            Me.O2SensorTestReadButton.Text = "Cancel"
                        End If
                    End If
                Else
                    MsgBox("You must select test results for an oxygen sensor.")
                    Exit Sub
                End If

            Else
                ' Cancel only sets CancellationPending; the worker stops before its next test, and
                ' OnO2WorkCompleted puts the button text back.
                LoggingWorker.CancelAsync()
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.39", True)
        Finally
            O2SensorTestReadButton.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker's thread, and any exception from the tests is logged here.
    ''' </summary>
    Private Sub OnO2WorkDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            RunO2SensorTests(CType(sender, BackgroundWorker), e)
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.40", True)
        End Try
    End Sub

    Private Sub OnO2WorkCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            ' The worker is shared with the quarter mile and the dyno, so this run's handlers go.
            RemoveHandler LoggingWorker.DoWork, AddressOf OnO2WorkDoWork
            RemoveHandler LoggingWorker.RunWorkerCompleted, AddressOf OnO2WorkCompleted
            ' The program returns to Ready; the button text is reset in Finally even if detaching
            ' fails.
            ProgramStatus = AppUtilities.AppState.Ready
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.41", True)
        Finally
            Me.O2SensorTestReadButton.Text = "Read"
        End Try

    End Sub

    ''' <summary>
    ''' Tests 1 to 10 fill grid rows 0 to 9. A row not marked Supported is skipped, and its cells
    ''' keep what they held.
    ''' </summary>
    Private Sub RunO2SensorTests(ByVal bw As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try
            Cursor.Current = Cursors.WaitCursor

            For index As Byte = 1 To 10

                ' Cancellation or a status change skips every remaining test. The loop still runs
                ' to its end, but does nothing more.
                If (ProgramStatus = AppUtilities.AppState.O2SensorTesting) AndAlso Not bw.CancellationPending Then

                    ' The grid and the sensor list are read on the window's thread, outside the
                    ' reader's lock, and written there through SetGridCellText.
                    Dim row As UltraGridRow = CType(Me.Invoke(New Func(Of Integer, UltraGridRow)(Function(i) O2SensorsGrid.Rows(i)), index - 1), UltraGridRow)

                    If CBool(Me.Invoke(New Func(Of Object)(Function() row.Cells("Supported").Value))) Then
                        Dim o2Sensor As ObdDevice.TestResult
                        Dim sensor As Object = Me.Invoke(New Func(Of Object)(Function() O2SensorCombo.Value))

                        SyncLock AppUtilities.ActiveReader
                            o2Sensor = AppUtilities.ActiveReader.ReadO2SensorTest(index, sensor)
                        End SyncLock

                        ' A reply without a unit shows an empty value and "NA" limits.
                        If (o2Sensor.Value_Unit IsNot Nothing) AndAlso (o2Sensor.Value_Unit.Length > 0) Then
                            Me.SetGridCellText(row.Cells("Value"), CStr(o2Sensor.Value_Frame))
                            ' Limits of 0 and 0 show only the unit. Otherwise the cell reads "min
                            ' / max unit"; for example, limits 1 and 5 with unit V give "1 / 5 V".
                            If (o2Sensor.Test_Min_Val = 0D) And (o2Sensor.Test_Max_Val = 0D) Then
                                Me.SetGridCellText(row.Cells("MinMaxLimits"), o2Sensor.Value_Unit)
                            Else
                                Me.SetGridCellText(row.Cells("MinMaxLimits"), String.Format("{0} / {1} {2}", o2Sensor.Test_Min_Val, o2Sensor.Test_Max_Val, o2Sensor.Value_Unit))
                            End If

                        Else
                            Me.SetGridCellText(row.Cells("Value"), "")
                            Me.SetGridCellText(row.Cells("MinMaxLimits"), "NA")
                        End If

                    End If

                End If

            Next

            ' Setting e.Cancel marks the run as cancelled in the completed event's arguments.
            If bw.CancellationPending Then
                e.Cancel = True
            End If

        Catch ex As Exception
            AppUtilities.LogException(ex, "19.42", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Lists only the sensors marked present, with Number as the item value and ShortName as its
    ''' text. That value is what ReadSupportedO2Tests and ReadO2SensorTest receive. A reader with no
    ''' sensor table leaves the combo empty.
    ''' </summary>
    Private Sub LoadO2SensorList()

        Try
            O2SensorCombo.Items.Clear()
            ' Items.Clear removes the entries, and Clear empties the combo's current value and
            ' text as well.
            O2SensorCombo.Clear()

            If AppUtilities.ActiveReader.O2Sensors IsNot Nothing Then
                For Each sensor As OxygenSensor In AppUtilities.ActiveReader.O2Sensors.Values
                    If sensor.IsPresent Then
                        Me.O2SensorCombo.Items.Add(sensor.Number, sensor.ShortName)
                    End If
                Next
            End If

        Catch ex As Exception
            AppUtilities.LogException(ex, "19.43", True)
        End Try

    End Sub

    ''' <summary>
    ''' True when the tests can be read now: the worker they run on is not busy with a quarter-mile
    ''' or dyno run.
    ''' </summary>
    Private Function CanReadO2Sensors() As Boolean
        Return Not LoggingWorker.IsBusy
    End Function

    ''' <summary>
    ''' Shows the status bar busy while a run goes on; the next program status shown puts its plain
    ''' text back.
    ''' </summary>
    Private Sub ShowBusyStatus(ByVal _Busy As Boolean)
        If _Busy Then
            StatusBar.Panels("ProgramStatus").Style = UltraWinStatusBar.PanelStyle.Marquee
            StatusBar.Panels("ProgramStatus").MarqueeInfo.Start()
        End If
    End Sub

    Private Sub OnFreezeFrameReadClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreezeFrameReadButton.Click
        ReadFreezeFrame()
    End Sub

    ''' <summary>
    ''' Reads the freeze frame of the number chosen: the code that stored it, then each supported
    ''' PID the frame holds into the grid. A frame the ECU does not hold shows NO DATA and no rows.
    ''' </summary>
    Private Sub ReadFreezeFrame()
        If AppUtilities.ActiveReader IsNot Nothing AndAlso AppUtilities.ActiveReader.IsOpen Then
            Cursor.Current = Cursors.WaitCursor
            Try
                ' The editor value must fit in a Byte, otherwise CByte throws and the exception is
                ' logged.
                Dim frame As Byte = CByte(FreezeFrameNumberEditor.Value)
                ' The grid is bound to a DataTable whose first three columns take the PID, its
                ' name and its value text.
                Dim table As DataTable = FreezeFrameGrid.DataSource
                table.Rows.Clear()
                SyncLock AppUtilities.ActiveReader
                    With AppUtilities.ActiveReader
                        ' The reply to PID $02 for this frame is shown as the frame's stored code.
                        FreezeFrameDtcLabel.Text = .ReadPid(.PIDs(2), ObdDevice.ScanCommand.Request_Freeze_Frame_Data, frame)
                        For Each request As ObdRequest In .PIDs.Values
                            ' PID $01 is no part of a freeze frame and $02 was read above.
                            If request.IsSupported AndAlso request.PID > 2 AndAlso _
                               .ReadPid(request, ObdDevice.ScanCommand.Request_Freeze_Frame_Data, frame) <> "NO DATA" Then
                                ' A row is added only when the frame returned data for that PID,
                                ' so unsupported PIDs and PIDs the frame lacks add no rows. The
                                ' reader stays locked for the whole loop.
                                table.Rows.Add(request.PID, request.PIDName, PidValueText(request))
                            End If
                        Next
                    End With
                End SyncLock
            Catch ex As Exception
                AppUtilities.LogException(ex, "19.44", True)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub OnFreezeFramePrintClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreezeFramePrintButton.Click
        ' Previews the grid as it is laid out on screen, using a new print document each time.
        FreezeFrameGrid.PrintPreview(FreezeFrameGrid.DisplayLayout, New Printing.PrintDocument)
    End Sub

#End Region

#End Region

End Class
