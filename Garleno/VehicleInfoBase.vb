''' <summary>
''' Gathers one or more vehicle-information frames, keyed by their first byte. The payloads are
''' joined in key order into one text value.
''' </summary>
Friend MustInherit Class VehicleInfoBase
    Inherits ObdRequest

#Region "Class Level Variables"

    ''' <summary>
    ''' The request ID that asks how many frames this Info PID
    ''' will return; 0 when it returns one
    ''' </summary>
    ''' <remarks></remarks>
    Private mMessageCountRequestID As Integer = 0

    Private _IgnoreLeadingNulls As Byte

    ''' <summary>
    ''' Most info PIDs will have textual data.  30%+ will have textual data preceeded
    ''' by leading nulls (Chr(0))
    ''' </summary>
    ''' <remarks></remarks>
    Private _SuppressLeadingNulls As Boolean

    Private _SortedBytes As SortedDictionary(Of Byte, Byte())
#End Region

#Region "Properties"



    ''' <summary>
    ''' Overridden constructor (if return code has more than 1 value)
    ''' </summary>
    ''' <param name="_RequestID"></param>
    ''' <param name="_RequestCode"></param>
    ''' <param name="_RequestName"></param>
    ''' <param name="_RequestDescr"></param>
    ''' <param name="_ReturnByteLength"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _RequestID As Byte, _
                    ByVal _RequestCode As String, _
                    ByVal _RequestName As String, _
                    ByVal _RequestDescr As String, _
                    ByVal _ReturnByteLength As Byte, _
                    ByVal _MessageCountRequestID As Byte)


        MyBase.New( _
                     _RequestID, _
                     0, _
                     _RequestCode, _
                     _RequestName, _
                     _RequestDescr, _
                     _ReturnByteLength)
        ' This holds the request ID used to ask for the frame count, and 0 means a single-frame
        ' reply. ProcessVehicleInfo keeps the reported count apart, so each call asks the same ID.
        Me.MessageCountRequestID = _MessageCountRequestID

    End Sub

    ''' <summary>
    ''' Overridden constructor (if return code has more than 1 value)
    ''' </summary>
    ''' <param name="_RequestID"></param>
    ''' <param name="_RequestCode"></param>
    ''' <param name="_RequestName"></param>
    ''' <param name="_RequestDescr"></param>
    ''' <param name="_ReturnByteLength"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _RequestID As Byte, _
                    ByVal _RequestIDLinked As Byte, _
                    ByVal _RequestCode As String, _
                    ByVal _RequestName As String, _
                    ByVal _RequestDescr As String, _
                    ByVal _ReturnByteLength As Byte, _
                    ByVal _MessageCountRequestID As Byte)


        MyBase.New( _
                     _RequestID, _
                     _RequestIDLinked, _
                     _RequestCode, _
                     _RequestName, _
                     _RequestDescr, _
                     _ReturnByteLength)
        Me.MessageCountRequestID = _MessageCountRequestID

    End Sub

    ''' <summary>
    ''' Some info PIDs will have more than one return value
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend Property MessageCountRequestID() As Integer
        Get
            Return mMessageCountRequestID
        End Get
        Set(ByVal value As Integer)
            mMessageCountRequestID = value
        End Set
    End Property

    Friend Property IgnoreLeadingNulls() As Byte
        Get
            ' Separate from SuppressLeadingNulls; only SuppressLeadingNulls controls zero
            ' filtering in ProcessVehicleInfo.
            Return _IgnoreLeadingNulls
        End Get
        Set(ByVal value As Byte)
            _IgnoreLeadingNulls = value
        End Set
    End Property

    Public Property SuppressLeadingNulls() As Boolean
        Get
            Return _SuppressLeadingNulls
        End Get
        Set(ByVal value As Boolean)
            _SuppressLeadingNulls = value
        End Set
    End Property

    ''' <summary>
    ''' Cuint interim repository for getting the bytes from 
    ''' the ExecuteCommand and process the msgValue.
    ''' Used for info requests with multiple values
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend ReadOnly Property SortedBytes() As SortedDictionary(Of Byte, Byte())
        Get
            ' Created on first use, so callers never see Nothing.
            If _SortedBytes Is Nothing Then _SortedBytes = New SortedDictionary(Of Byte, Byte())
            Return _SortedBytes
        End Get
    End Property


    ''' <summary>
    ''' Check some aspect of the storage container
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend ReadOnly Property HasFrames() As Boolean
        Get
            ' True once at least one frame has been stored.
            Return SortedBytes.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Write to the storage container
    ''' </summary>
    ''' <param name="b"></param>
    ''' <remarks></remarks>
    Friend Sub StoreMessage(ByVal b() As Byte)
        ' The first byte is the dictionary key and the rest is the payload. A 5-byte frame {1, 65,
        ' 66, 67, 68} stores 4 bytes under key 1.
        Dim c(b.Length - 1 - 1) As Byte
        Array.Copy(b, 1, c, 0, b.Length - 1)
        ' SortedDictionary.Add throws on a duplicate key, so a repeated frame number aborts the
        ' whole request.
        SortedBytes.Add(b(0), c)
    End Sub

    ''' <summary>
    ''' Purpose:  Request vehicle info and formulate a return message
    ''' </summary>
    ''' <returns>String - formatted return value</returns>
    ''' <remarks></remarks>
    Friend Overridable Function ProcessVehicleInfo() As String

        Dim i() As Byte = Nothing
        Dim s As String = ""
        Dim dt As Date
        ' The frame count the vehicle reports; 0 or 1 when only one frame comes.
        Dim lMessageCount As Integer = 0

        ' Cleared first so frames from an earlier call never mix into this one.
        SortedBytes.Clear()

        ''Want number of total messages
        ''Only applies to multi-line responses
        If MessageCountRequestID > 0 Then
            ' Asks for the frame count with a one-byte reply. Anything other than exactly one byte
            ' throws.
            i = AppUtilities.ActiveReader.ExecuteCommand(ObdDevice.ScanCommand.Request_Vehicle_Information, CByte(MessageCountRequestID), 1)
            If i IsNot Nothing AndAlso i.Length = 1 Then
                lMessageCount = i(0)
            Else
                If i Is Nothing Then
                    Throw New Exception("Request for message count returned no data.")
                Else
                    Throw New Exception(String.Format("Unexpected message count value from Process Vehicle Info ({0}).", i.ToString))
                End If
            End If
        End If

        ' The first data frame must be exactly ReturnByteLength bytes long, or the request fails.
        i = AppUtilities.ActiveReader.ExecuteCommand(ObdDevice.ScanCommand.Request_Vehicle_Information, PID, ReturnByteLength)
        If i IsNot Nothing AndAlso i.Length = ReturnByteLength Then
            StoreMessage(i)
        Else
            If i Is Nothing Then
                Throw New Exception("Request for message value from Process Vehicle Info returned no data")
            Else
                Throw New Exception(String.Format("Unexpected message value from Process Vehicle Info ({0}).", i.ToString))
            End If
        End If

        ' The 5-second limit covers only the remaining frames. It is checked before each wait.
        dt = DateAdd(DateInterval.Second, 5, Now) ''5 seconds max
        ' With a count of 0 or 1, the first frame already satisfies this condition and no further
        ' frames are awaited.
        Do Until HasFrames AndAlso SortedBytes.Count >= lMessageCount
            If Now > dt Then Throw New Exception("Receive Message timeout in Process Vehicle Info.")
            StoreMessage(AppUtilities.ActiveReader.WaitForBytes(ReturnByteLength))
        Loop

        ' Keys enumerate in ascending order, so frames are joined in sequence order whatever order
        ' they arrived in.
        For Each ibase As Byte In SortedBytes.Keys
            For ic = 0 To SortedBytes(ibase).Length - 1
                ' When suppression is on, every zero byte is dropped, not only the leading ones.
                If SortedBytes(ibase)(ic) > 0 OrElse Not _SuppressLeadingNulls Then
                    s &= Chr(SortedBytes(ibase)(ic))
                End If
            Next
        Next

        ' Value and the return value hold the same joined text.
        Value = s
        Return s

    End Function

#End Region

End Class

#Region "Vehicle Info Concrete Classes"

Friend Class VehicleInfo2
    Inherits VehicleInfoBase

    ''' <summary>
    '''  Constructor identical to mother class and provided for clarity
    ''' </summary>
    ''' <param name="_VehicleInfoID"></param>
    ''' <param name="_VehicleInfoCode"></param>
    ''' <param name="_VehicleInfoName"></param>
    ''' <param name="_VehicleInfoDescr"></param>
    ''' <param name="_ReturnByteLength"></param>
    ''' <param name="_MessageCountRequestID"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _VehicleInfoID As Byte, _
                    ByVal _VehicleInfoCode As String, _
                    ByVal _VehicleInfoName As String, _
                    ByVal _VehicleInfoDescr As String, _
                    ByVal _ReturnByteLength As Byte, _
                    ByVal _MessageCountRequestID As Byte)

        MyBase.New( _
                    _VehicleInfoID, _
                    0, _
                    _VehicleInfoCode, _
                    _VehicleInfoName, _
                    _VehicleInfoDescr, _
                    _ReturnByteLength, _
                    _MessageCountRequestID)
    End Sub

    ''' <summary>
    '''  Constructor identical to mother class and provided for clarity
    ''' </summary>
    ''' <param name="_VehicleInfoID"></param>
    ''' <param name="_VehicleInfoIDLinked"></param>
    ''' <param name="_VehicleInfoCode"></param>
    ''' <param name="_VehicleInfoName"></param>
    ''' <param name="_VehicleInfoDescr"></param>
    ''' <param name="_ReturnByteLength"></param>
    ''' <param name="_MessageCountRequestID"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal _VehicleInfoID As Byte, _
                    ByVal _VehicleInfoIDLinked As Byte, _
                    ByVal _VehicleInfoCode As String, _
                    ByVal _VehicleInfoName As String, _
                    ByVal _VehicleInfoDescr As String, _
                    ByVal _ReturnByteLength As Byte, _
                    ByVal _MessageCountRequestID As Byte)

        MyBase.New( _
                    _VehicleInfoID, _
                    _VehicleInfoIDLinked, _
                    _VehicleInfoCode, _
                    _VehicleInfoName, _
                    _VehicleInfoDescr, _
                    _ReturnByteLength, _
                    _MessageCountRequestID)
    End Sub

End Class

''' <summary>
''' Identifies those Info PIDs with Value=0x00 that are supported by the vehicle
''' </summary>
''' <remarks></remarks>
Friend Class SupportedVehicleInfo
    Inherits VehicleInfoBase

    Friend Sub New(ByVal _VehicleInfoID As Byte)
        ' The code appends the ID as decimal text. An ID of 0 gives "VEHSUP0" and the name "(0 to
        ' 32)". The count ID of 0 makes this a single-frame request.
        MyBase.New( _
                   _VehicleInfoID, _
                   "VEHSUP" & _VehicleInfoID, _
                   String.Format("Supported Vehicle Info ({0} to {1})", _VehicleInfoID, _VehicleInfoID + 32), _
                   "", _
                     4, _
                     0)
    End Sub

    ''' <summary>
    ''' Returns an empty string without querying the vehicle, and leaves Value unchanged.
    ''' </summary>
    Friend Overrides Function ProcessVehicleInfo() As String
        Return ""
    End Function

End Class
#End Region
