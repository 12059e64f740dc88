''' <summary>
''' Base Class (OBD II Mode 1 PIDs), Inherited by more specific PID classes, and individual classes for each PID
''' </summary>
Friend MustInherit Class ObdPid
    Inherits ObdRequest

#Region "Variables"

    ' Start of the location codes this class logs errors under
    Private Const ModuleCode As String = "28"

    Private _PIDSource As PidSource
    Private _PIDType As PidType
    Private _PIDCategory As PidCategory
    Private _ContinuousMonitor As Boolean

#End Region

    ''' <summary>
    ''' Create Mode 1 PID (no linked PID)
    ''' </summary>
    ''' <param name="_PID"></param>
    Friend Sub New(ByVal _PID As Byte, ByVal _PIDCode As String, ByVal _PIDName As String, ByVal _PIDDescr As String, _
    ByVal _PIDSource As PidSource, ByVal _PIDType As PidType, ByVal _PIDCategory As PidCategory, _
    ByVal _ReturnByteLength As Byte, ByVal _ContinuousMonitor As Boolean)
        ' Call parent constructor
        MyBase.New(_PID, _PIDCode, _PIDName, _PIDDescr, _ReturnByteLength)

        ' Call generic sub to avoid duplicating code
        Call SetPIDOptions(_PIDSource, _PIDType, _PIDCategory, _ContinuousMonitor)

    End Sub

    ''' <summary>
    ''' Create Mode 1 PID (include linked PID for continuous monitoring purposes)
    ''' </summary>
    ''' <param name="_PID"></param>
    ''' <param name="_RequestIDLinked">Linking Request Code (Mode 1 PID)</param>
    Friend Sub New(ByVal _PID As Byte, ByVal _RequestIDLinked As Byte, ByVal _PIDCode As String, ByVal _PIDName As String, ByVal _PIDDescr As String, _
    ByVal _PIDSource As PidSource, ByVal _PIDType As PidType, ByVal _PIDCategory As PidCategory, _
    ByVal _ReturnByteLength As Byte, ByVal _ContinuousMonitor As Boolean)
        ' Call parent constructor
        MyBase.New(_PID, _RequestIDLinked, _PIDCode, _PIDName, _PIDDescr, _ReturnByteLength)

        ' Call generic sub to avoid duplicating code
        Call SetPIDOptions(_PIDSource, _PIDType, _PIDCategory, _ContinuousMonitor)
    End Sub

    ''' <summary>
    ''' Called by New Sub()
    ''' </summary>
    ''' <param name="_PIDSource"></param>
    ''' <param name="_PIDType"></param>
    ''' <param name="_PIDCategory"></param>
    ''' <param name="_ContinuousMonitor"></param>
    Private Sub SetPIDOptions(ByRef _PIDSource As PidSource, ByRef _PIDType As PidType, ByRef _PIDCategory As PidCategory, ByRef _ContinuousMonitor As Boolean)
        ' Standard or manufacturer specific request
        Me.Source = _PIDSource

        ' Used to process value returned
        Me.Kind = _PIDType

        ' Grouping of similar PIDs
        Me.Category = _PIDCategory

        ' Can be continuously monitored
        Me.ContinuousMonitor = _ContinuousMonitor
    End Sub

    ''' <summary>
    ''' Shadows only hides the base member by name. Both accessors use the base field, so behaviour
    ''' is the same through either type.
    ''' </summary>
    Friend Shadows Property PID() As Byte
        Get
            Return MyBase.PID
        End Get
        Set(ByVal Value As Byte)
            MyBase.PID = Value
        End Set
    End Property

    Friend Shadows Property PIDCode() As String
        Get
            Return MyBase.PIDCode
        End Get
        Set(ByVal Value As String)
            MyBase.PIDCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Source of PID
    ''' </summary>
    Friend Property Source() As PidSource
        Get
            Return _PIDSource
        End Get
        Set(ByVal Value As PidSource)
            _PIDSource = Value
        End Set
    End Property

    ''' <summary>
    ''' PID Type - Determines how to process value returned
    ''' </summary>
    Friend Property Kind() As PidType
        Get
            Return _PIDType
        End Get
        Set(ByVal Value As PidType)
            _PIDType = Value
        End Set
    End Property

    ''' <summary>
    ''' Category used for grouping similar PIDs
    ''' </summary>
    Friend Property Category() As PidCategory
        Get
            Return _PIDCategory
        End Get
        Set(ByVal Value As PidCategory)
            _PIDCategory = Value
        End Set
    End Property

    ''' <summary>
    ''' Can be processed during continuous monitoring (Timer)
    ''' </summary>
    Friend Property ContinuousMonitor() As Boolean
        Get
            Return _ContinuousMonitor
        End Get
        Set(ByVal Value As Boolean)
            _ContinuousMonitor = Value
        End Set
    End Property


    ''' <summary>
    ''' Value returned from Me.ParentPID (PID value returned from vehicle after request)
    ''' </summary>
    ''' <param name="_Value"></param>
    Friend MustOverride Function ProcessReturnValue(ByVal _Value() As Byte) As String

    ''' <summary>
    ''' Default PID Return Value
    ''' </summary>
    ''' <param name="b"></param>
    Protected Function ReadRawValue(ByRef b() As Byte) As Integer
        ' Suffix joined to the "28" prefix, giving the code "28.1" in the messages below.
        Dim myError As String = ".1"
        ' The reply must be exactly ReturnByteLength bytes. Shorter or longer replies throw
        ' instead of being cut or padded, and callers catch the exception.
        If (Me.ReturnByteLength = b.Length) Then
            Select Case Me.ReturnByteLength
                ' 1 Byte
                Case 1
                    ' A single byte is returned as is, 0 to 255.
                    Return b(0)
                    ' 2 Bytes
                Case 2
                    ' ScaledPid's formulas treat this result as (256 * A) + B, with A the first
                    ' byte.
                    Return UnitConverter.CombineBytes(b(0), b(1))
                ' Lengths other than 1 and 2 throw even after the length check passed. The 4-byte
                ' monitor status reply therefore reads its bytes itself.
                Case Else
                    Throw New Exception(ModuleCode & myError & " cannot process value: " & b.ToString)
            End Select
        Else
            Dim myErrorMessage As String = "{0}{1} passed invalid data paramenters (expected: {2} returned: {3}  Values {4}"
            ' A byte array prints as its type name here, which is why the catching callers also
            ' log the bytes through FormatHexBytes.
            Throw New Exception(String.Format(myErrorMessage, ModuleCode, myError, Me.ReturnByteLength, b.Length, b.ToString))
        End If
    End Function

#Region "Properties"
    Friend Enum PidSource
        Sae = 0
    End Enum

    ''' <summary>
    ''' Only Generic exists, and every constructor in these classes passes it.
    ''' </summary>
    Friend Enum PidType
        Generic = 0 ' Default processing of response value
    End Enum

    ''' <summary>
    ''' Grouping only; nothing in these classes branches on the category.
    ''' </summary>
    Friend Enum PidCategory
        Air = 0
        Auxiliary = 1 'Auxilary Inputs
        Condition = 2
        Diagnostic = 3
        Fuel = 4
        O22 = 5
        Performance = 6
        Temperature = 7
        Throttle = 8
    End Enum


#End Region

End Class
