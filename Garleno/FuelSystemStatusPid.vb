Partial Friend Class FuelSystemStatusPid
    Inherits ObdPid

#Region "Variables"
    Const ModuleCode As String = "105"

    ''' <summary>
    ''' Must hold the status texts before GetFuelStatus runs. Entry 0 is the fallback for statuses
    ''' with no matching text.
    ''' </summary>
    Dim FuelStatusStrings As String()

#End Region


#Region "Constructors"
    ''' <summary>
    ''' PID $03: fuel system 1 status in byte A, fuel system 2 in byte B. Entry n of the texts is
    ''' bit n - 1 of the status byte, as SAE J1979 defines them.
    ''' </summary>
    Friend Sub New()
        MyBase.New(&H3, "FUELSYS", "Fuel System Status", "", _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, ObdPid.PidCategory.Fuel, 2, True)

        FuelStatusStrings = New String() {"N/A", _
                                          "Open loop - has not yet satisfied conditions to go closed loop", _
                                          "Closed loop - using oxygen sensor(s) as feedback for fuel control", _
                                          "Open loop due to driving conditions", _
                                          "Open loop due to detected system fault", _
                                          "Closed loop, but fault with at least one oxygen sensor"}
    End Sub
#End Region

#Region "Methods"
    Private Function GetFuelStatus(ByVal b As Byte) As String
        Dim myReturn As String = Convert.ToString(b, 2).PadLeft(8, "0")
        Dim myIndex As Byte
        ' The index is 8 minus the position of the first "1" from the left. Example: b = 2 gives
        ' "00000010", IndexOf 6, index 2; b = 128 gives 8; b = 0 gives IndexOf -1 and index 9.
        myIndex = CByte(8 - myReturn.IndexOf("1"))

        ' Indices beyond the end of the array, such as 9 for b = 0, fall back to entry 0.
        If myIndex < 0 Or myIndex > FuelStatusStrings.Length - 1 Then
            Return FuelStatusStrings(0) ' In the event of unmapped status
        Else
            Return FuelStatusStrings(myIndex)
        End If
    End Function


    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        Dim myError As String = ".1"

        Try
            If MyBase.Kind = ObdPid.PidType.Generic Then
                ' Only the first byte feeds this request, and an empty reply throws into "NO
                ' DATA".
                MyBase.Value = GetFuelStatus(_Value(0))
                ' For each slave monitoring PID, update value.
                ' First byte received will be the PID value for master PID, the second byte the value for the linked PID.
                If _linkedPids IsNot Nothing AndAlso _linkedPids.Count > 0 Then
                    Dim myPID As ObdRequest
                    For Each myPID In _linkedPids.Values
                        ' Every linked request gets the second byte's status. A one-byte reply
                        ' throws here, after this request's own Value was already updated.
                        myPID.Value = GetFuelStatus(_Value(1))
                    Next
                End If
            End If

            Return MyBase.Value.ToString
        Catch myEx As Exception
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", myEx.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & myError, True)

            Return "NO DATA"
        End Try
    End Function

#End Region

End Class
