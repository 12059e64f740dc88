''' <summary>
''' Collection of O2 Sensor identifiers.
''' </summary>
Friend Class BitLocationMap
    Inherits Generic.Dictionary(Of String, OxygenSensor)


#Region "Constants and Member Variables"
    Private Const ModuleCode As String = "29"
    Private Const c_SupportedIDPrefix As String = "O2S"
    Private m_LayoutPid As LocationPidMode = BitLocationMap.LocationPidMode.Unknown
    Private m_Locations As String = ""
    Private m_BankCount As Byte = 2
    Private m_SensorsPerBank As Byte = 4
#End Region

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        Me.Locations = "00000000"
    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="_LayoutPid"></param>
    ''' <param name="_Locations"></param>
    Friend Sub New(ByVal _LayoutPid As LocationPidMode, ByVal _Locations As String)
        MyBase.New()
        ' LayoutPid must be set before Locations, because it fixes the bank and position
        ' counts that the Locations setter uses to build the entries.
        Me.LayoutPid = _LayoutPid
        Me.Locations = _Locations
    End Sub

    ''' <summary>
    ''' Gets or Sets which PID is enabled to return.
    ''' </summary>
    Friend Property LayoutPid() As LocationPidMode
        Get
            Return m_LayoutPid
        End Get
        Set(ByVal value As LocationPidMode)
            ' Verify we have a valid value
            Select Case value
                ' Changing the layout does not rebuild the entries, so Locations must be
                ' assigned again afterwards.
                Case LocationPidMode.Layout2By4
                    m_BankCount = 2 ' Default
                    m_SensorsPerBank = 4
                Case LocationPidMode.Layout4By2
                    m_BankCount = 4
                    m_SensorsPerBank = 2
                Case Else
                    ' Unknown is rejected here, so it can only be the initial value.
                    Throw New System.Exception(ModuleCode & ".1" & " must be set to either $13 or $1D")
            End Select
            m_LayoutPid = value
        End Set
    End Property

    ''' <summary>
    ''' A one byte indentifier ($13 or $1D) defining which byte to convert into the O2S locations.
    ''' </summary>
    ''' <value>
    ''' A single byte value represented as a 8 character binary string.  Intermixed with 0s and 1s.
    ''' </value>
    ''' <returns>An 8 byte character string.  Intermixed with 1s and 0s</returns>
    ''' <remarks>
    ''' Bits (determine if available)Service $01 PIDs $13 & $1D
    '''Bit    Meaning        Notes
    '''0 	O2S11       Oxygen Sensor 1 - Bank 1 (LSU)
    '''1 	O2S12       Oxygen Sensor 2 - Bank 1 (LSU)
    '''2 	O2S13       Oxygen Sensor 3 - Bank 1 (LSU)
    '''3 	O2S14       Oxygen Sensor 4 - Bank 1 (LSU)
    '''4 	-                       
    '''5 	-                       
    '''6 	-                       
    '''7 	-
    ''' </remarks>
    Friend Property Locations() As String
        Get
            Return m_Locations
        End Get
        Set(ByVal value As String)
            ' Verify we have a valid value
            If value.Length = 8 Then
                ' Clear first, so entries from an earlier layout do not remain and Add does
                ' not throw on a duplicate key.
                Me.Clear()
                For byteCounter As Integer = 1 To Me.BankCount
                    For index As Integer = 1 To Me.SensorsPerBank
                        ' Both layouts cover charRef 1 to 8, so every bit maps to exactly one
                        ' sensor.
                        Dim charRef As Integer = ((byteCounter - 1) * Me.SensorsPerBank) + index
                        ' The rightmost character is bit 0. For example, in Layout2By4, bank 2
                        ' position 1 gives charRef 5, which reads Chars(3). Any character
                        ' other than "1" counts as absent.
                        Dim CharVal As Boolean = CStr(value.Chars(8 - charRef)) = "1"
                        ' The key is the prefix, then the bank, then the position, as in
                        ' "O2S21". Both numbers are at most 4, so each is always one digit.
                        Me.Add(c_SupportedIDPrefix & byteCounter & index, New OxygenSensor(charRef, byteCounter, index, CharVal))
                    Next index
                Next byteCounter
                m_Locations = value
            Else
                Throw New System.Exception( _
                    String.Format("Invalid argument passed.  Locations must be 8 bytes long.  Value: {0} Length {1}", _
                    value, _
                    value.Length))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The number of PID Bytes to extract O2S locations from.  Default =  2.
    ''' </summary>
    Friend ReadOnly Property BankCount() As Byte
        Get
            Return m_BankCount
        End Get
    End Property

    ''' <summary>
    ''' The number of O2S locations per PID bit.  Default = 4.
    ''' </summary>
    Friend ReadOnly Property SensorsPerBank() As Byte
        Get
            Return m_SensorsPerBank
        End Get
    End Property

#Region "Public and Private Methods"
    ''' <summary>
    ''' Check if the current sensor is supported.  IE:  O2S11
    ''' </summary>
    ''' <param name="_Bank"></param>
    ''' <returns>A boolean value indicating if it's supported</returns>
    Friend Function IsBankActive(ByVal _Bank As Byte) As Boolean
        ' A bank counts as active only if its position 1 sensor is present. A bank number
        ' above BankCount has no key and returns False.
        If Not Me.ContainsKey(c_SupportedIDPrefix & _Bank & "1") OrElse Me(c_SupportedIDPrefix & _Bank & "1").IsPresent = False Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The values are the PID numbers $13 and $1D.
    ''' </summary>
    Friend Enum LocationPidMode As Byte
        Unknown = &H0
        Layout2By4 = &H13
        Layout4By2 = &H1D
    End Enum
#End Region


End Class
