''' <summary>
''' Standard Class for SAE defined Mode 1 OBD2 (using $01 PID prefix) PIDs (Live Data)
''' </summary>
Friend Class ScaledPid
    Inherits ObdPid
#Region "Variables"
    ' Start of the location codes this class logs errors under
    Private Const ModuleCode As String = "102"

    Private _ConversionType As UnitConverter.MeasureKind
    ''' <summary>
    ''' ToString picks both the format string and the unit label from this setting.
    ''' </summary>
    Private _UnitOfMeasure_Default As UnitConverter.UnitSystem = UnitConverter.UnitSystem.Metric
    Private _MaxValue As Single
    Private _MinValue As Single
    ''' <summary>
    ''' Index 0 is read as Metric while the setter indexes by the UnitSystem value. The two agree
    ''' only while Metric converts to 0 and Standard to 1.
    ''' </summary>
    Private _FormatStrings(1) As String
    Private _ConcatUnitOfMeasure As Boolean

#End Region

#Region "Constructors"
    ' Mode 1 PIDs: InitPIDDetails(PID code, Human PID Name, PID description, Return byte count (=1/2/4))
    Public Sub New(ByVal _PID As Byte, ByVal _PIDCode As String, ByVal _PIDName As String, ByVal _PIDDescr As String, _
    ByVal _PIDSource As ObdPid.PidSource, ByVal _PIDType As ObdPid.PidType, ByVal _PIDCategory As ObdPid.PidCategory, _
    ByVal _ReturnByteLength As Byte, ByVal _ConversionType As UnitConverter.MeasureKind, ByVal _FormatString As String, _
    Optional ByVal _FormatStringEnglish As String = "", _
    Optional ByVal _RangeMinSuggested As Single = Single.MinValue, _
    Optional ByVal _RangeMaxSuggested As Single = Single.MinValue, _
    Optional ByVal _ConcatUnitOfMeasure As Boolean = False, _
    Optional ByVal _ContinuousMonitor As Boolean = True)
        ' Call parent constructor
        MyBase.New(_PID, _PIDCode, _PIDName, _PIDDescr, _PIDSource, _PIDType, _PIDCategory, _ReturnByteLength, _ContinuousMonitor)

        ' PID conversion type (method to used to express value)
        Me.ConversionType = _ConversionType

        ' String used to represent converted value
        ' Display in Metric
        Me.FormatString(UnitConverter.UnitSystem.Metric) = _FormatString
        ' Can display in Imperial
        Me.FormatString(UnitConverter.UnitSystem.Standard) = _FormatStringEnglish

        ' Range / scale of possible values (used for dial/gauge display)
        Me.MaxValue = _RangeMaxSuggested
        Me.MinValue = _RangeMinSuggested

        ' Append UOM to Display Value
        Me.ConcatUnitOfMeasure = _ConcatUnitOfMeasure

    End Sub


    ''' <summary>
    ''' Conversion / manipulation of raw response to value displayed in app
    ''' </summary>
    Friend Property ConversionType() As UnitConverter.MeasureKind
        Get
            Return _ConversionType
        End Get
        Set(ByVal Value As UnitConverter.MeasureKind)
            _ConversionType = Value
        End Set
    End Property


    ''' <summary>
    ''' Default display type
    ''' e.g. METRIC: Celcius, GPS: MPH
    ''' </summary>
    Friend Property UnitOfMeasureDefault() As UnitConverter.UnitSystem
        Get
            Return _UnitOfMeasure_Default
        End Get
        Set(ByVal Value As UnitConverter.UnitSystem)
            _UnitOfMeasure_Default = Value
        End Set
    End Property


    ''' <summary>
    ''' Standard lower range of supported PID values (analog)
    ''' </summary>
    Friend Property MaxValue() As Single
        Get
            Return _MaxValue
        End Get
        Set(ByVal Value As Single)
            _MaxValue = Value
        End Set
    End Property


    Friend Property MinValue() As Single
        Get
            Return _MinValue
        End Get
        Set(ByVal Value As Single)
            _MinValue = Value
        End Set
    End Property


    ' Formatting used to display required value
    Friend Default Property FormatString(ByVal UnitOfMeasure As UnitConverter.UnitSystem) As String
        Get
            ' Every unit other than Metric falls back to the Metric format when no English format
            ' was given.
            If UnitOfMeasure = UnitConverter.UnitSystem.Metric Then
                Return _FormatStrings(0)
            ElseIf _FormatStrings(1).Length > 0 Then
                Return _FormatStrings(1)
            Else
                Return _FormatStrings(0)
            End If
        End Get
        Set(ByVal Value As String)
            ' Nothing or an empty value stores "", which the getter reads as "no English format".
            If Not Value Is Nothing AndAlso Value.Length > 0 Then
                ' A value with "{0}" after its first character is kept as a full composite format.
                ' Anything else is wrapped as a numeric format, e.g. "0.0" becomes "{0:0.0}".
                If Value.IndexOf("{0}") > 0 Then
                    _FormatStrings(UnitOfMeasure) = Value
                Else
                    _FormatStrings(UnitOfMeasure) = "{0:" & Value & "}"
                End If
            Else
                _FormatStrings(UnitOfMeasure) = ""
            End If
        End Set
    End Property


    ''' <summary>
    ''' Include UnitOfMeasure in string representation (ToString()) of value
    ''' </summary>
    Friend Property ConcatUnitOfMeasure() As Boolean
        Get
            Return _ConcatUnitOfMeasure
        End Get
        Set(ByVal Value As Boolean)
            _ConcatUnitOfMeasure = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns String representation of UOM
    ''' e.g. "kph"
    ''' </summary>
    Friend Overridable Function GetConcatUnitOfMeasure() As String
        If _ConcatUnitOfMeasure Then
            ' The label follows UnitOfMeasureDefault, so it matches the format ToString chooses.
            Return " " & UnitConverter.UnitLabel(Me.UnitOfMeasureDefault, Me.ConversionType)
        Else
            Return ""
        End If
    End Function

#End Region

#Region "Methods"


    ''' <summary>
    ''' Process PID Return Value
    ''' </summary>
    ''' <param name="_Value"></param>
    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        ' Logged as error code "102.1".
        Dim myError As String = ModuleCode & ".1"

        Dim myPValue As Single
        Try
            ' A length mismatch throws here and ends in "NO DATA", and Value keeps its previous
            ' reading.
            myPValue = Me.ReadRawValue(_Value)

            ' Manipulate result based on PID        
            Select Case MyBase.PID
                Case &H4, &H11, &H2C, &H2E, &H2F, &H43, &H45, &H47 To &H4C
                    ' (A) * 100/255
                    myPValue = myPValue * 100 / 255
                Case &H5, &HF, &H46
                    ' (A) - 40
                    myPValue -= 40
                Case &HC
                    ' ((256 * A) + B) / 4 
                    myPValue *= 0.25
                Case &HA
                    ' (A * 3)
                    myPValue *= 3
                Case &HE
                    ' (A - 128) / 2
                    myPValue = (myPValue - 128) / 2
                Case &H10
                    ' ((256 * A) + B) / 100 
                    myPValue *= 0.01
                Case &H22
                    ' ((256 * A) + B) * 0.079
                    myPValue *= 0.079
                Case &H23
                    ' ((256 * A) + B) * 10
                    myPValue *= 10
                Case &H2D
                    ' (A * 100)/128 
                    myPValue = myPValue * 100 / 128 - 100

                Case &H32
                    '  ((A * 256) + B) / 4 
                    myPValue = myPValue * 0.25 - 8192

                Case &H3C To &H3F
                    '  (((A * 256) + B) / 10) - 40
                    myPValue = myPValue * 0.1 - 40
                Case &H42
                    ' ((256 * A) + B) / 1000
                    myPValue *= 0.001
                Case &H44
                    ' ((256 * A) + B) * (2/65536)
                    myPValue *= 0.0000305
            End Select

            ' Stored as a boxed Single, which ToString formats later.
            Me.Value = myPValue

            Return myPValue.ToString
        Catch myEx As Exception
            ' myPValue is still 0 here if ReadRawValue threw.
            AppUtilities.LogMessage(String.Format("{0}. Value:{1}  Int:{2}", myEx.ToString, UnitConverter.FormatHexBytes(_Value, True), myPValue), myError, True)

            Return "NO DATA"
        End Try
    End Function

    Public Overrides Function ToString() As String
        ' A Value of Nothing before the first reply renders as empty, so only the unit label, if
        ' any, is shown.
        Return String.Format(Me.FormatString(Me.UnitOfMeasureDefault), Me.Value) & Me.GetConcatUnitOfMeasure
    End Function


#End Region

End Class
