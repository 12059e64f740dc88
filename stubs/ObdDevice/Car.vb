' Stand-in for the car behind the OBD adapter (part of the OBD device stand-in, see Program.vb).
' It answers OBD-II requests (mode byte, then PID / test / frame bytes) with whole bus frames:
' header bytes for the chosen protocol, the answer ($40 + mode, the request's bytes after the mode,
' data) and, off CAN, a checksum byte (the byte sum). The message layout is the ISO 9141-2 one on
' every protocol; only the header changes. An empty list means NO DATA.
'
' What it reports:
' - Mode 01: PIDs 00 01 03 04 05 06 07 0B 0C 0D 0E 0F 10 11 13 14 15 1C 1F 20 21 2F 31 33 40 41 42
'   46 (bitmaps in 00, 20 and 40). Coolant warms from 20 to 90 C over the first 140 s; idle is
'   about 800 rpm; O2 sensors B1S1 and B1S2 (PID 13 = 03); OBD standard 01 (PID 1C).
' - Modes 03 / 07: stored codes P0133 and P0171, pending code P0300 (single frame, 00 padded;
'   on CAN a count byte, then the codes).
'   Monitor status (PID 01): MIL on, 2 codes; misfire, fuel and components, catalyst, EVAP, O2
'   sensor, O2 heater and EGR supported; EVAP incomplete. PID 41: this drive cycle, catalyst, EVAP
'   and EGR incomplete.
' - Mode 02: frame 0, stored with P0133 (PID 02 = 01 33), PIDs 02-07, 0B-11 as they were then.
' - Mode 04: clears both code lists and the freeze frame, turns the MIL off, resets the distance
'   PIDs 21 and 31, and leaves catalyst, EVAP and EGR incomplete. Nothing sets a code again.
' - Mode 05: sensors 01 (B1S1) and 02 (B1S2), TID 00 = tests 01-0A supported; each test answers
'   value, minimum, maximum (limits 00 for the constant tests 01-04).
' - Mode 09: PID 00, PID 01 = 5 frames, PID 02 = VIN 1STUBCAR0DEV12345 in 5 frames [seq A B C D],
'   the first with three leading nulls.
'
' A run (quarter mile / dyno): the car idles at 0 km/h until vehicle speed (PID 0D) is asked three
' times in a row with no other request between, as the quarter-mile and dyno workers do while they
' wait for the car to move. It then accelerates (speed = 220 * (1 - e^(-t/5)) km/h: 60 mph after
' about 3 s, 1/4 mile after about 11 s), for 12 s at full throttle up to about 200 km/h, then slows
' by 20 km/h a second back to idle. Engine speed follows road speed in one gear (800 + 28 rpm per
' km/h), so it rises and falls with it.
Friend Class Car

    ''' <summary>The car's readings at one moment; the freeze frame keeps a copy.</summary>
    Friend Class Conditions
        Friend Seconds As Double        ' since the engine started
        Friend Speed As Double          ' km/h
        Friend Rpm As Double
        Friend Load As Double           ' %
        Friend Throttle As Double       ' %
        Friend Coolant As Double        ' C
        Friend FuelStatus As Byte       ' 1 open loop (cold), 2 closed loop, 4 open loop (driving)
    End Class

    Private Shared ReadOnly SupportedMode1 As Byte() = {&H1, &H3, &H4, &H5, &H6, &H7, &HB, &HC, &HD, &HE, &HF, &H10, &H11, &H13, &H14, &H15, &H1C, &H1F, &H20, _
                                                        &H21, &H2F, &H31, &H33, &H40, &H41, &H42, &H46}
    Private Shared ReadOnly SupportedFreezeFrame As Byte() = {&H2, &H3, &H4, &H5, &H6, &H7, &HB, &HC, &HD, &HE, &HF, &H10, &H11}
    Private Const Vin As String = "1STUBCAR0DEV12345"

    Private ReadOnly mProtocol As Integer
    Private ReadOnly mEngine As Stopwatch = Stopwatch.StartNew
    Private mRun As Stopwatch                   ' Nothing while idling
    Private mSpeedRequestsInARow As Integer
    Private mLastSeconds As Double
    Private mKilometres As Double               ' driven since the simulator started

    Private ReadOnly mStoredCodes As New List(Of Integer)(New Integer() {&H133, &H171})
    Private ReadOnly mPendingCodes As New List(Of Integer)(New Integer() {&H300})
    Private mFreezeFrame As Conditions
    Private mFreezeFrameCode As Integer = &H133
    Private mCleared As Boolean
    Private mKilometresAtClear As Double = -1530    ' distance since codes cleared starts at 1530 km
    Private mMilKilometres As Double = 42

    ''' <summary>_Protocol uses the ELM protocol numbers (1 J1850 PWM ... 3 ISO 9141-2 ... 9 CAN 29/250).</summary>
    Friend Sub New(ByVal _Protocol As Integer)
        mProtocol = _Protocol
        ' The first stored code was set while cruising warm.
        mFreezeFrame = New Conditions With {.Seconds = 600, .Speed = 72, .Rpm = 2150, .Load = 35, .Throttle = 18, .Coolant = 88, .FuelStatus = 2}
    End Sub

    Friend ReadOnly Property Protocol() As Integer
        Get
            Return mProtocol
        End Get
    End Property

    Friend ReadOnly Property IsCan() As Boolean
        Get
            Return mProtocol >= 6
        End Get
    End Property

    ''' <summary>Header bytes in front of each message: 3 (on CAN 11-bit: id and length), 5 on 29-bit CAN.</summary>
    Friend ReadOnly Property HeaderLength() As Integer
        Get
            Return If(mProtocol = 7 OrElse mProtocol = 9, 5, 3)
        End Get
    End Property

    ''' <summary>Answers one request with its frames; an empty list is NO DATA.</summary>
    Friend Function Answer(ByVal _Request As Byte()) As List(Of Byte())
        Dim messages As New List(Of Byte())
        Dim now As Conditions = Current()
        Dim mode As Byte = _Request(0)
        Dim pid As Integer = If(_Request.Length > 1, _Request(1), -1)

        ' Only an unbroken series of speed requests starts a run.
        If mode = 1 AndAlso pid = &HD AndAlso _Request.Length = 2 Then
            mSpeedRequestsInARow += 1
            If mRun Is Nothing AndAlso mSpeedRequestsInARow >= 3 Then mRun = Stopwatch.StartNew
        Else
            mSpeedRequestsInARow = 0
        End If

        Select Case mode
            Case 1
                Dim data As Byte() = If(_Request.Length = 2, Mode1Data(pid, now), Nothing)
                If data IsNot Nothing Then messages.Add(Message(_Request, data))
            Case 2
                Dim frame As Integer = If(_Request.Length > 2, _Request(2), 0)
                If mFreezeFrame IsNot Nothing AndAlso frame = 0 AndAlso _Request.Length <= 3 Then
                    If pid = 0 Then
                        messages.Add(Message(_Request, Bitmap(SupportedFreezeFrame, 0)))
                    ElseIf pid = 2 Then
                        messages.Add(Message(_Request, New Byte() {CByte(mFreezeFrameCode >> 8), CByte(mFreezeFrameCode And &HFF)}))
                    ElseIf Array.IndexOf(SupportedFreezeFrame, CByte(pid And &HFF)) >= 0 Then
                        messages.Add(Message(_Request, Mode1Data(pid, mFreezeFrame)))
                    End If
                End If
            Case 3, 7
                If _Request.Length = 1 Then
                    Dim codes As List(Of Integer) = If(mode = 3, mStoredCodes, mPendingCodes)
                    ' ISO / J1850 / KWP: three codes a frame, 00 padded; CAN: a count byte, then all codes.
                    Dim first As Integer = If(IsCan, 1, 0)
                    Dim data(If(IsCan, codes.Count * 2, 5)) As Byte
                    If IsCan Then data(0) = CByte(codes.Count)
                    For i As Integer = 0 To If(IsCan, codes.Count, Math.Min(codes.Count, 3)) - 1
                        data(first + i * 2) = CByte(codes(i) >> 8)
                        data(first + i * 2 + 1) = CByte(codes(i) And &HFF)
                    Next
                    messages.Add(Message(_Request, data))
                End If
            Case 4
                If _Request.Length = 1 Then
                    mStoredCodes.Clear()
                    mPendingCodes.Clear()
                    mFreezeFrame = Nothing
                    mFreezeFrameCode = 0
                    mCleared = True
                    mKilometresAtClear = mKilometres
                    mMilKilometres = 0
                    messages.Add(Message(_Request, New Byte() {}))
                End If
            Case 5
                Dim sensor As Integer = If(_Request.Length > 2, _Request(2), 1)
                If (sensor = 1 OrElse sensor = 2) AndAlso _Request.Length <= 3 Then
                    If pid = 0 Then
                        messages.Add(Message(_Request, New Byte() {&HFF, &HC0, 0, 0}))
                    ElseIf pid >= 1 AndAlso pid <= 10 AndAlso _Request.Length = 3 Then
                        messages.Add(Message(_Request, O2SensorTest(pid, sensor)))
                    End If
                End If
            Case 9
                If _Request.Length = 2 Then
                    Select Case pid
                        Case 0
                            messages.Add(Message(_Request, New Byte() {&HC0, 0, 0, 0}))
                        Case 1
                            messages.Add(Message(_Request, New Byte() {5}))
                        Case 2
                            ' 17 characters after three nulls: 20 bytes, 4 a frame.
                            Dim text As String = New String(Chr(0), 3) & Vin
                            For frame As Integer = 0 To 4
                                Dim data As Byte() = {CByte(frame + 1), 0, 0, 0, 0}
                                For i As Integer = 0 To 3
                                    data(i + 1) = CByte(AscW(text(frame * 4 + i)))
                                Next
                                messages.Add(Message(_Request, data))
                            Next
                    End Select
                End If
        End Select

        Return messages
    End Function

    ''' <summary>The state now: idling and warming up, or driving a run.</summary>
    Private Function Current() As Conditions
        Dim c As New Conditions
        c.Seconds = mEngine.Elapsed.TotalSeconds
        c.Coolant = Math.Min(90, 20 + c.Seconds / 2)
        c.FuelStatus = If(c.Coolant < 70, CByte(1), CByte(2))
        c.Rpm = 800 + 15 * Math.Sin(c.Seconds)
        c.Load = 20

        If mRun IsNot Nothing Then
            Dim t As Double = mRun.Elapsed.TotalSeconds
            If t < 12 Then
                c.Speed = 220 * (1 - Math.Exp(-t / 5))
                c.Load = 85
                c.Throttle = 90
                c.FuelStatus = 4
            Else
                c.Speed = 220 * (1 - Math.Exp(-12 / 5)) - 20 * (t - 12)
                c.Load = 10
            End If
            If c.Speed > 0 Then
                c.Rpm = 800 + 28 * c.Speed
            Else
                c.Speed = 0
                mRun = Nothing
                mSpeedRequestsInARow = 0
            End If
        End If

        mKilometres += c.Speed * (c.Seconds - mLastSeconds) / 3600
        mLastSeconds = c.Seconds
        Return c
    End Function

    ''' <summary>A mode 01 / 02 PID's data bytes for the given state, Nothing when not supported.</summary>
    Private Function Mode1Data(ByVal _Pid As Integer, ByVal c As Conditions) As Byte()
        Select Case _Pid
            Case 0, &H20, &H40
                Return Bitmap(SupportedMode1, _Pid)
            Case 1
                ' A: MIL and stored code count; B: continuous monitors supported (bits 0-2) and
                ' incomplete (bits 4-6); C: others supported; D: others incomplete.
                Return New Byte() {CByte(If(mStoredCodes.Count > 0, &H80, 0) Or mStoredCodes.Count), &H7, &HE5, If(mCleared, CByte(&H85), CByte(&H4))}
            Case 3
                Return New Byte() {c.FuelStatus, 0}
            Case 4
                Return New Byte() {Percent(c.Load)}
            Case 5
                Return New Byte() {CByte(c.Coolant + 40)}
            Case 6
                Return New Byte() {CByte(128 + 4 * Math.Sin(c.Seconds * 3))}
            Case 7
                Return New Byte() {131}
            Case &HB
                Return New Byte() {CByte(30 + 0.7 * c.Load)}
            Case &HC
                Return Word(c.Rpm * 4)
            Case &HD
                Return New Byte() {CByte(Math.Round(c.Speed))}
            Case &HE
                Return New Byte() {CByte((10 + c.Rpm / 400 + 64) * 2)}
            Case &HF
                Return New Byte() {25 + 40}
            Case &H10
                Return Word(c.Rpm * c.Load / 5000 * 100)
            Case &H11
                Return New Byte() {Percent(c.Throttle)}
            Case &H13
                Return New Byte() {&H3}
            Case &H14
                Return New Byte() {CByte(100 + 80 * Math.Sin(c.Seconds * 6)), CByte(128 + 4 * Math.Sin(c.Seconds * 3))}
            Case &H15
                Return New Byte() {130, &HFF}
            Case &H1C
                Return New Byte() {1}
            Case &H1F
                Return Word(c.Seconds)
            Case &H21
                Return Word(mMilKilometres)
            Case &H2F
                Return New Byte() {Percent(62)}
            Case &H31
                Return Word(mKilometres - mKilometresAtClear)
            Case &H33
                Return New Byte() {101}
            Case &H41
                Return New Byte() {0, &H7, &HE5, &H85}
            Case &H42
                Return Word(14100)
            Case &H46
                Return New Byte() {20 + 40}
        End Select
        Return Nothing
    End Function

    ''' <summary>Mode 05 test result: value, minimum, maximum.</summary>
    Private Function O2SensorTest(ByVal _Tid As Integer, ByVal _Sensor As Integer) As Byte()
        ' Per TID: thresholds in 5 mV steps (01-04), switch times in 4 ms (05-06), voltages in
        ' 5 mV (07-08), transition time and period in 40 ms (09-0A).
        Dim upstream As Byte()() = {New Byte() {90, 0, 0}, New Byte() {90, 0, 0}, New Byte() {60, 0, 0}, New Byte() {120, 0, 0}, _
                                    New Byte() {18, 0, 75}, New Byte() {21, 0, 75}, New Byte() {15, 0, 40}, New Byte() {170, 150, 255}, _
                                    New Byte() {24, 0, 60}, New Byte() {30, 0, 75}}
        Dim result As Byte() = CType(upstream(_Tid - 1).Clone, Byte())
        ' The downstream sensor switches slower, around a steadier voltage.
        If _Sensor = 2 AndAlso _Tid > 4 Then result(0) = CByte(Math.Min(255, result(0) * 3 \ 2))
        Return result
    End Function

    ''' <summary>Wraps the answer in the protocol's frame: header, message, checksum.</summary>
    Private Function Message(ByVal _Request As Byte(), ByVal _Data As Byte()) As Byte()
        Dim msg As New List(Of Byte)
        msg.Add(CByte(&H40 + _Request(0)))
        For i As Integer = 1 To _Request.Length - 1
            msg.Add(_Request(i))
        Next
        msg.AddRange(_Data)

        Dim frame As New List(Of Byte)
        Select Case mProtocol
            Case 1
                frame.AddRange(New Byte() {&H41, &H6B, &H10})
            Case 2, 3
                frame.AddRange(New Byte() {&H48, &H6B, &H10})
            Case 4, 5
                frame.AddRange(New Byte() {CByte(&H80 + msg.Count), &HF1, &H10})
            Case 6, 8
                frame.AddRange(New Byte() {&H7, &HE8, CByte(msg.Count)})
            Case Else
                frame.AddRange(New Byte() {&H18, &HDA, &HF1, &H10, CByte(msg.Count)})
        End Select
        frame.AddRange(msg)
        If Not IsCan Then
            Dim sum As Integer = 0
            For Each b As Byte In frame
                sum += b
            Next
            frame.Add(CByte(sum And &HFF))
        End If
        Return frame.ToArray
    End Function

    ''' <summary>Supported-PID bitmap for PIDs _Base+1 to _Base+32 (bit 7 of A is _Base+1).</summary>
    Private Shared Function Bitmap(ByVal _Supported As Byte(), ByVal _Base As Integer) As Byte()
        Dim bits(3) As Byte
        For Each pid As Byte In _Supported
            Dim n As Integer = pid - _Base - 1
            If n >= 0 AndAlso n < 32 Then bits(n \ 8) = bits(n \ 8) Or CByte(&H80 >> (n Mod 8))
        Next
        Return bits
    End Function

    Private Shared Function Percent(ByVal _Value As Double) As Byte
        Return CByte(_Value * 255 / 100)
    End Function

    Private Shared Function Word(ByVal _Value As Double) As Byte()
        Dim v As Integer = CInt(Math.Max(0, Math.Min(65535, _Value)))
        Return New Byte() {CByte(v >> 8), CByte(v And &HFF)}
    End Function

End Class
