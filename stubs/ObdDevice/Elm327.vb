' Stand-in for an ELM327 adapter's text protocol (part of the OBD device stand-in, see Program.vb).
' Commands are ASCII lines ended by CR (spaces and case ignored, an empty line repeats the last
' one). Every answer ends with CR, CR and the ">" prompt. After a reset (ATZ) echo is on and
' headers are off, as on the chip. AT commands: Z, I, E0/E1, H0/H1, DP ("AUTO, ISO 9141-2"), DPN
' ("A3"), and D, L, L0/L1, CAF0/1, CFC0/1, IB10, IB96 answer OK; others "?". An OBD request is hex
' (e.g. 010C, 03, 020C00, 050101, 0902): each answer frame is a line of single-spaced hex, with
' headers on "48 6B 10 41 0C 0C 80 xx" (an 11-bit CAN id as three digits: "7E8 03 41 0D 00"). The
' first request after a reset is preceded by "SEARCHING...". Nothing to answer gives "NO DATA".
' A multi-frame answer (mode 09 VIN) comes one frame a line, each ended by the prompt, as the
' reader takes them one at a time (WaitForBytes reads to the prompt).
Friend Module Elm327

    Private Const Identity As String = "ELM327 v1.5"
    Private ReadOnly Descriptions As String() = {"AUTO", "SAE J1850 PWM", "SAE J1850 VPW", "ISO 9141-2", "ISO 14230-4 (KWP 5BAUD)", "ISO 14230-4 (KWP FAST)", _
                                                 "ISO 15765-4 (CAN 11/500)", "ISO 15765-4 (CAN 29/500)", "ISO 15765-4 (CAN 11/250)", "ISO 15765-4 (CAN 29/250)"}

    Friend Sub Run(ByVal _Car As Car)
        Dim echo As Boolean = True
        Dim headers As Boolean = False
        Dim searched As Boolean = False
        Dim last As String = String.Empty

        Do
            Dim line As String = ReadLine()
            Dim command As String = line.Replace(" ", "").ToUpperInvariant
            If command.Length = 0 Then command = last
            last = command
            Log("< " & line)

            Dim lines As New List(Of String)
            If command.StartsWith("AT") Then
                Select Case command.Substring(2)
                    Case "Z"
                        echo = True
                        headers = False
                        searched = False
                        lines.Add(vbCr & Identity)
                    Case "I"
                        lines.Add(Identity)
                    Case "E0", "E1"
                        lines.Add("OK")
                    Case "H0", "H1"
                        headers = command.EndsWith("1")
                        lines.Add("OK")
                    Case "DP"
                        lines.Add("AUTO, " & Descriptions(_Car.Protocol))
                    Case "DPN"
                        lines.Add("A" & _Car.Protocol)
                    Case "D", "L", "L0", "L1", "CAF0", "CAF1", "CFC0", "CFC1", "IB10", "IB96"
                        lines.Add("OK")
                    Case Else
                        lines.Add("?")
                End Select
            ElseIf command.Length >= 2 AndAlso command.Length Mod 2 = 0 AndAlso Text.RegularExpressions.Regex.IsMatch(command, "^[0-9A-F]+$") Then
                Dim request(command.Length \ 2 - 1) As Byte
                For i As Integer = 0 To request.Length - 1
                    request(i) = Convert.ToByte(command.Substring(i * 2, 2), 16)
                Next
                For Each frame As Byte() In _Car.Answer(request)
                    lines.Add(FrameText(frame, headers, _Car))
                Next
                If lines.Count = 0 Then lines.Add("NO DATA")
                If Not searched Then lines(0) = "SEARCHING..." & vbCr & lines(0)
                searched = True
            Else
                lines.Add("?")
            End If

            ' The echo goes before the answer; echo on/off takes effect from the next command.
            If echo Then lines(0) = line & vbCr & lines(0)
            If command = "ATE0" OrElse command = "ATE1" Then echo = command.EndsWith("1")
            For Each answer As String In lines
                Log("> " & answer.Replace(vbCr, " | "))
                Send(Text.Encoding.ASCII.GetBytes(answer & vbCr & vbCr & ">"))
            Next
        Loop
    End Sub

    ''' <summary>One line up to CR; line feeds are dropped.</summary>
    Private Function ReadLine() As String
        Dim line As New Text.StringBuilder
        Do
            Dim b As Integer = Input.NextByte
            If b = 13 Then Return line.ToString
            If b <> 10 Then line.Append(ChrW(b))
        Loop
    End Function

    ''' <summary>A frame as the chip prints it: with headers on all of it, else only the message.</summary>
    Private Function FrameText(ByVal _Frame As Byte(), ByVal _Headers As Boolean, ByVal _Car As Car) As String
        If Not _Headers Then
            Dim messageLength As Integer = _Frame.Length - _Car.HeaderLength - If(_Car.IsCan, 0, 1)
            Return HexText(New ArraySegment(Of Byte)(_Frame, _Car.HeaderLength, messageLength))
        End If
        Dim line As String = HexText(_Frame)
        ' An 11-bit CAN id prints as three digits: "07 E8" -> "7E8".
        If _Car.Protocol = 6 OrElse _Car.Protocol = 8 Then line = line.Substring(1, 1) & line.Substring(3)
        Return line
    End Function

End Module
