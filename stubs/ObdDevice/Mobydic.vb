' Stand-in for the mOByDic chip adapter's binary protocol (part of the OBD device stand-in, see
' Program.vb). Chip commands are one byte, answered with [status 00, hi, lo]: 06 chip ident (2600),
' 05 found protocol (bit word: 0001 ISO 9141-2, 0004 KWP slow, 0008 KWP fast, 0010 J1850 PWM,
' 0020 J1850 VPW, 0040 CAN 11/250, 0080 CAN 11/500, 0100 CAN 29/250, 0200 CAN 29/500), 04 version
' (120), 03 serial number (12345), 07 connect and 08 disconnect (0). Other chip commands get no
' answer. An OBD request: the host sends 02, the chip answers 06, the host sends the request
' bytes ([mode], [mode, pid], [mode, pid, frame or sensor]), which end with a pause of 30 ms;
' the chip answers 02, N and the N bytes of the car's frame (header, message, checksum), or 02 00
' for NO DATA. Of a multi-frame answer (mode 09 VIN) the first frame comes so; each later one
' follows at once as its data bytes alone ([seq, A, B, C, D]), as the reader's WaitForBytes takes them.
Friend Module Mobydic

    Friend Sub Run(ByVal _Car As Car)
        Dim protocolWords As Integer() = {0, &H10, &H20, &H1, &H4, &H8, &H80, &H200, &H40, &H100}
        Do
            Dim command As Integer = Input.NextByte
            Select Case command
                Case 2
                    Send(New Byte() {6})
                    Dim request As New List(Of Byte)
                    Dim b As Integer = Input.NextByte(1000)
                    Do While b >= 0
                        request.Add(CByte(b))
                        b = Input.NextByte(30)
                    Loop
                    If request.Count = 0 Then Continue Do
                    Log("< 02 / " & HexText(request))

                    Dim frames As List(Of Byte()) = _Car.Answer(request.ToArray)
                    If frames.Count = 0 Then
                        Answer(New Byte() {2, 0})
                    Else
                        Dim first As New List(Of Byte)(New Byte() {2, CByte(frames(0).Length)})
                        first.AddRange(frames(0))
                        Answer(first.ToArray)
                        For i As Integer = 1 To frames.Count - 1
                            ' The data after the echoed request, without the checksum.
                            Dim start As Integer = _Car.HeaderLength + request.Count
                            Dim data(frames(i).Length - start - If(_Car.IsCan, 0, 1) - 1) As Byte
                            Array.Copy(frames(i), start, data, 0, data.Length)
                            Answer(data)
                        Next
                    End If
                Case 3
                    Chip(command, 12345)
                Case 4
                    Chip(command, 120)
                Case 5
                    Chip(command, protocolWords(_Car.Protocol))
                Case 6
                    Chip(command, 2600)
                Case 7, 8
                    Chip(command, 0)
                Case Else
                    Log(String.Format("< {0:X2} (no answer)", command))
            End Select
        Loop
    End Sub

    Private Sub Chip(ByVal _Command As Integer, ByVal _Value As Integer)
        Log(String.Format("< {0:X2}", _Command))
        Answer(New Byte() {0, CByte(_Value >> 8), CByte(_Value And &HFF)})
    End Sub

    Private Sub Answer(ByVal _Bytes As Byte())
        Log("> " & HexText(_Bytes))
        Send(_Bytes)
    End Sub

End Module
