''' <summary>
''' Turns the one-byte reply naming the OBD requirements a vehicle was designed to into display text
''' from a fixed table, showing "N/A" for values the table does not cover.
''' </summary>
Friend Class ObdStandards
    Inherits ObdPid

    ' Description:  OBD2 requirements to which vehicle is designed

#Region "Class Level Variables "

    Private Const ModuleCode As String = "112"

#End Region

#Region "Constructors"
    Friend Sub New()
        MyBase.New( _
                    28, _
                    "OBDSUP", _
                    "OBD requirements to which vehicle is designed", _
                    "", _
                    ObdPid.PidSource.Sae, _
                    ObdPid.PidType.Generic, _
                    ObdPid.PidCategory.Auxiliary, _
                    1, _
                    False)

    End Sub

#End Region

#Region "Friend Built-in fields"
    ''' <summary>
    ''' Builds a new 14-entry array, indexed 0 to 13, on every read, so a caller altering the result
    ''' does not affect later lookups.
    ''' </summary>
    Friend Shared ReadOnly Property DisplayVariants() As String()
        Get
            Return New String() { _
                                  "N/A", _
                                  "OBD II (California ARB)", _
                                  "OBD (Federal EPA)", _
                                  "OBD and OBD II", _
                                  "OBD I", _
                                  "Not OBD compliant", _
                                  "EOBD", _
                                  "EOBD and OBD II", _
                                  "EOBD and OBD", _
                                  "EOBD, OBD and OBD II", _
                                  "JOBD", _
                                  "JOBD and OBD II", _
                                  "JOBD and EOBD", _
                                  "JOBD, EOBD, and OBD II"}
        End Get
    End Property
#End Region

#Region "Friend Methods"

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String

        Const HistoryParams As String = ".1"

        Dim s As String
        Try
            Dim i As Integer = ReadRawValue(_Value)
            ' Raw values 1 to 13 pick their own entry, while 0 and anything outside that range
            ' fall to index 0, "N/A", which keeps the index within the table. For example, 6 gives
            ' "EOBD" and 14 gives "N/A".
            If i < 1 Or i > 13 Then i = 0
            Value = DisplayVariants(i)
            s = Value.ToString
        Catch ex As Exception
            ' Failures are logged under "112.1" with the reply in hex, and "NO DATA" is returned.
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", ex.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & HistoryParams, True)
            s = "NO DATA"
        End Try

        Return s

    End Function

#End Region

End Class
