' Stand-in for the OBD-II adapter hardware and the car behind it, which these machines lack.
' A console program that speaks on its standard input / output either as an ELM327 adapter (text
' protocol, Elm327.vb) or as the mOByDic chip adapter (binary protocol, Mobydic.vb), with a small
' simulated car behind it (Car.vb). start.sh gives it a serial port: socat joins a pseudo-terminal
' (linked at the port path) to this program, and Garleno opens that port with ptyioctl.so preloaded.
'
' Usage: mono ObdDevice.exe <elm|mobydic> [protocol]
'   protocol: the ELM protocol number the car speaks, 1 J1850 PWM, 2 J1850 VPW, 3 ISO 9141-2
'   (default: the O2 sensor tests refuse CAN), 4 KWP2000 slow init, 5 KWP2000 fast init,
'   6 CAN 11/500, 7 CAN 29/500, 8 CAN 11/250, 9 CAN 29/250.
' Each request and answer is logged on standard error. The program ends when its input closes.
Module Program

    Friend Input As New InputBytes
    Private ReadOnly Output As IO.Stream = Console.OpenStandardOutput

    Function Main(ByVal _Args As String()) As Integer
        Dim protocol As Integer = 3
        If _Args.Length < 1 OrElse (_Args.Length > 1 AndAlso Not (Integer.TryParse(_Args(1), protocol) AndAlso protocol >= 1 AndAlso protocol <= 9)) Then
            Console.Error.WriteLine("Usage: ObdDevice.exe <elm|mobydic> [protocol 1-9]")
            Return 2
        End If

        Dim car As New Car(protocol)
        Select Case _Args(0).ToLowerInvariant
            Case "elm"
                Elm327.Run(car)
            Case "mobydic"
                Mobydic.Run(car)
            Case Else
                Console.Error.WriteLine("Usage: ObdDevice.exe <elm|mobydic> [protocol 1-9]")
                Return 2
        End Select
        Return 0
    End Function

    Friend Sub Send(ByVal _Bytes As Byte())
        Output.Write(_Bytes, 0, _Bytes.Length)
        Output.Flush()
    End Sub

    Friend Sub Log(ByVal _Text As String)
        Console.Error.WriteLine(_Text)
    End Sub

    Friend Function HexText(ByVal _Bytes As IEnumerable(Of Byte)) As String
        Dim parts As New List(Of String)
        For Each b As Byte In _Bytes
            parts.Add(b.ToString("X2"))
        Next
        Return String.Join(" ", parts)
    End Function

End Module

''' <summary>
''' Standard input as a queue of bytes, read on its own thread so a read can give up after a
''' while (the binary protocol has no terminator and ends a request with a pause).
''' </summary>
Friend Class InputBytes
    Private ReadOnly mQueue As New Collections.Concurrent.BlockingCollection(Of Integer)

    Friend Sub New()
        Dim reader As New Threading.Thread(
            Sub()
                Dim stdin As IO.Stream = Console.OpenStandardInput
                Dim b As Integer
                Do
                    b = stdin.ReadByte
                    mQueue.Add(b)
                Loop While b >= 0
            End Sub)
        reader.IsBackground = True
        reader.Start()
    End Sub

    ''' <summary>The next byte, or -1 after _TimeoutMs. Ends the program when the input closes.</summary>
    Friend Function NextByte(Optional ByVal _TimeoutMs As Integer = Threading.Timeout.Infinite) As Integer
        Dim b As Integer
        If Not mQueue.TryTake(b, _TimeoutMs) Then Return -1
        If b < 0 Then Environment.Exit(0)
        Return b
    End Function
End Class
