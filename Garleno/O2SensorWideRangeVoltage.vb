''' <summary>
''' Decodes a four-byte wide-range oxygen sensor reply for one bank and sensor pair. The first two
''' bytes become an equivalence ratio in Value. The last two bytes become a voltage, which is
''' written to each ScaledPid linked to this instance. The three-argument constructor builds the
''' ratio instance with PIDLinked at 0; the four-argument one builds the voltage instance, sets
''' PIDLinked, and takes the voltage names and the 0 to 7.999 range. Only the ratio instance decodes
''' bytes, so a voltage instance shows whatever Value was last pushed into it, and UpdateSensor
''' renames either kind while keeping its role.
''' </summary>
Friend Class O2SensorWideRangeVoltage
    Inherits ScaledPid

    ' Description:  O2S - Equivalence ratio and voltage for O2 sensor 
    '               (most sensors will not support both the ratio and voltage)

#Region "Class Level Variables "

    ''' <summary>
    ''' Joined with ".1" in ProcessReturnValue, this tags log entries from this class as "110.1".
    ''' </summary>
    Private Const ModuleCode As String = "110"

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
    ''' Last voltage computed from bytes 2 and 3, kept so it can be read back after the linked
    ''' entries are updated.
    ''' </summary>
    Private _LinkedValueV As Single


    Friend Property LinkedValueV() As Single
        Get
            Return _LinkedValueV
        End Get
        Private Set(ByVal value As Single)
            _LinkedValueV = value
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
        ' The 0 to 1.999 range matches 65535 × 0.0000305, the largest ratio a 16-bit combined
        ' value can give.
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
    ''' Base Voltage constructor
    ''' </summary>
    ''' <param name="_PID"></param>
    ''' <param name="_PIDLinked"></param>
    ''' <param name="_Bank"></param>
    ''' <param name="_Sensor"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _PID As Byte, ByVal _PIDLinked As Byte, ByVal _Bank As String, ByVal _Sensor As String)
        ' The 0 to 7.999 range covers the voltage scale below, where a combined 65535 gives about
        ' 7.995 V.
        MyBase.New( _
              _PID, _
              GetCodeFromBankSensor(_PIDLinked, _Bank, _Sensor), _
              GetNameFromBankSensor(_PIDLinked, _Bank, _Sensor), _
              GetDescrFromBankSensor(_PIDLinked, _Bank, _Sensor), _
              ObdPid.PidSource.Sae, _
              ObdPid.PidType.Generic, _
              ObdPid.PidCategory.O22, _
              4, _
              UnitConverter.MeasureKind.Voltage, _
              "0.000", _
              "", _
              0.0F, _
              7.999F, False, True)
        ' Must be nonzero for the voltage names and for ProcessReturnValue to skip decoding. It is
        ' set here because the base constructor does not take it.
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
        ' Bank "2" and sensor "1" give "EQ_RAT21" for the ratio and "OS221" for any nonzero pid.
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
        Else Return String.Format("O2 Sensor (Wide Range) Bank {0} - Sensor {1} Voltage", bank, sensor)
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
        ' Passing the stored PIDLinked keeps the ratio or voltage naming the instance was created
        ' with.
        PIDCode = GetCodeFromBankSensor(PIDLinked, bank, sensor)
        PIDName = GetNameFromBankSensor(PIDLinked, bank, sensor)
        PIDDescription = GetDescrFromBankSensor(PIDLinked, bank, sensor)
    End Sub

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String

        Const ProcName As String = "ProcessReturnValue"
        Const HistoryParams As String = ".1"

        Dim s As String
        Try
            ' A voltage instance skips decoding and returns its Value as last set by a ratio
            ' instance's loop.
            If Me.PIDLinked = 0 Then
                ' A reply of the wrong length is rejected before indexing and ends as "NO DATA".
                If _Value.Length <> ReturnByteLength Then
                    Throw New Exception(String.Format("{0} passed invalid data paramenters (expected: {1} returned: {2}  Values {3}", "clsOBD2PID_O2S_WideRangeVoltage" & "." & ProcName, ReturnByteLength, _Value.Length, _Value.ToString))
                End If
                ' The ratio is the combined first two bytes times 0.0000305: a combined value of
                ' 32768 gives about 0.999.
                Value = CSng(UnitConverter.CombineBytes(_Value(0), _Value(1)) * 0.0000305)
                If MyBase._linkedPids IsNot Nothing AndAlso MyBase._linkedPids.Count > 0 Then
                    For Each ep As ObdRequest In MyBase._linkedPids.Values
                        If TypeOf ep Is ScaledPid Then
                            ' The voltage is the combined last two bytes times 0.000122 V: 32768
                            ' gives about 3.998 V, and 65535 gives about 7.995 V. It is recomputed
                            ' for each linked entry.
                            LinkedValueV = CSng(UnitConverter.CombineBytes(_Value(2), _Value(3)) * 0.000122)
                            ep.Value = LinkedValueV

                        End If
                    Next
                End If
            End If

            s = Value.ToString

        Catch ex As Exception
            ' Any exception raised while decoding is logged with the reply in hex under "110.1",
            ' and "NO DATA" is returned; Value is not reset.
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", ex.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & HistoryParams, True)
            s = "NO DATA"
        End Try
        Return s
    End Function

#End Region

End Class
