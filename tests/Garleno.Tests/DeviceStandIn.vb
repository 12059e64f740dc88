Imports System.IO

''' <summary>
''' The OBD device stand-in (stubs/ObdDevice) behind serial ports of the tests' own: one answering
''' as an ELM327, one as the mOByDic chip, started through its script and stopped afterwards.
''' The test classes that use it share the collection "OBD device stand-in", so they run one at a
''' time: the program has one active reader.
''' </summary>
Public Class DeviceStandIn
    Implements IDisposable

    Friend ReadOnly ElmPort As String
    Friend ReadOnly MobydicPort As String
    Private ReadOnly mScript As String

    Public Sub New()
        Dim root As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(DeviceStandIn).Assembly.Location), "..", "..", "..", "..", ".."))
        Dim folder As String = Path.Combine(Path.GetTempPath(), "garleno-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        mScript = Path.Combine(root, "stubs", "ObdDevice", "start.sh")
        ElmPort = Path.Combine(folder, "ttyElm")
        MobydicPort = Path.Combine(folder, "ttyMobydic")
        Script("elm " & ElmPort)
        Script("mobydic " & MobydicPort)
    End Sub

    Private Sub Script(ByVal _Arguments As String)
        Using run As Process = Process.Start(New ProcessStartInfo("bash", mScript & " " & _Arguments) With {.UseShellExecute = False})
            run.WaitForExit()
            If run.ExitCode <> 0 Then Throw New InvalidOperationException("start.sh " & _Arguments & " failed")
        End Using
    End Sub

    ''' <summary>
    ''' The reader of the key ("ELM" or "mOByDic") made, registered and chosen as the program does,
    ''' given its port through its settings and opened.
    ''' </summary>
    Friend Function OpenReader(ByVal _Key As String) As ObdDevice
        Dim reader As ObdDevice = If(_Key = "ELM", CType(New ElmAdapter, ObdDevice), New ObdAdapter)
        AppUtilities._readersByKey(reader.Key) = reader
        Global.Garleno.My.MySettings.Default.ReaderKey = reader.Key
        Dim settings As New Specialized.StringCollection
        settings.Add("PortName=" & If(_Key = "ELM", ElmPort, MobydicPort))
        AppUtilities.ActiveReader.PersistSettings = settings
        Assert.True(AppUtilities.ActiveReader.Open())
        Return AppUtilities.ActiveReader
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Script("stop " & ElmPort)
        Script("stop " & MobydicPort)
        Directory.Delete(Path.GetDirectoryName(ElmPort))
    End Sub

End Class
