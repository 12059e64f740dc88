''' <summary>
''' The decoding rules the reader jobs rest on, through the PID table of a reader as the program
''' builds it.
''' </summary>
Public Class ObdDecodingTests

    <Theory>
    <InlineData("01 33", "P0133")>
    <InlineData("41 23", "C0123")>
    <InlineData("92 34", "B1234")>
    <InlineData("C1 00", "U0100")>
    <InlineData("0A BC", "P0ABC")>
    Public Sub TroubleCodeTextComesFromItsTwoBytes(ByVal reply As String, ByVal code As String)
        ' ParseHexString turns "92 34" into {&H92, &H34}; the two top bits of the first byte pick
        ' the letter (00 P, 01 C, 10 B, 11 U), the next two the first digit, and the three nibbles
        ' left follow, so 1001 0010 gives B, 1, 2 and then 34.
        Dim b() As Byte = AppUtilities.ParseHexString(reply)
        Assert.Equal(code, New PidCode(b(0), b(1)).DTC_Code)
    End Sub

    <Theory>
    <InlineData(&H4, "FF", 100.0)>
    <InlineData(&H5, "7B", 83.0)>
    <InlineData(&H6, "00 80", -100.0)>
    <InlineData(&HC, "1A F8", 1726.0)>
    <InlineData(&HD, "64", 100.0)>
    <InlineData(&HE, "90", 8.0)>
    <InlineData(&H10, "01 F4", 5.0)>
    <InlineData(&H14, "C8 80", 1.0)>
    <InlineData(&H24, "80 00 80 00", 0.9994)>
    <InlineData(&H2D, "C0", 50.0)>
    <InlineData(&H3C, "0F A0", 360.0)>
    <InlineData(&H42, "2E E0", 12.0)>
    Public Sub PidRepliesAreScaledByJ1979(ByVal pid As Short, ByVal reply As String, ByVal expected As Double)
        ' Worked J1979 examples: $0C is (256·A + B) / 4, so 1A F8 gives 6904 / 4 = 1726; $3C is
        ' (256·A + B) / 10 − 40, so 0F A0 gives 360.
        Dim request As ObdPid = CType(New ObdAdapter().PIDs(pid), ObdPid)
        request.ProcessReturnValue(AppUtilities.ParseHexString(reply))
        ' Compared after rounding to three decimal places.
        Assert.Equal(expected, CDbl(request.Value), 3)
    End Sub

    <Fact>
    Public Sub MonitorStatusGivesMilAndCodeCount()
        Dim status As MonitorStatusPid = CType(New ElmAdapter().GetMonitorStatus(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared), MonitorStatusPid)
        ' In byte A, bit 7 is the MIL and bits 0–6 the stored code count: &H83 is MIL on with 3
        ' codes, &H00 MIL off with none.
        status.ProcessReturnValue(New Byte() {&H83, &H7, &H65, &H0})
        Assert.True(status.MilOn)
        Assert.Equal(CByte(3), status.NumberOfFaults)
        status.ProcessReturnValue(New Byte() {&H0, &H7, &H65, &H0})
        Assert.False(status.MilOn)
        Assert.Equal(CByte(0), status.NumberOfFaults)
    End Sub

    <Fact>
    Public Sub FuelSystemStatusNamesTheLoopState()
        Dim status As ObdPid = CType(New ObdAdapter().PIDs(3), ObdPid)
        ' A = 2 is closed loop in J1979's fuel system table; 0 matches no state and reads "N/A".
        status.ProcessReturnValue(New Byte() {&H2, &H0})
        Assert.Equal("Closed loop - using oxygen sensor(s) as feedback for fuel control", status.Value)
        status.ProcessReturnValue(New Byte() {&H0, &H0})
        Assert.Equal("N/A", status.Value)
    End Sub

End Class
