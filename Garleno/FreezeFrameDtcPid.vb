''' <summary>
''' DTC that triggered freeze frame
''' </summary>
Friend Class FreezeFrameDtcPid
    Inherits ObdPid

    Private Const ModuleCode = "104"

    Friend Sub New()
        ' PID $02 expects a two-byte reply and passes False as the continuous-monitor flag.
        MyBase.New(2, "DTCFRZF", "DTC that caused required freeze frame data storage", "", _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, ObdPid.PidCategory.Diagnostic, 2, False)
    End Sub

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        Dim myError As String = ".1"
        Try
            ' At least two bytes are needed and any after the second are ignored; a shorter reply
            ' throws into the handler below, which logs it and returns NO DATA.
            If _Value.Length > 1 Then
                Me.Value = New PidCode(_Value(0), _Value(1))
                Return Me.Value.ToString
            Else
                Throw New Exception("Could not process return value " & UnitConverter.FormatHexBytes(_Value, True))
            End If
        Catch myEx As Exception
            ' Logged under location code 104.1, with the raw reply bytes in hex.
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", myEx.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & myError, True)
            Return "NO DATA"
        End Try
    End Function
End Class
