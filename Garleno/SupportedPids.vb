''' <summary>
''' Class used for retrieving supported PIDs
''' </summary>
Friend Class SupportedPids
    Inherits ObdPid

    ''' <summary>
    ''' The name shows the covered range, e.g. PID 32 gives "Supported PIDs (32 to 64)". Continuous
    ''' monitoring is off for this request.
    ''' </summary>
    Friend Sub New(ByVal _PID As Byte)
        ' Call parent constructor, prevent monitoring during request
        MyBase.New(_PID, "PIDSUP" & _PID, String.Format("Supported PIDs ({0} to {1})", _PID, _PID + 32), "", _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, ObdPid.PidCategory.Auxiliary, 4, False)
    End Sub


    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        Return ""
    End Function

End Class
