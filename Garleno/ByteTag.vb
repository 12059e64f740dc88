''' <summary>
''' Special OBD2 Class for working with a Request ID for 
''' OBD II Mode 9 operations
''' </summary>
Friend Class ByteTag

#Region "Variables"
    ' Request (PID for Mode 1/Short Description)
    Private _RequestID As Byte

#End Region


    Public Sub New()
        ' Do nothing
    End Sub

#Region "Properties"

    ' Get/Set the underlying .Net OBD Request ID
    Friend Property Tag() As Byte
        Get
            Return _RequestID
        End Get
        Set(ByVal Value As Byte)
            _RequestID = Value
        End Set
    End Property


    Friend ReadOnly Property PIDText() As String
        Get
            ' Same hex text as ObdRequest.PIDText with a "$" prefix, e.g. 1 gives "$01" and 255
            ' gives "$FF".
            Return "$" & Convert.ToString(_RequestID, 16).PadLeft(2, "0").ToUpper()
        End Get
    End Property

#End Region


End Class
