Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Garleno Online (MidaToForm, UploadClient) against the web service stand-in (stubs/GarlenoService),
''' started for each test on a free loopback port that the MidaTo setting GarlenoWSUrl points at.
''' </summary>
Public Class GarlenoOnlineTests
    Implements IDisposable

    ''' <summary>
    ''' A new folder under the temp path for each test class instance, named by a GUID without
    ''' hyphens, holds the service's Uploads and Packages folders; Dispose deletes it with all its
    ''' contents.
    ''' </summary>
    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "garleno-online-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly mService As GarlenoService.GarlenoService

    Public Sub New()
        ' Port 0 lets the system pick an unused loopback port; the listener is stopped at once so
        ' the service can bind the same number.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        mService = New GarlenoService.GarlenoService(port, Path.Combine(mFolder, "Uploads"), Path.Combine(mFolder, "Packages"))
        mService.Start()
        ' Pointing GarlenoWSUrl at that port makes the window's and UploadClient's calls in these
        ' tests reach the service started above.
        MidaTo.My.MySettings.Default("GarlenoWSUrl") = String.Format("http://127.0.0.1:{0}/GarlenoWS.asmx", port)
    End Sub

    ''' <summary>
    ''' Runs the call, closing the dialogs it shows: the error dialogs of Garleno Online (their
    ''' location) and message boxes (their text, which Mono's message box keeps in msgbox_text).
    ''' </summary>
    Private Shared Function DialogsOf(ByVal _Call As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, also inside the message loop of a modal
        ' dialog that _Call shows, so it can read and close that dialog while _Call waits on it;
        ' it polls every 100 ms.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' Copied to a list first, since Close changes
                                    ' Application.OpenForms during the loop.
                                    For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList
                                        ' Only error dialogs whose location starts with "3", such
                                        ' as "30.1" or "31.4", are recorded and closed; any other
                                        ' form reaches Continue For and stays open.
                                        If TypeOf dialog Is StandardMessageDialog AndAlso CType(dialog, StandardMessageDialog).lblLocationText.Text.StartsWith("3") Then
                                            shown.Add(CType(dialog, StandardMessageDialog).lblLocationText.Text)
                                        ElseIf dialog.GetType.Name = "MessageBoxForm" Then
                                            shown.Add(CStr(dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)))
                                        Else
                                            Continue For
                                        End If
                                        dialog.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            _Call()
        Finally
            ' Stopped in Finally so the timer closes no dialogs after the call, even when the call
            ' throws.
            closer.Stop()
        End Try
        ' Entries come in the order the ticks found them, so a failed ping gives its location
        ' "30.1" before the message box text.
        Return shown
    End Function

    <Fact>
    Public Sub PingFromTheWindowAnswersWhileTheServiceRunsOnly()
        Using window As New MidaToForm
            window.Show()
            Dim help As ToolStripMenuItem = window.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).Single(Function(item) item.Text = "&Help")
            Dim ping As ToolStripItem = help.DropDownItems.Cast(Of ToolStripItem).Single(Function(item) item.Text = "Ping Garleno")
            Assert.Equal({"Communication with Garleno Web Service was successful."}, DialogsOf(AddressOf ping.PerformClick))
            ' Stopping the service between the two clicks is what turns the success message into
            ' the 30.1 error.
            mService.Stop()
            Assert.Equal({"30.1", "Unable to communicate with Garleno Web Service."}, DialogsOf(AddressOf ping.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub UploadFromTheWindowStopsAtTheRefusedLicence()
        Using window As New MidaToForm
            window.Show()
            window.cboUploadType.Value = MidaTo.eSessionUploadType.AppLog
            Assert.Equal({"31.4", "Upload did not complete successfully."}, DialogsOf(AddressOf window.btnExecute.PerformClick))
        End Using
        Assert.Contains("Location: 31.4", File.ReadAllText(AppUtilities.LogWriter.LogFileName))
        ' The refused upload leaves the service's Uploads folder empty, and its location is also
        ' written to the log file.
        Assert.Empty(Directory.GetFiles(Path.Combine(mFolder, "Uploads")))
    End Sub

    <Fact>
    Public Sub UploadOfSeveralChunksReachesTheServiceIntact()
        Dim file As String = Path.Combine(mFolder, "datalog.csv")
        Dim data(40000 - 1) As Byte
        ' Seed 7 gives the same 40000 bytes on every run, so a failing comparison can be repeated.
        Call New Random(7).NextBytes(data)
        IO.File.WriteAllBytes(file, data)

        Assert.True(New UploadClient().UploadFile(file, MidaTo.eSessionUploadType.DataLog, 0, "VIN", "Make", "2001"))
        Dim stored() As String = Directory.GetFiles(Path.Combine(mFolder, "Uploads"))
        Assert.Equal(1, stored.Length)
        Assert.Equal(data, IO.File.ReadAllBytes(stored(0)))
    End Sub

    <Fact>
    Public Sub UploadOfMissingFileFails()
        ' Starts True so the final assertion shows UploadFile itself returned False.
        Dim uploaded As Boolean = True
        Assert.Equal({"30.7"}, DialogsOf(Sub() uploaded = New UploadClient().UploadFile(Path.Combine(mFolder, "none.csv"), MidaTo.eSessionUploadType.DataLog, 0, "VIN", "Make", "2001")))
        Assert.False(uploaded)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The service is stopped before its folders are deleted.
        mService.Stop()
        Directory.Delete(mFolder, True)
    End Sub

End Class
