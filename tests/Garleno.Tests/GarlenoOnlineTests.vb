Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Garleno Online: uploads through UploadClient to the web service stand-in (stubs/GarlenoService),
''' started for each test on a free loopback port that the MidaTo setting GarlenoWSUrl points at.
''' </summary>
Public Class GarlenoOnlineTests
    Implements IDisposable

    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "garleno-online-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly mService As GarlenoService.GarlenoService

    Public Sub New()
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        mService = New GarlenoService.GarlenoService(port, Path.Combine(mFolder, "Uploads"), Path.Combine(mFolder, "Packages"))
        mService.Start()
        MidaTo.My.MySettings.Default("GarlenoWSUrl") = String.Format("http://127.0.0.1:{0}/GarlenoWS.asmx", port)
    End Sub

    ''' <summary>Runs the call, closing the error dialogs it shows; returns their locations.</summary>
    Private Shared Function DialogsOf(ByVal _Call As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each dialog As StandardMessageDialog In Application.OpenForms.OfType(Of StandardMessageDialog).ToList
                                        If dialog.lblLocationText.Text.StartsWith("3") Then
                                            shown.Add(dialog.lblLocationText.Text)
                                            dialog.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        Try
            _Call()
        Finally
            closer.Stop()
        End Try
        Return shown
    End Function

    <Fact>
    Public Sub UploadOfSeveralChunksReachesTheServiceIntact()
        Dim file As String = Path.Combine(mFolder, "datalog.csv")
        Dim data(40000 - 1) As Byte
        Call New Random(7).NextBytes(data)
        IO.File.WriteAllBytes(file, data)

        Assert.True(New UploadClient().UploadFile(file, MidaTo.eSessionUploadType.DataLog, 0, "VIN", "Make", "2001"))
        Dim stored() As String = Directory.GetFiles(Path.Combine(mFolder, "Uploads"))
        Assert.Equal(1, stored.Length)
        Assert.Equal(data, IO.File.ReadAllBytes(stored(0)))
    End Sub

    <Fact>
    Public Sub UploadOfMissingFileFails()
        Dim uploaded As Boolean = True
        Assert.Equal({"30.7"}, DialogsOf(Sub() uploaded = New UploadClient().UploadFile(Path.Combine(mFolder, "none.csv"), MidaTo.eSessionUploadType.DataLog, 0, "VIN", "Make", "2001")))
        Assert.False(uploaded)
    End Sub

    <Fact>
    Public Sub PingAnswersWhileTheServiceRunsOnly()
        Dim client As New UploadClient
        Assert.True(client.TestConnection())
        mService.Stop()
        Dim answered As Boolean = True
        Assert.Equal({"30.1"}, DialogsOf(Sub() answered = client.TestConnection()))
        Assert.False(answered)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mService.Stop()
        Directory.Delete(mFolder, True)
    End Sub

End Class
