''' <summary>
''' Short and Long Term Fuel Trim. Monitor both values simultaneously
''' </summary>
Friend Class FuelTrimPid
    Inherits ScaledPid

#Region "Variables"
    ''' <summary>
    ''' Logged as error code "106.1".
    ''' </summary>
    Private Const ModuleCode As String = "106"

    ' Short / Long Term Fuel%
    Private _FuelTrimBank As String

#End Region

#Region "Constructors"
    ''' <summary>
    ''' -100 and 99.22 are the ends of (A - 128) * 100 / 128 for A = 0 and A = 255. No English
    ''' format is given and no unit label is appended.
    ''' </summary>
    Friend Sub New(ByVal _PID As Byte, ByVal _Bank As String)
        MyBase.New(_PID, BuildCode(_PID, _Bank), BuildName(_PID, _Bank), BuildDescription(_PID, _Bank), _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, ObdPid.PidCategory.Fuel, 2, _
        UnitConverter.MeasureKind.Percentage, "0.0", , -100, 99.22, False)

        ' SHRTFT/LONGFT Bank from request
        _FuelTrimBank = _Bank
    End Sub

    ''' <summary>
    ''' The base constructor stores PIDLinked as 0, so the linked ID is set afterwards.
    ''' </summary>
    Friend Sub New(ByVal _PID As Byte, ByVal _PIDLinked As Byte, ByVal _Bank As String)
        MyBase.New(_PID, BuildCode(_PID, _Bank), BuildName(_PID, _Bank), BuildDescription(_PID, _Bank), _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, ObdPid.PidCategory.Fuel, 2, _
        UnitConverter.MeasureKind.Percentage, "0.0", , -100, 99.22, False)

        ' Used for continuous monitoring
        MyBase.PIDLinked = _PIDLinked

        ' SHRTFT/LONGFT Bank from request
        _FuelTrimBank = _Bank
    End Sub

    ''' <summary>
    ''' PIDs 6 and 8 are short term and 7 and 9 long term. Any other PID gets a "??FT" placeholder
    ''' instead of failing.
    ''' </summary>
    Private Shared Function BuildCode(ByVal b As Byte, ByVal s As String) As String
        Select Case b
            Case 6, 8
                Return "SHRTFT" & s
            Case 7, 9
                Return "LONGFT" & s
            Case Else
                Return "??FT" & s
        End Select
    End Function

    Private Shared Function BuildName(ByVal b As Byte, ByVal s As String) As String
        Select Case b
            Case 6, 8
                Return "Short Term Fuel Trim - Bank " & s
            Case 7, 9
                Return "Long Term Fuel Trim - Bank " & s
            Case Else
                Return "??FT" & s
        End Select
    End Function

    Private Shared Function BuildDescription(ByVal b As Byte, ByVal s As String) As String
        Select Case b
            Case 6, 8
                Return "Short Term Fuel Trim Bank " & s & " shall indicate the correction being utilized by the closed loop fuel algorithm."
            Case 7, 9
                Return "Fuel trim correction for Bank " & s & " stored in Non-volatile RAM or Keep-alive RAM.  LONGFT shall indicate the correction being utilized by the fuel control algorithm at the time the data is requested, in both open loop and closed loop fuel control."
            Case Else
                Return "??FT" & s
        End Select
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' Fuel Trim Source (R/L), for multiple fuel banks
    ''' </summary>
    Friend Property Bank() As String
        Get
            Return _FuelTrimBank
        End Get
        Set(ByVal Value As String)
            _FuelTrimBank = Value
        End Set
    End Property

#End Region

#Region "Methods"
    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        Dim myError As String = ".1"

        Try
            If MyBase.Kind = ObdPid.PidType.Generic Then
                ' must be 2 bytes, the result of monitoring both $06 PID and also linked $07 PID simultaneously

                If _Value.Length <> Me.ReturnByteLength Then
                    ' Reached for any reply other than exactly ReturnByteLength (2) bytes. The
                    ' throw leads to the log and "NO DATA" with Value unchanged.
                    Dim myErrorMessage As String = "{0} passed invalid data paramenters (expected: {1} returned: {2}  Values {3}"
                    Throw New Exception(String.Format(myErrorMessage, "clsOBD2PID_FuelTrim.ProcessReturnValue", Me.ReturnByteLength, _Value.Length, _Value.ToString))
                End If

                ' The first byte determines the current trim percentage, use the following formula as defined by the SAE:
                ' Current Trim = Byte1 - 128 * (100/128)
                MyBase.Value = CSng((_Value(0) - 128) * (CSng(100) / CSng(128)))

                ' If a linked PID was monitored (STFT/LTFT M1), process.
                ' first byte will be the PID value for master PID (e.g. Master PID assigned as $03 current, and the $07 Slave PID (long term fuel trim - Bank 1) also monitored).
                If _linkedPids IsNot Nothing AndAlso _linkedPids.Count > 0 Then
                    Dim myPID As ObdRequest
                    For Each myPID In _linkedPids.Values
                        ' Only ScaledPid links are updated; linked requests of other types are
                        ' skipped without notice.
                        If TypeOf (myPID) Is ScaledPid Then
                            ' A Byte minus the Integer 128 is computed as Integer, so bytes below
                            ' 128 give negative trims. Example: 0x80 gives 0, 0x00 gives -100,
                            ' 0xFF gives 99.22.
                            myPID.Value = CSng((_Value(1) - 128) * (CSng(100) / CSng(128)))
                        End If
                    Next
                End If
            End If

            ' Returns the plain Single text, not ToString's "0.0" format.
            Return MyBase.Value.ToString
        Catch myEx As Exception
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", myEx.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & myError, True)

            Return "NO DATA"
        End Try
    End Function
#End Region

End Class
