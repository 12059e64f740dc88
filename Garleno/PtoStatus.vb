''' <summary>
''' Maps the one-byte Power Take Off reply to off, on or "Unknown" text and stores that text as
''' Value.
''' </summary>
Friend Class PtoStatus
    Inherits ObdPid

    ' Description:  Power Take Off status

#Region "Class Level Variables "

    Private Const ModuleCode As String = "111"

#End Region

#Region "Constructors"
    Friend Sub New()
        MyBase.New( _
                    30, _
                    "PTO_STAT", _
                    "Auxiliary Input Status, Power Take Off (PTO) Status", _
                    "", _
                    ObdPid.PidSource.Sae, _
                    ObdPid.PidType.Generic, _
                    ObdPid.PidCategory.Auxiliary, _
                    1, _
                    False)

        ' Filled here because ProcessReturnValue indexes it by the raw value; index 2 is the
        ' fallback entry.
        _DisplayVariants = {"PTO not active (OFF)", _
                            "PTO active (ON)", _
                            "Unknown"}
    End Sub

#End Region

#Region "Private Variables"

    Private _DisplayVariants() As String

#End Region

#Region "Friend Methods"

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String

        Const HistoryParams As String = ".1"

        Dim s As String
        Try
            Dim i As Integer = ReadRawValue(_Value)
            ' Only 0 and 1 count as states; any other raw value, such as 5, shows "Unknown".
            If i < 0 Or i > 1 Then i = 2
            Value = _DisplayVariants(i)
            s = Value.ToString
        Catch ex As Exception
            ' Failures are logged under "111.1" with the reply in hex and return "NO DATA".
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", ex.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & HistoryParams, True)
            s = "NO DATA"
        End Try

        Return s

    End Function

#End Region

End Class
