''' <summary>
''' Turns the one-byte reply of PID $12 into a secondary air status text, stores it in Value and
''' returns it. Any failure is logged and returns "NO DATA".
''' </summary>
Friend Class SecondaryAirStatusPid
    Inherits ObdPid

    Private Const ModuleCode = "103"

    Friend Sub New()
        ' A length of 1 makes ReadRawValue reject every reply that is not exactly one byte.
        MyBase.New(&H12, "AIR_STAT", "Commanded Secondary Air Status", "", _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, ObdPid.PidCategory.Air, 1, True)

    End Sub

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        Dim myError As String = ".1"

        Try
            ' When IsSupported is False, this "N/A" is stored without reading the reply at all.
            Dim s As String = "N/A"

            ' Decoded only once the vehicle's supported-PID bitmap has listed this PID.
            If Me.IsSupported Then
                ' Values other than 0, 1 and 2 leave the result at "N/A".
                Select Case ReadRawValue(_Value)
                    Case 0
                        s = "Upstream of first catalytic converter"
                    Case 1
                        s = "Downstream of first catalytic converter inlet"
                    Case 2
                        s = "Atmosphere / Off"
                End Select
            End If

            Me.Value = s

            Return s
        Catch myEx As Exception
            ' Logged as "103.1". Value keeps its previous text because the assignment above was
            ' skipped.
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", myEx.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & myError, True)
            Return "NO DATA"
        End Try
    End Function

End Class
