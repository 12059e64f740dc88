''' <summary>
''' The jobs of the reader core through ObdAdapter and ElmAdapter, against the OBD device stand-in
''' (a car with stored codes P0133 and P0171, pending code P0300, a freeze frame of P0133).
''' </summary>
<Collection("OBD device stand-in")>
Public Class ReaderTests
    Implements IClassFixture(Of DeviceStandIn)

    Private ReadOnly mDevice As DeviceStandIn

    Public Sub New(ByVal _Device As DeviceStandIn)
        mDevice = _Device
    End Sub

    Private Shared Function Codes(ByVal _Reader As ObdDevice, ByVal _Mode As ObdDevice.ScanCommand) As String
        _Reader.ClearCache()
        Return String.Join(" ", _Reader.ReadMalfunctionReports(_Mode).Select(Function(c) c.DTC_Code))
    End Function

    <Theory>
    <InlineData("ELM")>
    <InlineData("mOByDic")>
    Public Sub ReaderListsPidsReadsValuesAndClearsCodes(ByVal key As String)
        Dim reader As ObdDevice = mDevice.OpenReader(key)
        Try
            Dim table As DataTable = ObdDevice.CreatePidTable()
            reader.LoadSupportedPIDsIntoDataTable(table, False, Nothing)
            Dim listed As List(Of Short) = table.Rows.Cast(Of DataRow).Select(Function(row) CShort(row("PID"))).ToList
            Assert.Equal(24, listed.Count)
            Assert.Contains(CShort(&HC), listed)
            Assert.Contains(CShort(&H46), listed)
            Assert.DoesNotContain(CShort(&H22), listed)

            Assert.InRange(CDbl(reader.ReadCurrentPid(12).Value), 700, 900)

            Assert.Equal("P0133 P0171", Codes(reader, ObdDevice.ScanCommand.Show_Trouble_Codes))
            Assert.Equal("P0300", Codes(reader, ObdDevice.ScanCommand.Show_Pending_Trouble_Codes))
            Assert.True(reader.ClearTroubleCodes())
            Assert.Equal("", Codes(reader, ObdDevice.ScanCommand.Show_Trouble_Codes))
            Assert.Equal("", Codes(reader, ObdDevice.ScanCommand.Show_Pending_Trouble_Codes))
        Finally
            reader.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("ELM")>
    <InlineData("mOByDic")>
    Public Sub AdapterIsFoundOnItsPort(ByVal key As String)
        Dim reader As IGaugePort = If(key = "ELM", CType(New ElmAdapter, IGaugePort), New ObdAdapter)
        Dim found As String = reader.ExistsOnPort(If(key = "ELM", mDevice.ElmPort, mDevice.MobydicPort), Nothing, AppUtilities.ErrorReportMode.Detailed)
        Assert.StartsWith("Name: " & If(key = "ELM", "ELM327", "mOByDic 2600"), found)
        Assert.Contains("(ISO_9141_2)", found)
        Assert.Equal(AppUtilities.ErrorReportMode.ExceptionOnly, AppUtilities.LogLevelState)
    End Sub

End Class

''' <summary>
''' Replies the services rest on, through both adapters against a car of their own that keeps its
''' codes.
''' </summary>
<Collection("OBD device stand-in")>
Public Class ReaderReplyTests
    Implements IClassFixture(Of DeviceStandIn)

    Private ReadOnly mDevice As DeviceStandIn

    Public Sub New(ByVal _Device As DeviceStandIn)
        mDevice = _Device
    End Sub

    <Theory>
    <InlineData("ELM")>
    <InlineData("mOByDic")>
    Public Sub ServiceRepliesAreReadPastTheirEchoedBytes(ByVal key As String)
        Dim reader As ObdDevice = mDevice.OpenReader(key)
        Try
            ' Freeze frame 0: the code that stored it and the engine speed then.
            Assert.Equal("P0133", reader.ReadPid(New FreezeFrameDtcPid, ObdDevice.ScanCommand.Request_Freeze_Frame_Data, 0))
            reader.ReadPid(reader.PIDs(12), ObdDevice.ScanCommand.Request_Freeze_Frame_Data, 0)
            Assert.Equal(2150.0, CDbl(reader.PIDs(12).Value))

            ' Mode 05 of sensor 1: tests $01-$0A supported; the rich to lean switch time and limits.
            Assert.Equal(Enumerable.Repeat(True, 10), reader.ReadSupportedO2Tests(1).Take(10))
            Dim test As ObdDevice.TestResult = reader.ReadO2SensorTest(5, 1)
            Assert.Equal("0.072", test.Value_Frame)
            Assert.Equal("sec", test.Value_Unit)
            Assert.Equal(0.3D, test.Test_Max_Val)

            ' The O2 sensors present, from PID $13.
            Assert.Equal({"B1S1", "B1S2"}, reader.O2Sensors.Values.Where(Function(s) s.IsPresent).Select(Function(s) s.ShortName))

            ' Monitor status: MIL on with two codes.
            Dim milOn As Boolean
            Dim count As Byte
            AddHandler reader.MilStatusChanged, Sub(_MilOn, _Count)
                                                    milOn = _MilOn
                                                    count = _Count
                                                End Sub
            reader.RefreshMonitorStatus(1)
            Assert.True(milOn)
            Assert.Equal(CByte(2), count)
        Finally
            reader.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("ELM")>
    <InlineData("mOByDic")>
    Public Sub ShortOrMissingReplyIsNoData(ByVal key As String)
        Dim reader As ObdDevice = mDevice.OpenReader(key)
        Try
            ' Vehicle speed has one data byte, asked here as four.
            Dim wrongLength As New ScaledPid(&HD, "VSS", "Vehicle Speed", "", ObdPid.PidSource.Sae, ObdPid.PidType.Generic, _
                                             ObdPid.PidCategory.Performance, 4, UnitConverter.MeasureKind.Speed, "0")
            Assert.Equal("NO DATA", reader.ReadPid(wrongLength, ObdDevice.ScanCommand.RequestCurrentDiagnosticData, 0))
            Assert.Null(wrongLength.Value)
            Assert.Equal(ConnectionState.TimeoutData, reader.ConnectionState)

            ' The car does not support PID $22.
            Assert.Equal("NO DATA", reader.ReadPid(reader.PIDs(&H22), ObdDevice.ScanCommand.RequestCurrentDiagnosticData, 0))
            Assert.Equal(ConnectionState.TimeoutData, reader.ConnectionState)
        Finally
            reader.Close()
        End Try
    End Sub

End Class
