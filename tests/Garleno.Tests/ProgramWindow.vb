Imports System.Threading
Imports System.Windows.Forms

' Mono's Windows Forms does not bear windows on two threads at once: the tests that open forms on
' their own thread and those that run the program's window on its thread take turns.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the main window as the program does (a new frmMain in Application.Run on an STA thread of
''' its own, after a fresh program's start state: no readers registered) for a test to drive it as
''' a user would. Tools are clicked through the menu bar's items, controls on the window's thread;
''' a click that opens a modal dialog returns once the dialog is up, and the test reads and answers
''' it (Answer records its texts in Dialogs). Disposing closes the window as File > Exit does; the
''' reader is closed when the window has closed, as the end of the process would.
''' </summary>
Friend Class ProgramWindow
    Implements IDisposable

    Private Const WaitLimitMs As Integer = 60000

    Private mWindow As frmMain
    Private ReadOnly mThread As Thread
    ''' <summary>Actions handed to the window's thread and not yet finished.</summary>
    Private mPending As Integer

    ''' <summary>The texts of the dialogs answered, in order: title and the texts shown on it.</summary>
    Friend ReadOnly Dialogs As New List(Of String)
    ''' <summary>The dialogs given their result (they close once their caller goes on), kept by the test's thread.</summary>
    Private ReadOnly mAnswered As New List(Of Form)

    Friend Sub New()
        AppUtilities._readersByKey.Clear()
        AppUtilities.ProgramState = AppUtilities.AppState.Loading
        mPending = 1
        mThread = New Thread(AddressOf RunProgram)
        mThread.SetApartmentState(ApartmentState.STA)
        mThread.IsBackground = True
        mThread.Start()
        WaitIdle()
    End Sub

    Friend ReadOnly Property Window As frmMain
        Get
            Return mWindow
        End Get
    End Property

    Private Sub RunProgram()
        Dim window As New frmMain
        ' Mono's WindowsFormsSynchronizationContext posts through one control of its own, made on the
        ' first window thread of the process: each test's window takes its place, so a background
        ' worker's completion comes back to the window that started the worker.
        AddHandler window.HandleCreated, Sub() GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, window)
        AddHandler window.Shown, Sub() Interlocked.Decrement(mPending)
        AddHandler window.FormClosed, AddressOf CloseReaders
        mWindow = window
        Application.Run(window)
    End Sub

    ''' <summary>Runs f on the window's thread and returns its result.</summary>
    Friend Function Run(Of T)(ByVal f As Func(Of T)) As T
        Return DirectCast(WaitForWindow().Invoke(f), T)
    End Function

    Friend Sub Run(ByVal action As Action)
        WaitForWindow().Invoke(action)
    End Sub

    ''' <summary>
    ''' Hands action to the window's thread and waits until it has finished or has opened a modal
    ''' dialog.
    ''' </summary>
    Friend Sub Post(ByVal action As Action)
        Interlocked.Increment(mPending)
        WaitForWindow().BeginInvoke(Sub()
                                        Try
                                            action()
                                        Finally
                                            Interlocked.Decrement(mPending)
                                        End Try
                                    End Sub)
        WaitIdle()
    End Sub

    ''' <summary>Clicks the tool of toolKey in the menu of menuKey on the menu bar.</summary>
    Friend Sub ClickTool(ByVal menuKey As String, ByVal toolKey As String)
        Post(Sub() MenuItem(menuKey, toolKey).PerformClick())
    End Sub

    ''' <summary>Picks the entry shown as text in the option list of comboKey in the menu of menuKey.</summary>
    Friend Sub ChooseTool(ByVal menuKey As String, ByVal comboKey As String, ByVal text As String)
        Post(Sub() MenuItem(menuKey, comboKey).DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = text).PerformClick())
    End Sub

    Private Function MenuItem(ByVal menuKey As String, ByVal toolKey As String) As ToolStripMenuItem
        Dim tools As Infragistics.Win.UltraWinToolbars.RootToolsCollection = mWindow.ToolbarsManager.Tools
        Dim menu As ToolStripMenuItem = mWindow.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = tools(menuKey).SharedProps.Caption)
        Return menu.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = tools(toolKey).SharedProps.Caption)
    End Function

    ''' <summary>Clicks a button of the window or of a dialog.</summary>
    Friend Sub Click(ByVal button As Button)
        If button.DialogResult <> DialogResult.None Then mAnswered.Add(Run(Function() button.FindForm()))
        Post(Sub() button.PerformClick())
    End Sub

    ''' <summary>The modal dialog of type T that is open now (the newest, on top), waited for.</summary>
    Friend Function Dialog(Of T As Form)() As T
        Dim found As T = Nothing
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(WaitLimitMs)
        Do
            found = Run(Function() Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f IsNot mWindow AndAlso f.Visible AndAlso Not mAnswered.Contains(f)))
            If found IsNot Nothing Then Return found
            Assert.True(DateTime.Now < limit, "No " & GetType(T).Name & " was opened.")
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Records the texts of the open dialog and closes it with result.</summary>
    Friend Function Answer(ByVal result As DialogResult) As String
        Dim shown As Form = Dialog(Of Form)()
        Dim text As String = Run(Function() String.Join(" | ", Texts(shown)))
        Dialogs.Add(text)
        mAnswered.Add(shown)
        Post(Sub() shown.DialogResult = result)
        Return text
    End Function

    Private Shared Function Texts(ByVal control As Control) As IEnumerable(Of String)
        Dim own As IEnumerable(Of String) = If(String.IsNullOrEmpty(control.Text), New String() {}, {control.Text})
        ' Mono's message box (MsgBox) draws its message itself.
        Dim message As Reflection.FieldInfo = control.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If message IsNot Nothing Then own = own.Concat({CStr(message.GetValue(control))})
        Return own.Concat(control.Controls.Cast(Of Control).SelectMany(Function(c) Texts(c)))
    End Function

    ''' <summary>Waits until the handed actions have finished, a modal dialog is open or the window has closed.</summary>
    Friend Sub WaitIdle()
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(WaitLimitMs)
        While Thread.VolatileRead(mPending) > 0 AndAlso mThread.IsAlive AndAlso Not DialogOpen()
            Assert.True(DateTime.Now < limit, "The window did not finish its work.")
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Looks at the open forms from the test's thread, as they may change meanwhile. A dialog
    ''' given its result is closing.
    ''' </summary>
    Private Function DialogOpen() As Boolean
        Try
            Return Application.OpenForms.Cast(Of Form).ToArray().Any(Function(f) f IsNot mWindow AndAlso f.Modal AndAlso f.Visible AndAlso Not mAnswered.Contains(f))
        Catch ex As InvalidOperationException
            Return False
        End Try
    End Function

    Private Function WaitForWindow() As Form
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(WaitLimitMs)
        While mWindow Is Nothing OrElse Not mWindow.IsHandleCreated
            Assert.True(DateTime.Now < limit, "The window did not open.")
            Thread.Sleep(50)
        End While
        Return mWindow
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mWindow IsNot Nothing AndAlso mWindow.IsHandleCreated AndAlso Not mWindow.IsDisposed Then
            Run(Sub()
                    For Each open As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot mWindow).ToList
                        open.Close()
                    Next
                End Sub)
            mWindow.BeginInvoke(Sub() mWindow.Close())
        End If
        mThread.Join(WaitLimitMs)
        ' Closing leaves the program's state at Closing, which silences the log; the process ends there.
        AppUtilities.ProgramState = AppUtilities.AppState.Loading
    End Sub

    ''' <summary>The end of the program's process closes the reader's port.</summary>
    Private Sub CloseReaders(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        For Each reader As ObdDevice In AppUtilities._readersByKey.Values
            If reader.IsOpen Then reader.Close()
        Next
    End Sub

End Class
