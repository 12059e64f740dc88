''' <summary>
''' Base Class for all OBD II Requests (PIDs and Special Requests)
''' </summary>
Friend MustInherit Class ObdRequest
    ''' <summary>
    ''' Numeric request ID. PIDText renders it as two upper-case hex digits for the device.
    ''' </summary>
    Private _PID As Byte
    ''' <summary>
    ''' Stays 0 when no linked request is given, because the first constructor always passes 0.
    ''' </summary>
    Private _PIDLinked As Byte
    Private _PIDCode As String  ' Text based PID
    Private _PIDName As String  ' Text Name / Desc
    Private _PIDDescription As String = ""

    ''' <summary>
    ''' Expected reply length in bytes. ObdPid.ReadRawValue accepts only replies of exactly this
    ''' length, and only for lengths 1 and 2.
    ''' </summary>
    Private _ReturnByteLength As Byte

    ''' <summary>
    '''  Requested value valid
    ''' </summary>
    Private _IsSupported As Boolean = False


    ''' <summary>
    ''' Holds whatever the last successful ProcessReturnValue stored: a Single, a String or a
    ''' PidCode, depending on the subclass. Callers must not assume one type, and it is Nothing
    ''' before the first reply.
    ''' </summary>
    Private _Value As Object = Nothing


    ' A list of PIDs for a special request
    Friend _linkedPids As Generic.Dictionary(Of Short, ObdRequest)

    ' Parent PID used in special request
    Private ParentRequest As ObdRequest = Nothing


    ' Mode 1 PIDs: InitPIDDetails(PID code, Human PID Name, PID description, Return byte count (=1/2/4))
    Friend Sub New(ByVal _RequestID As Byte, ByVal _RequestCode As String, ByVal _RequestName As String, ByVal _RequestDescr As String, ByVal _ReturnByteLength As Byte)
        ' The linked ID is passed as 0, meaning no linked request.
        Call InitRequestDetails(_RequestID, 0, _RequestCode, _RequestName, _RequestDescr, _ReturnByteLength)
    End Sub

    Friend Sub New(ByVal _RequestID As Byte, ByVal _RequestIDLinked As Byte, ByVal _RequestCode As String, ByVal _RequestName As String, ByVal _RequestDescr As String, ByVal _ReturnByteLength As Byte)
        Call InitRequestDetails(_RequestID, _RequestIDLinked, _RequestCode, _RequestName, _RequestDescr, _ReturnByteLength)
    End Sub

    ''' <summary>
    ''' The parameters are ByRef but only read here, so the callers' arguments are never changed.
    ''' </summary>
    Private Sub InitRequestDetails(ByRef _RequestID As Byte, ByRef _RequestIDLinked As Byte, ByRef _RequestCode As String, ByRef _RequestName As String, ByRef _RequestDescr As String, ByRef _ReturnByteLength As Byte)
        ' Assignment PID
        Me.PID = _RequestID

        ' Only use PIDLinked for continuous monitoring purposes
        ' currently only used to monitor Short Term Fuel Trim simultaneously
        Me.PIDLinked = _RequestIDLinked


        Me.PIDCode = _RequestCode

        Me.PIDName = _RequestName
        Me.PIDDescription = _RequestDescr

        Me.ReturnByteLength = _ReturnByteLength
    End Sub




    ''' <summary>
    ''' Request ID
    ''' </summary>
    Friend Property PID() As Byte
        Get
            Return _PID
        End Get
        Set(ByVal Value As Byte)
            _PID = Value
        End Set
    End Property


    ''' <summary>
    ''' Linked Request ID (used for continuous monitoring)
    ''' </summary>
    Friend Property PIDLinked() As Byte
        Get
            Return _PIDLinked
        End Get
        Set(ByVal Value As Byte)
            _PIDLinked = Value
        End Set
    End Property


    ''' <summary>
    ''' Hexidecimal Representation (string) of Request number. Pass this into the OBD device
    ''' </summary>
    Friend ReadOnly Property PIDText() As String
        Get
            ' Example: PID 12 converts to "c", pads to "0c" and returns "0C". IDs of 16 and above
            ' need no padding.
            Return Convert.ToString(_PID, 16).PadLeft(2, "0").ToUpper()
        End Get
    End Property


    ''' <summary>
    ''' Assigned PID code from documentation
    ''' </summary>
    Friend Property PIDCode() As String
        Get
            Return _PIDCode
        End Get
        Set(ByVal Value As String)
            _PIDCode = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigned name/description of PID
    ''' </summary>
    Friend Property PIDName() As String
        Get
            Return _PIDName
        End Get
        Set(ByVal Value As String)
            _PIDName = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigned Description of PID
    ''' </summary>
    Friend Property PIDDescription() As String
        Get
            Return _PIDDescription
        End Get
        Set(ByVal Value As String)
            _PIDDescription = Value
        End Set
    End Property


    ''' <summary>
    ''' Acceptable byte value length for reply of PID
    ''' </summary>
    Friend Property ReturnByteLength() As Byte
        Get
            Return _ReturnByteLength
        End Get
        Set(ByVal Value As Byte)
            _ReturnByteLength = Value
        End Set
    End Property


    ''' <summary>
    '''  Requested value valid
    ''' </summary>
    Friend Property IsSupported() As Boolean
        Get
            Return _IsSupported
        End Get
        Set(ByVal Value As Boolean)
            _IsSupported = Value
        End Set
    End Property


    ''' <summary>
    ''' Value returned for the request
    ''' </summary>
    Friend Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal Value As Object)
            _Value = Value
        End Set
    End Property


    ''' <summary>
    ''' Add reference to dependent PID (used if requesting a special PID, not for standard PIDs)
    ''' </summary>
    ''' <param name="DictIndex">Index (quantity of PIDs to be requested)</param>
    ''' <param name="RequestDependent">PID to be added to the PIDlist</param>
    Friend Function AddLinkedPid(ByVal DictIndex As Short, ByVal RequestDependent As ObdRequest) As Boolean
        ' The dictionary is created on the first link only, so requests without links keep
        ' _linkedPids as Nothing and readers must check for it.
        If _linkedPids Is Nothing Then _linkedPids = New Generic.Dictionary(Of Short, ObdRequest)
        ' A duplicate DictIndex makes Dictionary.Add throw, and then the parent link below is not
        ' set.
        Call _linkedPids.Add(DictIndex, RequestDependent)

        ' The setter overwrites the back-reference, so linking the same dependent to a second
        ' request moves its parent to that request.
        RequestDependent.ParentPID = Me
    End Function

    ''' <summary>
    ''' Returns reference to parent request, if one exists (not for standard PIDs)
    ''' </summary>
    Friend Property ParentPID() As ObdRequest
        Get
            Return ParentRequest
        End Get
        Set(ByVal Value As ObdRequest)
            ParentRequest = Value
        End Set
    End Property
End Class
