''' <summary>
''' Monitor Status Since DTCs Cleared
''' </summary>
Friend Class MonitorStatusPid
    Inherits ObdPid

#Region "Variables"

    Private Const ModuleCode As String = "107"

#End Region

    ''' <summary>
    ''' The reply is 4 bytes, A to D. ReadRawValue rejects that length, so ProcessReturnValue
    ''' indexes the bytes directly.
    ''' </summary>
    Friend Sub New(ByVal _PID As Byte, ByVal _PIDCode As String, ByVal _PIDName As String, ByVal _PIDDescr As String)
        MyBase.New(_PID, _PIDCode, _PIDName, _PIDDescr, _
        ObdPid.PidSource.Sae, ObdPid.PidType.Generic, _
        ObdPid.PidCategory.Diagnostic, 4, False)

    End Sub

#Region "Properties"

    '$01: Bit A7 and A6 of status byte A
    '----------------------------------
    '
    '<MilOn> Byte/bit checked: A7
    '
    '<NumberOfFaults> Byte/bit checked: A6-A0:
    '   A7     : 1 = $01:A7 checked and set to 1
    '           0 = $01:A7 checked and set to 0
    '   A6-A0  : Number of FAULTS associated with MODE 1 and 2 DTCs. This
    '           indicates the total number of faults acknowledged by the
    '           "MODE 1" manufacturer specific table. The number of valid
    '           DTCs reported via MODE 3 could be less than this value because
    '           a DTC can report a combination of faults. Only one DTC is
    '           reported by MODE 3 for any acknowledged fault combination.
    '
    Friend Property MilOn() As Boolean
        Get
            Return _MilOn
        End Get
        Set(ByVal Value As Boolean)
            _MilOn = Value
        End Set
    End Property

    Friend Property NumberOfFaults() As Byte
        Get
            Return _NumberOfFaults
        End Get
        Set(ByVal Value As Byte)
            _NumberOfFaults = Value
        End Set
    End Property

    Private _MilOn As Boolean
    Private _NumberOfFaults As Byte
    '
    '   $01: Bit B0 (A0) through $04 Bit D7 (D7) Indicates the presence of various
    '   types of diagnostic monitoring tests that a vehicle can perform on its
    '   emission system or components. If a bit is set to 1, the test is available,
    '   not that the test is continuous (running all the time) or non-continuous
    '   (executed at appropriate/specific times)
    Friend Property Fuel_System_Monitoring() As Boolean
        Get
            Return _Fuel_System_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Fuel_System_Monitoring = Value
        End Set
    End Property

    Private _Fuel_System_Monitoring As Boolean

    Friend Property AC_Refrigerant_Monitoring() As Boolean
        Get
            Return _AC_Refrigerant_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _AC_Refrigerant_Monitoring = Value
        End Set
    End Property

    Private _AC_Refrigerant_Monitoring As Boolean

    Friend Property Oxygen_Sensor_Monitoring_Heater() As Boolean
        Get
            Return _Oxygen_Sensor_Monitoring_Heater
        End Get
        Set(ByVal Value As Boolean)
            _Oxygen_Sensor_Monitoring_Heater = Value
        End Set
    End Property

    Private _Oxygen_Sensor_Monitoring_Heater As Boolean

    Friend Property Oxygen_Sensor_Monitoring() As Boolean
        Get
            Return _Oxygen_Sensor_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Oxygen_Sensor_Monitoring = Value
        End Set
    End Property

    Private _Oxygen_Sensor_Monitoring As Boolean

    Friend Property Egr_Monitoring() As Boolean
        Get
            Return _Egr_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Egr_Monitoring = Value
        End Set
    End Property

    Private _Egr_Monitoring As Boolean

    Friend Property Misfire_Monitoring() As Boolean
        Get
            Return _misfire_monitoring
        End Get
        Set(ByVal Value As Boolean)
            _misfire_monitoring = Value
        End Set
    End Property

    Private _misfire_monitoring As Boolean

    '
    '$01: Bit C3 (B3) through D7 (D7) Indicates that the presence of various
    'types of diagnostic monitoring tests that a vehicle can perform on its
    'emission system or components. If a bit is set to 1, the test is available,
    'not that the test is continuous (running all the time) or non-continuous
    '(executed at appropriate/specific times)
    Friend Property EVAP_System_Monitoring() As Boolean
        Get
            Return _EVAP_System_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _EVAP_System_Monitoring = Value
        End Set
    End Property

    Private _EVAP_System_Monitoring As Boolean

    Friend Property Secondary_Air_Monitoring() As Boolean
        Get
            Return _Secondary_Air_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Secondary_Air_Monitoring = Value
        End Set
    End Property

    Private _Secondary_Air_Monitoring As Boolean

    Friend Property Heated_Catalyst_Monitoring() As Boolean
        Get
            Return _Heated_Catalyst_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Heated_Catalyst_Monitoring = Value
        End Set
    End Property

    Private _Heated_Catalyst_Monitoring As Boolean

    Friend Property Catalyst_Monitoring() As Boolean
        Get
            Return _Catalyst_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Catalyst_Monitoring = Value
        End Set
    End Property

    Private _Catalyst_Monitoring As Boolean

    Friend Property Components_Monitoring() As Boolean
        Get
            Return _Components_Monitoring
        End Get
        Set(ByVal Value As Boolean)
            _Components_Monitoring = Value
        End Set
    End Property

    Private _Components_Monitoring As Boolean
    '$01: Bit A3 through B2 Indicates that the presence of various types of
    'diagnostic monitoring tests that a vehicle can perform on its emission
    'system or components. When a bit is set to 1, the test is NOT complete
    '
    '$01: Bit B3 through C2 Indicates that the presence of various types of
    'diagnostic monitoring tests that a vehicle can perform on its emission
    'system or components. When a bit is set to 1, the test is NOT complete
    '
    Friend Property Misfire_Monitoring_Not_Complete() As Boolean
        Get
            Return _Misfire_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Misfire_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Fuel_System_Monitoring_Not_Complete() As Boolean
        Get
            Return _Fuel_System_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Fuel_System_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Components_Monitoring_Not_Complete() As Boolean
        Get
            Return _Components_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Components_Monitoring_Not_Complete = Value
        End Set
    End Property

    Friend Property Catalyst_Monitoring_Not_Complete() As Boolean
        Get
            Return _Catalyst_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Catalyst_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Heated_Catalyst_Monitoring_Not_Complete() As Boolean
        Get
            Return _Heated_Catalyst_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Heated_Catalyst_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Egr_Monitoring_Not_Complete() As Boolean
        Get
            Return _Egr_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Egr_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property EVAP_System_Monitoring_Not_Complete() As Boolean
        Get
            Return _EVAP_System_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _EVAP_System_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Secondary_Air_Monitoring_Not_Complete() As Boolean
        Get
            Return _Secondary_Air_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Secondary_Air_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property AC_Refrigerant_Monitoring_Not_Complete() As Boolean
        Get
            Return _AC_Refrigerant_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _AC_Refrigerant_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Oxygen_Sensor_Monitoring_Not_Complete() As Boolean
        Get
            Return _Oxygen_Sensor_Monitoring_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Oxygen_Sensor_Monitoring_Not_Complete = Value
        End Set
    End Property
    Friend Property Oxygen_Sensor_Monitoring_Heater_Not_Complete() As Boolean
        Get
            Return _Oxygen_Sensor_Monitoring_Heater_Not_Complete
        End Get
        Set(ByVal Value As Boolean)
            _Oxygen_Sensor_Monitoring_Heater_Not_Complete = Value
        End Set
    End Property

    ''' <summary>
    ''' All flags start False. A reply shorter than 4 bytes fails while building the bit string,
    ''' before any flag is assigned, so the previous flags stay in place.
    ''' </summary>
    Private _Misfire_Monitoring_Not_Complete As Boolean
    Private _Fuel_System_Monitoring_Not_Complete As Boolean
    Private _Components_Monitoring_Not_Complete As Boolean
    Private _Catalyst_Monitoring_Not_Complete As Boolean
    Private _Heated_Catalyst_Monitoring_Not_Complete As Boolean
    Private _Egr_Monitoring_Not_Complete As Boolean
    Private _EVAP_System_Monitoring_Not_Complete As Boolean
    Private _Secondary_Air_Monitoring_Not_Complete As Boolean
    Private _AC_Refrigerant_Monitoring_Not_Complete As Boolean
    Private _Oxygen_Sensor_Monitoring_Not_Complete As Boolean
    Private _Oxygen_Sensor_Monitoring_Heater_Not_Complete As Boolean

#End Region

    ''' <summary>
    ''' Bytes B, C and D form a 24-character bit string, most significant bit first. Mid position p
    ''' (1-based) is bit 7 - ((p - 1) Mod 8) of byte B, C or D for p in 1-8, 9-16 or 17-24. Example:
    ''' position 8 is B0, 16 is C0 and 24 is D0. Bytes after the fourth are ignored.
    ''' </summary>
    Friend Overrides Function ProcessReturnValue(ByVal _Value() As Byte) As String
        Dim myError As String = ".1"

        ' A reply shorter than 4 bytes throws when a missing byte is indexed, which may happen
        ' after the MIL flag was already set.
        Try
            ' First byte (A7 / DTC_CNT)
            ' Off/On bit is the MSB of The first byte
            Me.MilOn = _Value(0) > 127

            ' Number of DTCs stored is the 7 LSBs of the first byte
            Me.NumberOfFaults = CByte(_Value(0) + CInt(Me.MilOn) * 128)

            ' 2nd and third bytes
            'Use method outlined by SAE to extract appropriate bits
            Dim myBits As String = Convert.ToString(_Value(1), 2).PadLeft(8, "0") & Convert.ToString(_Value(2), 2).PadLeft(8, "0") & Convert.ToString(_Value(3), 2).PadLeft(8, "0")

            ' Extract relevant bits (reverse order)

            ' _Monitoring PIDs suppored (vehicle dependent): B0-B2 for the continuous monitors,
            ' C0-C7 for the others, each as in SAE J1979.
            Me.Fuel_System_Monitoring = (Mid(myBits, 7, 1) = "1")
            ' Positions 12, 10 and 11 are C4, C6 and C5.
            Me.AC_Refrigerant_Monitoring = (Mid(myBits, 12, 1) = "1")
            Me.Oxygen_Sensor_Monitoring_Heater = (Mid(myBits, 10, 1) = "1")
            ' Positions 9 and 8 are C7 and B0. Positions 5 (B3) and 1 (B7) are not read.
            Me.Oxygen_Sensor_Monitoring = (Mid(myBits, 11, 1) = "1")
            Me.Egr_Monitoring = (Mid(myBits, 9, 1) = "1")
            Me.Misfire_Monitoring = (Mid(myBits, 8, 1) = "1")

            ' Positions 24 down to 17 are D0 up to D7, each setting one Not_Complete flag.
            Me.Catalyst_Monitoring_Not_Complete = (Mid(myBits, 24, 1) = "1")
            Me.Heated_Catalyst_Monitoring_Not_Complete = (Mid(myBits, 23, 1) = "1")
            Me.EVAP_System_Monitoring_Not_Complete = (Mid(myBits, 22, 1) = "1")
            Me.Secondary_Air_Monitoring_Not_Complete = (Mid(myBits, 21, 1) = "1")
            Me.AC_Refrigerant_Monitoring_Not_Complete = (Mid(myBits, 20, 1) = "1")
            Me.Oxygen_Sensor_Monitoring_Not_Complete = (Mid(myBits, 19, 1) = "1")
            Me.Oxygen_Sensor_Monitoring_Heater_Not_Complete = (Mid(myBits, 18, 1) = "1")
            Me.Egr_Monitoring_Not_Complete = (Mid(myBits, 17, 1) = "1")

            ' _Monitoring PIDs suppored (vehicle dependent)
            Me.EVAP_System_Monitoring = (Mid(myBits, 14, 1) = "1")
            ' Positions 14, 13, 15 and 16 are C2, C3, C1 and C0, position 6 is B2: availability
            ' flags. Positions 4 to 2 are B4 to B6 and set Not_Complete flags.
            Me.Secondary_Air_Monitoring = (Mid(myBits, 13, 1) = "1")
            Me.Heated_Catalyst_Monitoring = (Mid(myBits, 15, 1) = "1")
            Me.Catalyst_Monitoring = (Mid(myBits, 16, 1) = "1")
            Me.Components_Monitoring = (Mid(myBits, 6, 1) = "1")
            Me.Misfire_Monitoring_Not_Complete = (Mid(myBits, 4, 1) = "1")
            Me.Fuel_System_Monitoring_Not_Complete = (Mid(myBits, 3, 1) = "1")
            Me.Components_Monitoring_Not_Complete = (Mid(myBits, 2, 1) = "1")

            ' Convert to string and store value
            MyBase.Value = ToString()
            ' Value holds the summary text, so it always matches the returned string.
            Return MyBase.Value.ToString
        Catch myEx As Exception
            ' Logged as error code "107.1".
            AppUtilities.LogMessage(String.Format("{0}.  Value: {1}", myEx.ToString, UnitConverter.FormatHexBytes(_Value, True)), ModuleCode & myError, True)

            Return "NO DATA"
        End Try
    End Function

    Public Overrides Function ToString() As String
        ' Lists every flag in a fixed order from the last fully processed reply, or False and 0
        ' before any reply.
        Return "MIL On=" & Me.MilOn.ToString & _
        ", Trouble Code Count=" & Me.NumberOfFaults.ToString & _
        ", Continous Misfire Monitoring=" & Me.Misfire_Monitoring.ToString & _
        ", Continous Misfire Not Complete=" & Me.Misfire_Monitoring_Not_Complete.ToString & _
        ", Continous Fuel System Monitoring=" & Me.Fuel_System_Monitoring.ToString & _
        ", Continous Fuel System Not Complete=" & Me.Fuel_System_Monitoring_Not_Complete.ToString & _
        ", Continous Comprehensive Component Monitoring=" & Me.Components_Monitoring.ToString & _
        ", Continous Comprehensive Component Not Complete=" & Me.Components_Monitoring_Not_Complete.ToString & _
        ", Catalyst Monitoring=" & Me.Catalyst_Monitoring.ToString & _
        ", Catalyst Not Complete=" & Me.Catalyst_Monitoring_Not_Complete.ToString & _
        ", Heated Catalyst Monitoring=" & Me.Heated_Catalyst_Monitoring.ToString & _
        ", Heated Catalyst Not Complete=" & Me.Heated_Catalyst_Monitoring_Not_Complete.ToString & _
        ", Evaporative System Monitoring=" & Me.EVAP_System_Monitoring.ToString & _
        ", Evaporative System Not Complete=" & Me.EVAP_System_Monitoring_Not_Complete.ToString & _
        ", Secondary Air Monitoring=" & Me.Secondary_Air_Monitoring.ToString & _
        ", Secondary Air Not Complete=" & Me.Secondary_Air_Monitoring_Not_Complete.ToString & _
        ", AC Refigerant Monitoring=" & Me.AC_Refrigerant_Monitoring.ToString & _
        ", AC Refigerant Not Complete=" & Me.AC_Refrigerant_Monitoring_Not_Complete.ToString & _
        ", Oxygen Sensor Monitoring=" & Me.Oxygen_Sensor_Monitoring.ToString & _
        ", Oxygen Sensor Not Complete=" & Me.Oxygen_Sensor_Monitoring_Not_Complete.ToString & _
        ", Oxygen Sensor Heater Monitoring=" & Me.Oxygen_Sensor_Monitoring_Heater.ToString & _
        ", Oxygen Sensor Heater Not Complete=" & Me.Oxygen_Sensor_Monitoring_Heater_Not_Complete.ToString & _
        ", EGR Monitoring=" & Me.Egr_Monitoring.ToString & _
        ", EGR Not Complete=" & Me.Egr_Monitoring_Not_Complete.ToString

    End Function


End Class
