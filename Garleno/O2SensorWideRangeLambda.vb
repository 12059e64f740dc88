''' <summary>
''' Decodes a four-byte wide-range oxygen sensor reply for one bank and sensor pair. The first two
''' bytes become an equivalence ratio in Value. The last two bytes become a current in milliamps,
''' which is written to each ScaledPid linked to this instance. The three-argument constructor
''' builds the ratio instance with PIDLinked at 0; the four-argument one builds the current
''' instance, sets PIDLinked, and takes the current names, format and range. Only the ratio instance
''' decodes bytes, so a current instance reports whatever Value was last pushed into it, and
''' UpdateSensor renames either kind while keeping its role.
''' </summary>
Friend Class O2SensorWideRangeLambda
    Inherits ScaledPid

    ' Description:  Equivalence ratio and current for O2 sensor 
    '               (most sensors will not support both the ratio and current)

#Region "Class Level Variables "

    ''' <summary>
    ''' Joined with ".1" in ProcessReturnValue, this tags log entries from this class as "109.1".
    ''' </summary>
    Private Const ModuleCode As String = "109"

    Private _BankNumber As String

#End Region

#Region "Properties"

    Friend ReadOnly Property BankNumber() As String
        Get
            Return _BankNumber
        End Get
    End Property

    Private _SensorNumber As String
    Friend ReadOnly Property SensorNumber() As String
        Get
            Return _SensorNumber
        End Get
    End Property

    ''' <summary>
    ''' Last current computed from bytes 2 and 3, kept so it can be read back after the linked
    ''' entries have been updated.
    ''' </summary>
    Private _LinkedValueI As Single


    Friend Property LinkedValueI() As Single
        Get
            Return _LinkedValueI
        End Get
        Private Set(ByVal value As Single)
            _LinkedValueI = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Base equivalence ratio constructor
    ''' </summary>
    ''' <param name="_PID"></param>
    ''' <param name="_Bank"></param>
    ''' <param name="_Sensor"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _PID As Byte, ByVal _Bank As String, ByVal _Sensor As String)

        ' The 0 to 1.999 range matches the ratio scale below applied to a 16-bit combined value:
        ' 65535 × 0.0000305 is about 1.999.
        MyBase.New( _
                     _PID, _
                     GetCodeFromBankSensor(0, _Bank, _Sensor), _
                     GetNameFromBankSensor(0, _Bank, _Sensor), _
                     GetDescrFromBankSensor(0, _Bank, _Sensor), _
                     ObdPid.PidSource.Sae, _
                     ObdPid.PidType.Generic, _
                     ObdPid.PidCategory.O22, _
                     4, _
                     UnitConverter.MeasureKind.Lambda, _
                     "0.000", "", _
                     0.0F, _
                     1.999F, _
                     False, True)

        _BankNumber = _Bank
        _SensorNumber = _Sensor
    End Sub

    ''' <summary>
    ''' Base current constructor
    ''' </summary>
    ''' <param name="_PID"></param>
    ''' <param name="_PIDLinked"></param>
    ''' <param name="_Bank"></param>
    ''' <param name="_Sensor"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _PID As Byte, ByVal _PIDLinked As Byte, ByVal _Bank As String, ByVal _Sensor As String)
        ' The -128 to 127.996 range is the current scale below applied to combined values of 0 and
        ' 65535.
        MyBase.New( _
                  _PID, _
                  GetCodeFromBankSensor(_PIDLinked, _Bank, _Sensor), _
                  GetNameFromBankSensor(_PIDLinked, _Bank, _Sensor), _
                  GetDescrFromBankSensor(_PIDLinked, _Bank, _Sensor), _
                  ObdPid.PidSource.Sae, _
                  ObdPid.PidType.Generic, _
                  ObdPid.PidCategory.O22, _
                  4, _
                  UnitConverter.MeasureKind.Milliamps, _
                  "0.000", "", _
                  -128.0F, _
                  127.996F, _
                  False, True)
        ' Must be nonzero for the current names and for ProcessReturnValue to skip byte decoding.
        ' It is set here because the base constructor does not receive it.
        MyBase.PIDLinked = _PIDLinked

        _BankNumber = _Bank
        _SensorNumber = _Sensor

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Resolves variant names thru a static (fixed value) function
    ''' </summary>
    ''' <param name="pid"></param>
    ''' <param name="bank"></param>
    ''' <param name="sensor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetCodeFromBankSensor(ByVal pid As Byte, ByVal bank As String, ByVal sensor As String) As String
        ' Bank "1" and sensor "1" give "EQ_RAT11" for the ratio and "OS211" for any nonzero pid.
        If pid = 0 Then Return "EQ_RAT" & bank & sensor Else Return "OS2" & bank & sensor
    End Function

    ''' <summary>
    ''' Resolves variant names thru a static (fixed value) function
    ''' </summary>
    ''' <param name="pid"></param>
    ''' <param name="bank"></param>
    ''' <param name="sensor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetNameFromBankSensor(ByVal pid As Byte, ByVal bank As String, ByVal sensor As String) As String
        If pid = 0 Then Return String.Format("O2 Sensor (Wide Range) Bank {0} - Sensor {1} Equivalence Ratio", bank, sensor) _
        Else Return String.Format("O2 Sensor (Wide Range) Bank {0} - Sensor {1} Current", bank, sensor)
    End Function

    ''' <summary>
    ''' Resolves variant names thru a static (fixed value) function
    ''' </summary>
    ''' <param name="pid"></param>
    ''' <param name="bank"></param>
    ''' <param name="sensor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetDescrFromBankSensor(ByVal pid As Byte, ByVal bank As String, ByVal sensor As String) As String
        Return GetNameFromBankSensor(pid, bank, sensor)
    End Function

#End Region

#Region "Friend Methods"

    Friend Sub UpdateSensor(ByVal bank As String, ByVal sensor As String)
        _BankNumber = bank
        _SensorNumber = sensor
        ' Uses the stored PIDLinked so that a rename keeps the ratio or current naming chosen at
        ' construction.
        PIDCode = GetCodeFromBankSensor(PIDLinked, bank, sensor)
        PIDName = GetNameFromBankSensor(PIDLinked, bank, sensor)
        PIDDescription = GetDescrFromBankSensor(PIDLinked, bank, sensor)
    End Sub

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String

        Const ProcName As String = "ProcessReturnValue"
        Const HistoryParams As String = ".1"

        Dim s As String
        Try
            ' A current instance skips decoding and returns its Value as last written by a ratio
            ' instance's loop.
            If Me.PIDLinked = 0 Then
                ' A reply whose length differs from ReturnByteLength is rejected before any byte
                ' is indexed and ends as "NO DATA".
                If _Value.Length <> ReturnByteLength Then
                    Throw New Exception(String.Format("{0} passed invalid data paramenters (expected: {1} returned: {2}  Values {3}", "clsOBD2PID_O2S_WideRangeCurrent" & "." & ProcName, ReturnByteLength, _Value.Length, _Value.ToString))
                End If
                ' The ratio is the combined first two bytes times 0.0000305: a combined value of
                ' 32768 gives about 0.999, and 65535 gives about 1.999.
                Value = CSng(UnitConverter.CombineBytes(_Value(0), _Value(1)) * 0.0000305)
                If MyBase._linkedPids IsNot Nothing AndAlso MyBase._linkedPids.Count > 0 Then
                    For Each ep As ObdRequest In MyBase._linkedPids.Values
                        If TypeOf ep Is ScaledPid Then
                            ' The current is the combined last two bytes in 1/256 mA steps, offset
                            ' by 128: 0 gives -128, 32768 gives 0, and 33024 gives 129 - 128 = 1.
                            ' The same result is recomputed for every linked entry.
                            LinkedValueI = CSng((UnitConverter.CombineBytes(_Value(2), _Value(3)) * 0.00390625) - 128.0)
                            ep.Value = LinkedValueI
                        End If
                    Next
                End If
            End If

            s = Value.ToString
        Catch ex As Exception
            ' Any exception raised while decoding is logged with the reply in hex under "109.1",
            ' and the caller gets "NO DATA"; Value is not reset.
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", ex.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & HistoryParams, True)
            s = "NO DATA"
        End Try
        Return s
    End Function

#End Region

End Class
