Imports System.Collections.Specialized

''' <summary>
''' State of a reader's connection to the vehicle.
''' </summary>
Friend Enum ConnectionState
    Closed
    Ready
    HandshakeError
    TimeoutData
    TimeoutCommunication
End Enum

''' <summary>
''' Base class of the OBD-II readers (ObdAdapter, ElmAdapter). The adapters carry the requests to
''' the vehicle; this class holds the mode 01 PID table and the OBD-II services built on them:
''' supported PIDs, PID reads, trouble codes, monitor status, freeze frames, O2 sensor tests.
''' </summary>
Friend MustInherit Class ObdDevice

#Region "Constants and Member Variables"

    Private Const ModuleCode As String = "113"

    ''' <summary>
    ''' Mode 01 PIDs by PID number, each read into its own Value.
    ''' </summary>
    Private ReadOnly m_PIDs As New SortedDictionary(Of Short, ObdRequest)
    Private m_SupportedPidsRead As Boolean = False
    Private ReadOnly m_TroubleCodes As New Dictionary(Of ScanCommand, List(Of PidCode))
    Private m_O2SensorMap As BitLocationMap

    Protected m_ReaderState As ConnectionState = ConnectionState.Closed
    Protected m_DetectedProtocol As ObdProtocol = ObdProtocol.None

#End Region

#Region "Enums and Structures"

    ''' <summary>
    ''' The values are the ELM327 protocol numbers.
    ''' </summary>
    Friend Enum ObdProtocol
        None = 0
        J1850_PWM = 1
        J1850_VPW = 2
        ISO_9141_2 = 3
        KWP2000_SlowInit = 4
        KWP2000_FastInit = 5
        CAN11_500 = 6
        CAN29_500 = 7
        CAN11_250 = 8
        CAN29_250 = 9
    End Enum

    ''' <summary>
    ''' SAE J1979 service (mode) numbers.
    ''' </summary>
    Friend Enum ScanCommand As Byte
        RequestCurrentDiagnosticData = &H1
        Request_Freeze_Frame_Data = &H2
        Show_Trouble_Codes = &H3
        Clear_Trouble_Codes = &H4
        Request_Oxygen_Sensor_Test_Results = &H5
        Show_Pending_Trouble_Codes = &H7
        Request_Vehicle_Information = &H9
    End Enum

    ''' <summary>
    ''' The two monitor status PIDs of mode 01.
    ''' </summary>
    Friend Enum MonitorId As Byte
        MonitorStatusSinceDTCsCleared = &H1
        MonitorStatusThisDriveCycle = &H41
    End Enum

    Friend Enum ReaderType
        ODBII
    End Enum

    Friend Enum CommunicationKind
        Serial
    End Enum

    ''' <summary>
    ''' One mode 05 oxygen sensor test: the value as text, its unit and its limits. An empty unit
    ''' means the ECU gave no result.
    ''' </summary>
    Friend Structure TestResult
        Friend Value_Frame As String
        Friend Value_Unit As String
        Friend Test_Min_Val As Decimal
        Friend Test_Max_Val As Decimal
    End Structure

#End Region

#Region "Events"

    Friend Event DataReceived(ByVal _Message As String)
    Friend Event DataSent(ByVal _Message As String)
    Friend Event ErrorOccurred(ByVal _Message As String)
    Friend Event Ready()
    Friend Event TimeoutData()
    ''' <summary>
    ''' Raised by RefreshMonitorStatus for PID $01: MIL lamp and stored code count.
    ''' </summary>
    Friend Event MilStatusChanged(ByVal _MilOn As Boolean, ByVal _DtcCount As Byte)
    ''' <summary>
    ''' Raised by RefreshMonitorStatus once the monitor status PID ($01 or $41) is read.
    ''' </summary>
    Friend Event MonitorStatusUpdated(ByVal _MonitorId As Byte)

    Protected Sub RaiseDataReceived(ByVal _Message As String)
        RaiseEvent DataReceived(_Message)
    End Sub

    Protected Sub RaiseDataSent(ByVal _Message As String)
        RaiseEvent DataSent(_Message)
    End Sub

    Protected Sub RaiseError(ByVal _Message As String)
        RaiseEvent ErrorOccurred(_Message)
    End Sub

    ''' <summary>
    ''' A new connection starts with nothing cached from the last one.
    ''' </summary>
    Protected Sub RaiseReady()
        ClearCache()
        RaiseEvent Ready()
    End Sub

    Protected Sub RaiseTimeoutData()
        RaiseEvent TimeoutData()
    End Sub

#End Region

#Region "Adapter Members"

    Friend MustOverride ReadOnly Property ObdReaderType() As ReaderType
    Friend MustOverride ReadOnly Property DisplayNameBase() As String
    Friend MustOverride ReadOnly Property DisplayName() As String
    Friend MustOverride ReadOnly Property DisplayNameSettings() As String
    ''' <summary>
    ''' "mOByDic" or "ELM"; My.Settings.ReaderKey holds one of them.
    ''' </summary>
    Friend MustOverride ReadOnly Property Key() As String
    Friend MustOverride ReadOnly Property CommunicationType() As CommunicationKind
    Friend MustOverride ReadOnly Property OBD2Protocol() As ObdProtocol
    Friend MustOverride ReadOnly Property OBD2ProtocolName() As String
    Friend MustOverride ReadOnly Property IsOpen() As Boolean
    Friend MustOverride ReadOnly Property ConnectionStatus() As String
    Friend MustOverride Property PersistSettings() As StringCollection
    Friend MustOverride ReadOnly Property CommunicationSettings() As String
    Friend MustOverride Property CommunicationTimeout() As TimeSpan
    Friend MustOverride ReadOnly Property BytesToRead() As Integer

    Friend MustOverride Function Open() As Boolean
    Friend MustOverride Function Close() As Boolean
    Friend MustOverride Function HardwareHandshake() As Boolean
    Friend MustOverride Function WaitForBytes(ByVal _ExpectedBytes As Byte) As Byte()
    ''' <summary>
    ''' Each overload sends a request and returns _ExpectedDataBytes data bytes of the reply, or the
    ''' whole reply with its header when 0 are expected, or Nothing when no such reply came.
    ''' </summary>
    Friend MustOverride Function ExecuteCommand(ByVal _SendBytes() As Byte, ByVal _ExpectedDataBytes As Byte) As Byte()
    Friend MustOverride Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, ByVal _ExpectedDataBytes As Byte) As Byte()
    Friend MustOverride Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, ByVal _RequestID As Byte, ByVal _ExpectedDataBytes As Byte) As Byte()
    Friend MustOverride Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, ByVal _RequestID As Byte, ByVal _FreezeFrameID As Byte, ByVal _ExpectedDataBytes As Byte) As Byte()
    Friend MustOverride Function FilterForSource(ByVal _Source As Byte) As Boolean

    Friend Property ConnectionState() As ConnectionState
        Get
            Return m_ReaderState
        End Get
        Set(ByVal value As ConnectionState)
            m_ReaderState = value
        End Set
    End Property

    ''' <summary>
    ''' Protocol the adapter found on the vehicle.
    ''' </summary>
    Protected Property DetectedProtocol() As ObdProtocol
        Get
            Return m_DetectedProtocol
        End Get
        Set(ByVal value As ObdProtocol)
            m_DetectedProtocol = value
        End Set
    End Property

    ''' <summary>
    ''' Header bytes in front of the service byte of a reply: priority, target and source (48 6B 10)
    ''' on J1850, ISO and KWP; the 11-bit CAN id split into two bytes plus the length byte (07 E8
    ''' 06); the four id bytes plus the length byte on 29-bit CAN.
    ''' </summary>
    Protected ReadOnly Property ResponseHeaderLength() As Integer
        Get
            Select Case m_DetectedProtocol
                Case ObdProtocol.CAN29_500, ObdProtocol.CAN29_250
                    Return 5
                Case Else
                    Return 3
            End Select
        End Get
    End Property

    Private ReadOnly Property IsCanProtocol() As Boolean
        Get
            Return m_DetectedProtocol >= ObdProtocol.CAN11_500
        End Get
    End Property

#End Region

#Region "PID Table"

    Friend Sub New()
        AddPid(New MonitorStatusPid(&H1, "MON_STAT", "Monitor status since DTCs cleared", ""))
        AddPid(New FreezeFrameDtcPid())
        AddPid(New FuelSystemStatusPid())
        AddScaledPid(&H4, "LOAD_PCT", "Calculated Load Value", ObdPid.PidCategory.Performance, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H5, "ECT", "Engine Coolant Temperature", ObdPid.PidCategory.Temperature, 1, UnitConverter.MeasureKind.Temp, "0")
        AddPid(New FuelTrimPid(&H6, "1"))
        AddPid(New FuelTrimPid(&H7, "1"))
        AddPid(New FuelTrimPid(&H8, "2"))
        AddPid(New FuelTrimPid(&H9, "2"))
        AddScaledPid(&HA, "FRP", "Fuel Rail Pressure (gauge)", ObdPid.PidCategory.Fuel, 1, UnitConverter.MeasureKind.Pressure_kPa_PSI, "0")
        AddScaledPid(&HB, "MAP", "Intake Manifold Absolute Pressure", ObdPid.PidCategory.Air, 1, UnitConverter.MeasureKind.Pressure_kPa_inHg, "0")
        AddScaledPid(&HC, "RPM", "Engine RPM", ObdPid.PidCategory.Performance, 2, UnitConverter.MeasureKind.None, "0")
        AddScaledPid(&HD, "VSS", "Vehicle Speed", ObdPid.PidCategory.Performance, 1, UnitConverter.MeasureKind.Speed, "0")
        AddScaledPid(&HE, "SPARKADV", "Ignition Timing Advance for #1 Cylinder", ObdPid.PidCategory.Performance, 1, UnitConverter.MeasureKind.Degree, "0.0")
        AddScaledPid(&HF, "IAT", "Intake Air Temperature", ObdPid.PidCategory.Temperature, 1, UnitConverter.MeasureKind.Temp, "0")
        AddScaledPid(&H10, "MAF", "Air Flow Rate from Mass Air Flow Sensor", ObdPid.PidCategory.Air, 2, UnitConverter.MeasureKind.FlowMass, "0.00")
        AddScaledPid(&H11, "TP", "Absolute Throttle Position", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddPid(New SecondaryAirStatusPid())
        ' $14-$1B, $24-$2B and $34-$3B: bank 1 sensors 1 to 4, then bank 2 sensors 1 to 4.
        For sensor As Integer = 0 To 7
            AddPid(New O2SensorVoltage(CByte(&H14 + sensor), CStr(sensor \ 4 + 1), CStr(sensor Mod 4 + 1)))
            AddPid(New O2SensorWideRangeVoltage(CByte(&H24 + sensor), CStr(sensor \ 4 + 1), CStr(sensor Mod 4 + 1)))
            AddPid(New O2SensorWideRangeLambda(CByte(&H34 + sensor), CStr(sensor \ 4 + 1), CStr(sensor Mod 4 + 1)))
        Next
        AddPid(New ObdStandards())
        AddPid(New PtoStatus())
        AddScaledPid(&H1F, "RUNTM", "Time Since Engine Start", ObdPid.PidCategory.Condition, 2, UnitConverter.MeasureKind.Seconds, "0")
        AddScaledPid(&H21, "MIL_DIST", "Distance Travelled While MIL is Activated (km)", ObdPid.PidCategory.Diagnostic, 2, UnitConverter.MeasureKind.None, "0")
        AddScaledPid(&H22, "FRP", "Fuel Rail Pressure relative to manifold vacuum", ObdPid.PidCategory.Fuel, 2, UnitConverter.MeasureKind.Pressure_kPa_PSI, "0.0")
        AddScaledPid(&H23, "FRP", "Fuel Rail Pressure", ObdPid.PidCategory.Fuel, 2, UnitConverter.MeasureKind.Pressure_kPa_PSI, "0")
        AddScaledPid(&H2C, "EGR_PCT", "Commanded EGR", ObdPid.PidCategory.Air, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H2D, "EGR_ERR", "EGR Error", ObdPid.PidCategory.Air, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H2E, "EVAP_PCT", "Commanded Evaporative Purge", ObdPid.PidCategory.Fuel, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H2F, "FLI", "Fuel Level Input", ObdPid.PidCategory.Fuel, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H30, "WARM_UPS", "Number of warm-ups since DTCs cleared", ObdPid.PidCategory.Diagnostic, 1, UnitConverter.MeasureKind.None, "0")
        AddScaledPid(&H31, "CLR_DIST", "Distance travelled since DTCs cleared (km)", ObdPid.PidCategory.Diagnostic, 2, UnitConverter.MeasureKind.None, "0")
        AddScaledPid(&H32, "EVAP_VP", "Evap System Vapour Pressure", ObdPid.PidCategory.Fuel, 2, UnitConverter.MeasureKind.Pressure_Pa_inH2O, "0.00")
        AddScaledPid(&H33, "BARO", "Barometric Pressure", ObdPid.PidCategory.Air, 1, UnitConverter.MeasureKind.Pressure_kPa_inHg, "0")
        AddScaledPid(&H3C, "CATEMP11", "Catalyst Temperature Bank 1, Sensor 1", ObdPid.PidCategory.Temperature, 2, UnitConverter.MeasureKind.Temp, "0.0")
        AddScaledPid(&H3D, "CATEMP21", "Catalyst Temperature Bank 2, Sensor 1", ObdPid.PidCategory.Temperature, 2, UnitConverter.MeasureKind.Temp, "0.0")
        AddScaledPid(&H3E, "CATEMP12", "Catalyst Temperature Bank 1, Sensor 2", ObdPid.PidCategory.Temperature, 2, UnitConverter.MeasureKind.Temp, "0.0")
        AddScaledPid(&H3F, "CATEMP22", "Catalyst Temperature Bank 2, Sensor 2", ObdPid.PidCategory.Temperature, 2, UnitConverter.MeasureKind.Temp, "0.0")
        AddPid(New MonitorStatusPid(&H41, "MON_CYC", "Monitor status this driving cycle", ""))
        AddScaledPid(&H42, "VPWR", "Control Module Voltage", ObdPid.PidCategory.Condition, 2, UnitConverter.MeasureKind.Voltage, "0.000")
        AddScaledPid(&H43, "LOAD_ABS", "Absolute Load Value", ObdPid.PidCategory.Performance, 2, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H44, "EQ_RAT", "Commanded Equivalence Ratio", ObdPid.PidCategory.Fuel, 2, UnitConverter.MeasureKind.Lambda, "0.000")
        AddScaledPid(&H45, "TP_R", "Relative Throttle Position", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H46, "AAT", "Ambient Air Temperature", ObdPid.PidCategory.Temperature, 1, UnitConverter.MeasureKind.Temp, "0")
        AddScaledPid(&H47, "TP_B", "Absolute Throttle Position B", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H48, "TP_C", "Absolute Throttle Position C", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H49, "APP_D", "Accelerator Pedal Position D", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H4A, "APP_E", "Accelerator Pedal Position E", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H4B, "APP_F", "Accelerator Pedal Position F", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
        AddScaledPid(&H4C, "TAC_PCT", "Commanded Throttle Actuator Control", ObdPid.PidCategory.Throttle, 1, UnitConverter.MeasureKind.Percentage, "0.0")
    End Sub

    Private Sub AddPid(ByVal _Request As ObdRequest)
        m_PIDs.Add(_Request.PID, _Request)
    End Sub

    ''' <summary>
    ''' ScaledPid.ProcessReturnValue holds the J1979 scaling of each of these PIDs.
    ''' </summary>
    Private Sub AddScaledPid(ByVal _PID As Byte, ByVal _PIDCode As String, ByVal _PIDName As String, ByVal _PIDCategory As ObdPid.PidCategory, _
                             ByVal _ReturnByteLength As Byte, ByVal _ConversionType As UnitConverter.MeasureKind, ByVal _FormatString As String)
        AddPid(New ScaledPid(_PID, _PIDCode, _PIDName, "", ObdPid.PidSource.Sae, ObdPid.PidType.Generic, _PIDCategory, _
                             _ReturnByteLength, _ConversionType, _FormatString))
    End Sub

    ''' <summary>
    ''' The PID table by PID number. Looking a PID up sends no request.
    ''' </summary>
    Friend ReadOnly Property PIDs() As SortedDictionary(Of Short, ObdRequest)
        Get
            Return m_PIDs
        End Get
    End Property

    ''' <summary>
    ''' Empty table of the columns LoadSupportedPIDsIntoDataTable fills.
    ''' </summary>
    Friend Shared Function CreatePidTable() As DataTable
        Dim table As New DataTable("PIDs")
        table.Columns.Add("PID", GetType(Short))
        table.Columns.Add("SensorName", GetType(String))
        Return table
    End Function

    ''' <summary>
    ''' Adds a row for each PID the vehicle supports, or for every PID of the table. Both callers
    ''' pass Nothing as the third argument, which is not used.
    ''' </summary>
    Friend Sub LoadSupportedPIDsIntoDataTable(ByVal _Table As DataTable, ByVal _ShowNotSupported As Boolean, ByVal _Reserved As Object)
        Try
            If IsOpen AndAlso Not m_SupportedPidsRead Then ReadSupportedPids()
            For Each request As ObdRequest In m_PIDs.Values
                If _ShowNotSupported OrElse request.IsSupported Then _Table.Rows.Add(CShort(request.PID), request.PIDName)
            Next
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".1", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the bitmaps of PIDs $00, $20 and $40 into ObdRequest.IsSupported of each PID. Bit 7 of
    ''' the first byte is the PID after the bitmap's own, bit 0 of the last byte the next bitmap,
    ''' which is read only when it is supported.
    ''' </summary>
    Private Sub ReadSupportedPids()
        For Each request As ObdRequest In m_PIDs.Values
            request.IsSupported = False
        Next
        For Each bitmap As SupportedPids In New SupportedPids() {New SupportedPids(&H0), New SupportedPids(&H20), New SupportedPids(&H40)}
            Dim reply() As Byte = ExecuteCommand(ScanCommand.RequestCurrentDiagnosticData, bitmap.PID, bitmap.ReturnByteLength)
            If reply Is Nothing Then Exit For
            Dim supported() As Boolean = BitmapFlags(reply)
            For bit As Integer = 0 To supported.Length - 1
                Dim pid As Short = CShort(bitmap.PID + bit + 1)
                If supported(bit) AndAlso m_PIDs.ContainsKey(pid) Then m_PIDs(pid).IsSupported = True
            Next
            If Not supported(supported.Length - 1) Then Exit For
        Next
        m_SupportedPidsRead = True
    End Sub

    ''' <summary>
    ''' Drops what was read from the vehicle: supported PIDs, trouble codes and the O2 sensor map.
    ''' </summary>
    Friend Sub ClearCache()
        m_SupportedPidsRead = False
        m_TroubleCodes.Clear()
        m_O2SensorMap = Nothing
    End Sub

#End Region

#Region "PID Reads"

    ''' <summary>
    ''' Reads a mode 01 PID now; its Value holds the reading.
    ''' </summary>
    Friend Function ReadCurrentPid(ByVal _PID As Short) As ObdRequest
        Dim request As ObdRequest = m_PIDs(_PID)
        ReadPid(request, ScanCommand.RequestCurrentDiagnosticData, 0)
        Return request
    End Function

    ''' <summary>
    ''' Sends the PID in the given mode (with the frame number in mode 02) and hands the reply to
    ''' the PID to decode. Returns its text, or "NO DATA" when no reply of its length came.
    ''' </summary>
    Friend Function ReadPid(ByVal _Request As ObdRequest, ByVal _ServiceMode As ScanCommand, ByVal _Frame As Byte) As String
        Dim reply() As Byte
        Try
            If _ServiceMode = ScanCommand.Request_Freeze_Frame_Data Then
                reply = ExecuteCommand(_ServiceMode, _Request.PID, _Frame, _Request.ReturnByteLength)
            Else
                reply = ExecuteCommand(_ServiceMode, _Request.PID, _Request.ReturnByteLength)
            End If
            If reply IsNot Nothing AndAlso reply.Length = _Request.ReturnByteLength Then
                Return CType(_Request, ObdPid).ProcessReturnValue(reply)
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".2", False)
        End Try
        Return "NO DATA"
    End Function

#End Region

#Region "Trouble Codes"

    ''' <summary>
    ''' Stored codes (mode 03) or pending codes (mode 07), read once until ClearCache. Each frame of
    ''' the reply is the header, $40 + mode and three codes of two bytes, 00 00 filling the unused;
    ''' on CAN one frame holds a count byte and then all the codes.
    ''' </summary>
    Friend Function ReadMalfunctionReports(ByVal _ServiceMode As ScanCommand) As List(Of PidCode)
        Dim codes As New List(Of PidCode)
        Try
            If m_TroubleCodes.ContainsKey(_ServiceMode) Then Return m_TroubleCodes(_ServiceMode)

            Dim reply() As Byte = ExecuteCommand(_ServiceMode, 0)
            Dim frameStart As Integer = 0
            Do While reply IsNot Nothing AndAlso frameStart + ResponseHeaderLength < reply.Length _
                AndAlso reply(frameStart + ResponseHeaderLength) = &H40 + _ServiceMode
                Dim firstByte As Integer = frameStart + ResponseHeaderLength + If(IsCanProtocol, 2, 1)
                Dim lastByte As Integer = If(IsCanProtocol, reply.Length - 1, Math.Min(firstByte + 5, reply.Length - 1))
                For index As Integer = firstByte To lastByte - 1 Step 2
                    If reply(index) <> 0 OrElse reply(index + 1) <> 0 Then codes.Add(New PidCode(reply(index), reply(index + 1)))
                Next
                frameStart = lastByte + 1
            Loop
            m_TroubleCodes(_ServiceMode) = codes
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".3", False)
        End Try
        Return codes
    End Function

    ''' <summary>
    ''' Mode 04: clears stored and pending codes, freeze frames and monitor results in the ECU.
    ''' </summary>
    Friend Function ClearTroubleCodes() As Boolean
        Dim reply() As Byte = ExecuteCommand(ScanCommand.Clear_Trouble_Codes, 0)
        ClearCache()
        Return reply IsNot Nothing
    End Function

#End Region

#Region "Monitor Status"

    ''' <summary>
    ''' The MonitorStatusPid of PID $01 or $41, as last read.
    ''' </summary>
    Friend Function GetMonitorStatus(ByVal _MonitorId As MonitorId) As ObdRequest
        Return m_PIDs(_MonitorId)
    End Function

    ''' <summary>
    ''' Reads PID $01 or $41 again and reports it through MilStatusChanged (PID $01) and
    ''' MonitorStatusUpdated.
    ''' </summary>
    Friend Sub RefreshMonitorStatus(ByVal _MonitorId As Byte)
        Dim status As MonitorStatusPid = CType(GetMonitorStatus(_MonitorId), MonitorStatusPid)
        If ReadPid(status, ScanCommand.RequestCurrentDiagnosticData, 0) <> "NO DATA" Then
            If _MonitorId = MonitorId.MonitorStatusSinceDTCsCleared Then RaiseEvent MilStatusChanged(status.MilOn, status.NumberOfFaults)
            RaiseEvent MonitorStatusUpdated(_MonitorId)
        End If
    End Sub

#End Region

#Region "Oxygen Sensor Tests (Mode 05)"

    ''' <summary>
    ''' The O2 sensors present, from PID $13 (two banks of four) or else PID $1D (four banks of
    ''' two); Nothing when the vehicle reports neither. Each sensor's Number is its mode 05 sensor
    ''' id, and the O2 PIDs of the table are named after its bank and position.
    ''' </summary>
    Friend ReadOnly Property O2Sensors() As BitLocationMap
        Get
            Try
                If m_O2SensorMap Is Nothing AndAlso IsOpen Then
                    For Each layout As BitLocationMap.LocationPidMode In New BitLocationMap.LocationPidMode() {BitLocationMap.LocationPidMode.Layout2By4, BitLocationMap.LocationPidMode.Layout4By2}
                        Dim reply() As Byte = ExecuteCommand(ScanCommand.RequestCurrentDiagnosticData, CByte(layout), 1)
                        If reply IsNot Nothing Then
                            m_O2SensorMap = New BitLocationMap(layout, Convert.ToString(reply(0), 2).PadLeft(8, "0"c))
                            For Each sensor As OxygenSensor In m_O2SensorMap.Values
                                CType(m_PIDs(CShort(&H13 + sensor.Number)), O2SensorVoltage).UpdateSensor(CStr(sensor.Bank), CStr(sensor.Sensor))
                                CType(m_PIDs(CShort(&H23 + sensor.Number)), O2SensorWideRangeVoltage).UpdateSensor(CStr(sensor.Bank), CStr(sensor.Sensor))
                                CType(m_PIDs(CShort(&H33 + sensor.Number)), O2SensorWideRangeLambda).UpdateSensor(CStr(sensor.Bank), CStr(sensor.Sensor))
                            Next
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                AppUtilities.LogException(ex, ModuleCode & ".4", False)
            End Try
            Return m_O2SensorMap
        End Get
    End Property

    ''' <summary>
    ''' The mode 05 tests the sensor supports, from its TID $00 bitmap: entry 0 is TID $01. Nothing
    ''' when the ECU does not answer.
    ''' </summary>
    Friend Function ReadSupportedO2Tests(ByVal _SensorId As Byte) As Boolean()
        Dim reply() As Byte = ExecuteCommand(ScanCommand.Request_Oxygen_Sensor_Test_Results, 0, _SensorId, 4)
        If reply Is Nothing Then Return Nothing
        Return BitmapFlags(reply)
    End Function

    ''' <summary>
    ''' The bits of a "supported" bitmap reply, most significant bit of the first byte first.
    ''' </summary>
    Private Shared Function BitmapFlags(ByVal _Reply() As Byte) As Boolean()
        Dim flags(_Reply.Length * 8 - 1) As Boolean
        For bit As Integer = 0 To flags.Length - 1
            flags(bit) = (_Reply(bit \ 8) And (&H80 >> (bit Mod 8))) <> 0
        Next
        Return flags
    End Function

    ''' <summary>
    ''' One mode 05 test of a sensor: test value, minimum and maximum limit. TIDs $01-$04, $07 and
    ''' $08 are voltages of 0.005 V a count, $05 and $06 times of 0.004 s, $09 and $0A times of
    ''' 0.04 s.
    ''' </summary>
    Friend Function ReadO2SensorTest(ByVal _TestId As Byte, ByVal _SensorId As Byte) As TestResult
        Dim result As New TestResult
        Dim reply() As Byte = ExecuteCommand(ScanCommand.Request_Oxygen_Sensor_Test_Results, _TestId, _SensorId, 3)
        If reply IsNot Nothing Then
            Dim scale As Decimal = 0.005D
            Dim kind As UnitConverter.MeasureKind = UnitConverter.MeasureKind.Voltage
            Select Case _TestId
                Case &H5, &H6
                    scale = 0.004D
                    kind = UnitConverter.MeasureKind.Seconds
                Case &H9, &HA
                    scale = 0.04D
                    kind = UnitConverter.MeasureKind.Seconds
            End Select
            result.Value_Frame = (reply(0) * scale).ToString
            result.Value_Unit = UnitConverter.UnitLabel(UnitConverter.UnitSystem.Metric, kind)
            result.Test_Min_Val = reply(1) * scale
            result.Test_Max_Val = reply(2) * scale
        End If
        Return result
    End Function

#End Region

End Class

''' <summary>
''' A diagnostic trouble code from the two bytes the ECU reports: bits 7-6 of the first byte give
''' the system (P, C, B, U), bits 5-4 the first digit, bits 3-0 the second and the second byte the
''' last two, so $01 $33 is "P0133".
''' </summary>
Friend Class PidCode
    Private Shared ReadOnly SystemLetters() As String = {"P", "C", "B", "U"}
    Private ReadOnly mstrCode As String

    Friend Sub New(ByVal _FirstByte As Byte, ByVal _SecondByte As Byte)
        mstrCode = SystemLetters(_FirstByte >> 6) & ((_FirstByte >> 4) And 3) & Hex(_FirstByte And &HF) & UnitConverter.FormatHexByte(_SecondByte, False)
    End Sub

    Friend ReadOnly Property DTC_Code() As String
        Get
            Return mstrCode
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrCode
    End Function
End Class
