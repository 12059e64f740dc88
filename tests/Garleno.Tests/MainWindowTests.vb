Imports System.Collections.Specialized
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The main window's jobs from the program's start, driven through its menus as a user would,
''' against the OBD device stand-in (an ELM327 and a mOByDic adapter on ports of the tests' own,
''' a car supporting 24 PIDs with stored codes P0133 and P0171 and pending code P0300).
''' </summary>
<Collection("OBD device stand-in")>
Public Class MainWindowTests
    Implements IClassFixture(Of DeviceStandIn)

    ''' <summary>
    ''' The device fixture, shared by every test of this class; its ElmPort and MobydicPort are the
    ''' serial ports the reader settings below name.
    ''' </summary>
    Private ReadOnly mDevice As DeviceStandIn

    ''' <summary>Each test starts with the settings of a new user, who has kept no gauges or charts.</summary>
    Public Sub New(ByVal _Device As DeviceStandIn)
        mDevice = _Device
        ' Settings is the program's shared default settings object, so resetting it here drops
        ' whatever an earlier test or its Exit saved, before frmMain reads it at start.
        Settings.Reset()
        ' Saved layouts (the gauges placed on the Gauges tab) live in this data folder, not in
        ' Settings; deleting it keeps the gauge that ExitSavesTheSessionForTheNextStart saves out
        ' of later tests.
        If Directory.Exists(AppUtilities.GetDataPath("Layouts")) Then Directory.Delete(AppUtilities.GetDataPath("Layouts"), True)
    End Sub

    ''' <summary>
    ''' The same object the program reads, so values set here before a ProgramWindow is made are the
    ''' ones the window starts with.
    ''' </summary>
    Private Shared ReadOnly Property Settings As Global.Garleno.My.MySettings
        Get
            Return Global.Garleno.My.MySettings.Default
        End Get
    End Property

    ''' <summary>The ELM reader as an earlier session's reader settings saved it.</summary>
    Private Sub ChooseElmReader()
        ' The reader key plus "Name=Value" entries, here only the port; with these saved, Connect
        ' opens the reader without showing Reader Settings.
        Settings.ReaderKey = "ELM"
        Settings.ReaderSettings = New StringCollection From {"PortName=" & mDevice.ElmPort}
    End Sub

    ''' <summary>
    ''' Reads the Main tab grid's bound DataTable on the window's thread and maps each PID to its
    ''' Selected tick; ToDictionary throws on a repeated PID, so a doubled row fails the caller.
    ''' </summary>
    Private Shared Function PidRows(ByVal program As ProgramWindow) As Dictionary(Of Short, Boolean)
        Return program.Run(Function() DirectCast(program.Window.MainPidGrid.DataSource, DataTable).Rows.Cast(Of DataRow).
                               ToDictionary(Function(row) CShort(row("PID")), Function(row) CBool(row("Selected"))))
    End Function

    ''' <summary>
    ''' Tab keys in tab order, with hidden tabs left out; the tabs are walked by index inside Run
    ''' because the tab control belongs to the window's thread.
    ''' </summary>
    Private Shared Function VisibleTabs(ByVal program As ProgramWindow) As String()
        Return program.Run(Function() Enumerable.Range(0, program.Window.MainTabs.Tabs.Count).Select(Function(i) program.Window.MainTabs.Tabs(i)).
                               Where(Function(tab) tab.Visible).Select(Function(tab) tab.Key).ToArray())
    End Function

    <Fact>
    Public Sub StartShowsTheMainTabWithTheLastSessionsSettings()
        ' Set before the window exists, because frmMain takes its size, location and options from
        ' Settings while it loads.
        Settings.frmMainSize = New Size(900, 700)
        Settings.frmMainLocation = New Point(30, 40)
        Settings.MeasurementType = 1
        Settings.ShowUnitsOfMeasure = False
        Settings.DataLogTimeStamp = 3
        ' The log's length before this start, so only the lines this start appends are searched
        ' below.
        Dim logStart As Long = New FileInfo(AppUtilities.LogWriter.LogFileName).Length

        Using program As New ProgramWindow
            Assert.Equal({"Main"}, VisibleTabs(program))
            ' Rectangle(x, y, width, height) joins the saved location (30, 40) and size (900,
            ' 700).
            Assert.Equal(New Rectangle(30, 40, 900, 700), program.Run(Function() program.Window.Bounds))
            With program.Window.ToolbarsManager
                ' Assert.Equal on values typed Object compares their types as well: the
                ' measurement combo holds a Byte and the time stamp combo a Short, so CByte(1) and
                ' 3S must match those types and not just the numbers.
                Assert.Equal(CByte(1), DirectCast(.Tools("mnuMeasurement"), ComboBoxTool).Value)
                Assert.False(DirectCast(.Tools("mnuShowUnits"), StateButtonTool).Checked)
                Assert.Equal(3S, DirectCast(.Tools("mnuDataLogTimeStamp"), ComboBoxTool).Value)
                Assert.True(.Tools("mnuConnect").SharedProps.Enabled)
                Assert.False(.Tools("mnuDisconnect").SharedProps.Enabled)
            End With
            ' Only the main form is open, so the start showed no dialog needing an answer.
            Assert.Equal(1, program.Run(Function() Application.OpenForms.Count))
        End Using

        ' Read after the window is disposed; setting Position skips what earlier runs wrote.
        Using log As New FileStream(AppUtilities.LogWriter.LogFileName, FileMode.Open, FileAccess.Read)
            log.Position = logStart
            Dim entries As String = New StreamReader(log).ReadToEnd
            Assert.Contains("Location: 19.5", entries)
            Assert.Contains("No valid licence is installed.", entries)
        End Using
    End Sub

    <Fact>
    Public Sub ReaderSettingsDetectTheAdapterAndSaveIt()
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuReaderSettings")
            Dim dialog As ReaderSettingsForm = program.Dialog(Of ReaderSettingsForm)()
            program.Run(Sub()
                            ' The mOByDic reader pointed at the ELM adapter's port: detection must
                            ' report that nothing answered rather than name the wrong adapter.
                            dialog.cboReader.SelectedItem = "mOByDic"
                            dialog.cboPort.Text = mDevice.ElmPort
                        End Sub)
            ' Detect probes the chosen reader on the port and writes what it found into
            ' txtDetected.
            program.Click(dialog.btnDetect)
            Assert.Equal("No mOByDic reader answered on " & mDevice.ElmPort & ".", program.Run(Function() dialog.txtDetected.Text))

            ' Same port, now with the reader that is attached there, which detects the ELM327.
            program.Run(Sub() dialog.cboReader.SelectedItem = "ELM")
            program.Click(dialog.btnDetect)
            Assert.StartsWith("Name: ELM327", program.Run(Function() dialog.txtDetected.Text))
            ' OK saves the choice to Settings and makes that reader the active one, as the asserts
            ' below read back.
            program.Click(dialog.btnOK)

            Assert.Equal("ELM", Settings.ReaderKey)
            Assert.Contains("PortName=" & mDevice.ElmPort, Settings.ReaderSettings.Cast(Of String))
            Assert.IsType(Of ElmAdapter)(AppUtilities.ActiveReader)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectAsksForTheReaderListsTheSupportedPidsAndReadsCodesThenDisconnects()
        ' PID 12 ticked as an earlier session would have left it; AutoCheckDTCs makes Connect read
        ' the trouble codes too.
        Settings.PIDsSelected = New StringCollection From {"12"}
        Settings.AutoCheckDTCs = True

        Using program As New ProgramWindow
            ' With no reader saved, Connect first opens Reader Settings; Dialog waits until it is
            ' up.
            program.ClickTool("mnuFile", "mnuConnect")
            Dim dialog As ReaderSettingsForm = program.Dialog(Of ReaderSettingsForm)()
            program.Run(Sub()
                            dialog.cboReader.SelectedItem = "mOByDic"
                            dialog.cboPort.Text = mDevice.MobydicPort
                        End Sub)
            program.Click(dialog.btnOK)

            Assert.StartsWith("Connected: mOByDic", program.Run(Function() program.Window.ProgramStatusText))
            Dim pids As Dictionary(Of Short, Boolean) = PidRows(program)
            ' One row for each of the 24 PIDs the fixture's car supports, with only the saved PID
            ' 12 ticked.
            Assert.Equal(24, pids.Count)
            Assert.True(pids(12))
            Assert.False(pids(13))
            ' The two stored codes (P0133, P0171) fill the current codes grid; the one pending
            ' code (P0300) is only counted.
            Assert.Equal(2, program.Run(Function() program.Window.CurrentDtcGrid.Rows.Count))
            Assert.Equal("1", program.Run(Function() program.Window.PendingDtcCountTextBox.Text))
            ' Connect stays disabled while a reader is connected.
            Assert.False(program.Window.ToolbarsManager.Tools("mnuConnect").SharedProps.Enabled)

            ' Disconnect closes the reader's port and returns the status to Ready.
            program.ClickTool("mnuFile", "mnuDisconnect")
            Assert.Equal("Ready", program.Run(Function() program.Window.ProgramStatusText))
            Assert.False(AppUtilities.ActiveReader.IsOpen)
            Assert.True(program.Window.ToolbarsManager.Tools("mnuConnect").SharedProps.Enabled)
            Assert.Equal(1, program.Run(Function() Application.OpenForms.Count))
        End Using
    End Sub

    <Fact>
    Public Sub AReaderThatDoesNotAnswerIsReportedAndLeftClosed()
        ' The mOByDic reader set on the ELM port, so the connect attempt gets no answer.
        Settings.ReaderKey = "mOByDic"
        Settings.ReaderSettings = New StringCollection From {"PortName=" & mDevice.ElmPort}
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            ' Answer returns the message box's title and texts joined by " | " and dismisses it
            ' with OK.
            Assert.Contains("Could not connect to the mOByDic reader.", program.Answer(DialogResult.OK))
            Assert.Equal("Ready", program.Run(Function() program.Window.ProgramStatusText))
            ' Both menu items are back as before Connect, since the reader was left closed.
            Assert.True(program.Window.ToolbarsManager.Tools("mnuConnect").SharedProps.Enabled)
            Assert.False(program.Window.ToolbarsManager.Tools("mnuDisconnect").SharedProps.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub GarlenoOnlineOpensFromTheFileMenu()
        Using program As New ProgramWindow
            ' The form this item opens is answered with Cancel; a single open form afterwards
            ' shows it closed and left nothing behind.
            program.ClickTool("mnuFile", "mnuGarlenoOnline")
            program.Dialog(Of MidaToForm)()
            program.Answer(DialogResult.Cancel)
            Assert.Equal(1, program.Run(Function() Application.OpenForms.Count))
        End Using
    End Sub

    <Fact>
    Public Sub TerminalShowsTheAdapterAndAnswersATypedCommand()
        ' Saved ELM settings, so Connect below opens the reader without a dialog.
        ChooseElmReader()
        Using program As New ProgramWindow
            ' The Terminal view is opened before Connect so that it records the adapter's
            ' initialization.
            program.ClickTool("mnuView", "mnuViewTerminal")
            program.ClickTool("mnuFile", "mnuConnect")
            ' Mode 01, PID $0D: current vehicle speed.
            program.Run(Sub() program.Window.TerminalSendTextBox.Text = "01 0D")
            program.Click(program.Window.TerminalSendButton)

            Dim shown As String = program.Run(Function() program.Window.TerminalTextBox.Text)
            Assert.Contains("Initializing", shown)
            ' The terminal marks sent bytes with "> " and replies with "< ", writing each byte as
            ' $XX; a mode 01 answer starts with $41 (the mode plus $40), repeats the PID and here
            ' carries one speed byte.
            Assert.Matches("> \$01 \$0D\s*" & vbCrLf & "< .*\$41 \$0D \$[0-9A-F]{2}", shown)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsTakeEffectAndAreSaved()
        Using program As New ProgramWindow
            ' Each option is picked from its menu as a user would; the Settings asserts below show
            ' every choice was stored while the window is still open.
            program.ChooseTool("mnuOptions", "mnuMeasurement", "Standard")
            program.ClickTool("mnuOptions", "mnuShowUnits")
            program.ChooseTool("mnuOptions", "mnuToolDisplayStyle", "Text Only")
            program.ClickTool("mnuOptions", "mnuAutoConnect")
            program.ClickTool("mnuOptions", "mnuAutoCheckDTCs")
            program.ChooseTool("mnuDataLog", "mnuDataLogTimeStamp", "File Time")
            program.ClickTool("mnuView", "mnuViewDataLog")

            ' "Standard" is stored as 1, "Text Only" as 2 and "File Time" as 1.
            Assert.Equal(CByte(1), Settings.MeasurementType)
            ' Show Units and the two Auto items are toggles, so the single clicks above flip them
            ' from a new user's values.
            Assert.False(Settings.ShowUnitsOfMeasure)
            Assert.Equal(2, Settings.ToolDisplayStyle)
            ' Every toolbar except the main menu bar takes the chosen display style.
            Assert.True(program.Window.ToolbarsManager.Toolbars.Where(Function(t) Not t.IsMainMenuBar).
                            All(Function(t) t.Settings.ToolDisplayStyle = ToolDisplayStyle.TextOnlyAlways))
            Assert.True(Settings.AutoConnect)
            Assert.True(Settings.AutoCheckDTCs)
            Assert.Equal(1S, Settings.DataLogTimeStamp)
            ' The Data Log tab's own time stamp combo follows the menu choice.
            Assert.Equal(1S, program.Run(Function() program.Window.DataLogTimeStampCombo.Value))
            ' Viewing the Data Log shows its tab after Main and selects it.
            Assert.Equal({"Main", "DataLog"}, VisibleTabs(program))
            Assert.Equal("DataLog", program.Run(Function() program.Window.MainTabs.SelectedTab.Key))

            ' A second click on the same item hides the tab again.
            program.ClickTool("mnuView", "mnuViewDataLog")
            Assert.Equal({"Main"}, VisibleTabs(program))
        End Using
    End Sub

    <Fact>
    Public Sub ExitSavesTheSessionForTheNextStart()
        ' ELM reader saved, so Connect needs no dialog and the grid has rows to tick.
        ChooseElmReader()
        Using program As New ProgramWindow
            program.ClickTool("mnuFile", "mnuConnect")
            program.Run(Sub()
                            program.Window.Bounds = New Rectangle(50, 60, 800, 600)
                            ' PID 13 is ticked straight in the grid's DataTable; a new user has no
                            ' other PID ticked, so the saved list below holds only "13".
                            DirectCast(program.Window.MainPidGrid.DataSource, DataTable).Select("PID = 13")(0)("Selected") = True
                            ' A gauge loaded from its template and placed on the Gauges tab, to be
                            ' saved with the layout.
                            Dim gauge As New ucGauge
                            gauge.LoadTemplate(AppUtilities.GetDataPath(AppUtilities.TemplatesFolder, "EngineSpeed.dmt"))
                            gauge.Location = New Point(40, 60)
                            program.Window.GaugesTab.Controls.Add(gauge)
                        End Sub)
            ' Exit saves the window size, the ticked PIDs and the gauge layout; the Using then
            ' disposes a window that has already closed.
            program.ClickTool("mnuFile", "mnuExit")
        End Using
        Assert.Equal(New Size(800, 600), Settings.frmMainSize)
        Assert.Equal({"13"}, Settings.PIDsSelected.Cast(Of String))

        ' Reload reads back what Exit stored, so the second start depends on the saved values
        ' rather than on this process's settings object.
        Settings.Reload()
        Using program As New ProgramWindow
            Assert.Equal(New Rectangle(50, 60, 800, 600), program.Run(Function() program.Window.Bounds))
            ' Single: exactly one gauge came back from the saved layout.
            Dim gauge As ucGauge = program.Run(Function() program.Window.GaugesTab.Controls.OfType(Of ucGauge).Single)
            Assert.Equal(New Point(40, 60), program.Run(Function() gauge.Location))
            ' The gauge keeps its template's PID list, 12 only.
            Assert.Equal({12S}, gauge.PIDsList)
            ' The grid is filled only on connect, so the saved tick on PID 13 can be checked only
            ' after it.
            program.ClickTool("mnuFile", "mnuConnect")
            Assert.True(PidRows(program)(13))
        End Using
    End Sub

End Class
