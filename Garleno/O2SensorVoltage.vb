''' <summary>
''' Decodes a two-byte oxygen sensor reply for one bank and sensor pair. The first byte becomes a
''' voltage in Value. The second byte, scaled to a percentage trim, is pushed into each ScaledPid
''' linked to this instance. One class serves both roles: the three-argument constructor builds the
''' voltage instance with PIDLinked left at 0, and the four-argument one builds the trim instance
''' with PIDLinked set, which switches its code, name and description. Only an instance with
''' PIDLinked at 0 decodes bytes; a trim instance returns whatever Value was last written into it,
''' and UpdateSensor renames either kind without changing its role.
''' </summary>
Friend Class O2SensorVoltage
    Inherits ScaledPid
    ' Description:  Oxygen Sensor output Voltage 

#Region "Class Level Variables "

    ''' <summary>
    ''' Joined with the ".1" suffix in ProcessReturnValue, this tags log entries from this class as
    ''' "108.1".
    ''' </summary>
    Private Const ModuleCode As String = "108"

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
    ''' Holds the last trim computed from the second reply byte. It is not written when that byte is
    ''' 255, so it then keeps its earlier value while the linked entries get 0.
    ''' </summary>
    Private _LinkedValueO2 As Double = 0

    Friend Property LinkedValueO2() As Double
        Get
            Return _LinkedValueO2
        End Get
        Private Set(ByVal value As Double)
            _LinkedValueO2 = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Base Voltage Constructor
    ''' </summary>
    ''' <param name="_PID"></param>
    ''' <param name="_Bank"></param>
    ''' <param name="_Sensor"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _PID As Byte, ByVal _Bank As String, ByVal _Sensor As String)

        ' Passing 0 as the linked PID selects the voltage strings, so bank "1" and sensor "2" give
        ' the code "O2S12".
        MyBase.New( _
                    _PID, _
                    GetCodeFromBankSensor(0, _Bank, _Sensor), _
                    GetNameFromBankSensor(0, _Bank, _Sensor), _
                    GetDescrFromBankSensor(0, _Bank, _Sensor), _
                    ObdPid.PidSource.Sae, _
                    ObdPid.PidType.Generic, _
                    ObdPid.PidCategory.O22, _
                    2, _
                    UnitConverter.MeasureKind.Voltage, _
                    "0.000", "", _
                    0.0F, _
                    1.272F, _
                    False, True)

        _BankNumber = _Bank
        _SensorNumber = _Sensor

    End Sub

    ''' <summary>
    ''' Base shortterm trim constructor
    ''' </summary>
    ''' <param name="_PID"></param>
    ''' <param name="_PIDLinked"></param>
    ''' <param name="_Bank"></param>
    ''' <param name="_Sensor"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _PID As Byte, ByVal _PIDLinked As Byte, ByVal _Bank As String, ByVal _Sensor As String)
        MyBase.New( _
                     _PID, _
                     GetCodeFromBankSensor(_PIDLinked, _Bank, _Sensor), _
                     GetNameFromBankSensor(_PIDLinked, _Bank, _Sensor), _
                     GetDescrFromBankSensor(_PIDLinked, _Bank, _Sensor), _
                     ObdPid.PidSource.Sae, _
                     ObdPid.PidType.Generic, _
                     ObdPid.PidCategory.O22, _
                     2, _
                     UnitConverter.MeasureKind.Percentage, _
                     "0.0", "", _
                     -100.0F, _
                     99.22F, _
                     False, True)
        ' Set after the base constructor because ProcessReturnValue and UpdateSensor both test it.
        ' _PIDLinked must be nonzero for this instance to take the trim names and to skip byte
        ' decoding.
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
        ' Any nonzero pid chooses the trim code. Bank "2" and sensor "1" give "SHRTFT21" for a
        ' trim instance and "O2S21" otherwise.
        If pid = 0 Then Return "O2S" & bank & sensor Else Return "SHRTFT" & bank & sensor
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
        If pid = 0 Then Return String.Format("O2 Sensor Bank {0} - Sensor {1} Voltage", bank, sensor) _
        Else Return String.Format("O2 Sensor Bank {0} - Sensor {1} Short Term Fuel Trim", bank, sensor)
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
        ' Passing the stored PIDLinked keeps the voltage or trim naming the instance was built
        ' with, so only the bank and sensor parts change.
        PIDCode = GetCodeFromBankSensor(PIDLinked, bank, sensor)
        PIDName = GetNameFromBankSensor(PIDLinked, bank, sensor)
        PIDDescription = GetDescrFromBankSensor(PIDLinked, bank, sensor)
    End Sub

    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String

        Const ProcName As String = "ProcessReturnValue"
        Const HistoryParams As String = ".1"

        Dim s As String
        Try
            ' Only the voltage instance parses bytes; a trim instance falls through and returns
            ' its current Value as text.
            If PIDLinked = 0 Then
                ' A reply of the wrong length is not decoded; the throw sends it to the
                ' log-and-"NO DATA" path below.
                If _Value.Length <> ReturnByteLength Then
                    Throw New Exception(String.Format("{0} passed invalid data paramenters (expected: {1} returned: {2}  Values {3}", "clsOBD2PID_O2S_Conventional" & "." & ProcName, ReturnByteLength, _Value.Length, _Value.ToString))

                End If
                ' Each count is 5 mV: a byte of 100 gives 0.5 V and a byte of 255 gives 1.275 V.
                Value = CSng(_Value(0) * 0.005)
                If MyBase._linkedPids IsNot Nothing AndAlso MyBase._linkedPids.Count > 0 Then
                    For Each ep As ObdRequest In MyBase._linkedPids.Values
                        If TypeOf ep Is ScaledPid Then
                            ' A second byte of 255 is not scaled; each linked entry is set to 0
                            ' instead.
                            If _Value(1) < 255 Then
                                ' Centres the byte on 128 at 100/128 percent per count: 128 gives
                                ' 0, 0 gives -100, and 200 gives 72 × 0.78125 = 56.25.
                                LinkedValueO2 = CSng(((_Value(1) - 128.0F) * (100 / 128)))
                                ep.Value = LinkedValueO2
                            Else
                                ep.Value = 0
                            End If
                        End If
                    Next
                End If
            End If

            s = Value.ToString

        Catch ex As Exception
            ' Any exception raised while decoding, including one from a short or missing reply, is
            ' logged here. The log entry carries the reply in hex under "108.1", and the caller
            ' gets "NO DATA"; Value is not reset.
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", ex.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & HistoryParams, True)
            s = "NO DATA"
        End Try

        Return s

    End Function

#End Region

End Class
