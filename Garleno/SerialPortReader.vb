Imports System.Collections.Specialized
Imports System.IO.Ports

''' <summary>
''' The serial port of an OBD adapter. ObdAdapter speaks bytes to it (SendData, WaitForBytes) and
''' ElmAdapter text lines ending at a prompt (ExecuteCommand, ReadToToken). A send opens the port
''' when it is closed.
''' </summary>
Friend Class SerialPortReader

#Region "Constants and Member Variables"

    Private Const ModuleCode As String = "116"

    Private ReadOnly m_Port As New SerialPort
    Private m_ReadTimeout As TimeSpan = New TimeSpan(0, 0, 2)
    Private m_Status As SerialStatus = SerialStatus.Successful
    Private m_LineEnding As String = vbCr

    Friend Enum SerialStatus
        Successful
        ErrorHandshake
        ErrorDataTimeout
    End Enum

    ''' <summary>
    ''' No complete reply came within the read timeout.
    ''' </summary>
    Friend Event ConnectionTimeout()
    ''' <summary>
    ''' Bytes were waiting on the port that no request asked for; they are dropped.
    ''' </summary>
    Friend Event UnexpectedData(ByVal _Message As String)

#End Region

#Region "Port Settings"

    Friend Property PortName() As String
        Get
            Return m_Port.PortName
        End Get
        Set(ByVal value As String)
            m_Port.PortName = value
        End Set
    End Property

    Friend Property BaudRate() As Integer
        Get
            Return m_Port.BaudRate
        End Get
        Set(ByVal value As Integer)
            m_Port.BaudRate = value
        End Set
    End Property

    Friend Property DataBits() As Integer
        Get
            Return m_Port.DataBits
        End Get
        Set(ByVal value As Integer)
            m_Port.DataBits = value
        End Set
    End Property

    Friend Property Handshake() As Handshake
        Get
            Return m_Port.Handshake
        End Get
        Set(ByVal value As Handshake)
            m_Port.Handshake = value
        End Set
    End Property

    Friend Property Parity() As Parity
        Get
            Return m_Port.Parity
        End Get
        Set(ByVal value As Parity)
            m_Port.Parity = value
        End Set
    End Property

    Friend Property StopBits() As StopBits
        Get
            Return m_Port.StopBits
        End Get
        Set(ByVal value As StopBits)
            m_Port.StopBits = value
        End Set
    End Property

    ''' <summary>
    ''' How long a read waits for its reply.
    ''' </summary>
    Friend Property ReadTimeout() As TimeSpan
        Get
            Return m_ReadTimeout
        End Get
        Set(ByVal value As TimeSpan)
            m_ReadTimeout = value
        End Set
    End Property

    ''' <summary>
    ''' Outcome of the last exchange.
    ''' </summary>
    Friend Property Status() As SerialStatus
        Get
            Return m_Status
        End Get
        Set(ByVal value As SerialStatus)
            m_Status = value
        End Set
    End Property

    ''' <summary>
    ''' Appended to each text command.
    ''' </summary>
    Friend Property LineEnding() As String
        Get
            Return m_LineEnding
        End Get
        Set(ByVal value As String)
            m_LineEnding = value
        End Set
    End Property

    Friend ReadOnly Property IsOpen() As Boolean
        Get
            Return m_Port.IsOpen
        End Get
    End Property

    Friend ReadOnly Property BytesToRead() As Integer
        Get
            If Not m_Port.IsOpen Then Return 0
            Return m_Port.BytesToRead
        End Get
    End Property

    ''' <summary>
    ''' The settings as "Name=Value" entries (PortName, BaudRate, DataBits, Parity, StopBits,
    ''' Handshake, Timeout in milliseconds), for My.Settings.ReaderSettings. Entries of other names
    ''' are ignored when set.
    ''' </summary>
    Friend Property PersistSettings() As StringCollection
        Get
            Dim settings As New StringCollection
            settings.Add("PortName=" & PortName)
            settings.Add("BaudRate=" & BaudRate)
            settings.Add("DataBits=" & DataBits)
            settings.Add("Parity=" & Parity.ToString)
            settings.Add("StopBits=" & StopBits.ToString)
            settings.Add("Handshake=" & Handshake.ToString)
            settings.Add("Timeout=" & CInt(ReadTimeout.TotalMilliseconds))
            Return settings
        End Get
        Set(ByVal value As StringCollection)
            For Each entry As String In value
                Dim setting As String = entry.Substring(entry.IndexOf("="c) + 1)
                Select Case entry.Substring(0, Math.Max(entry.IndexOf("="c), 0))
                    Case "PortName"
                        PortName = setting
                    Case "BaudRate"
                        BaudRate = CInt(setting)
                    Case "DataBits"
                        DataBits = CInt(setting)
                    Case "Parity"
                        Parity = CType([Enum].Parse(GetType(Parity), setting), Parity)
                    Case "StopBits"
                        StopBits = CType([Enum].Parse(GetType(StopBits), setting), StopBits)
                    Case "Handshake"
                        Handshake = CType([Enum].Parse(GetType(Handshake), setting), Handshake)
                    Case "Timeout"
                        ReadTimeout = TimeSpan.FromMilliseconds(CInt(setting))
                End Select
            Next
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} {1} baud, {2} data bits, parity {3}, stop bits {4}, handshake {5}", _
                             PortName, BaudRate, DataBits, Parity, StopBits, Handshake)
    End Function

#End Region

#Region "Open / Close"

    Friend Function Open() As Boolean
        If Not m_Port.IsOpen Then m_Port.Open()
        Return m_Port.IsOpen
    End Function

    Friend Function Close() As Boolean
        If m_Port.IsOpen Then m_Port.Close()
        Return Not m_Port.IsOpen
    End Function

#End Region

#Region "Reading and Writing"

    ''' <summary>
    ''' Drops the bytes waiting on the port, reporting them through UnexpectedData when asked.
    ''' </summary>
    Friend Sub ClearBuffer(ByVal _Report As Boolean)
        If m_Port.IsOpen AndAlso m_Port.BytesToRead > 0 Then
            Dim waiting As String = m_Port.ReadExisting
            If _Report Then RaiseEvent UnexpectedData(waiting)
        End If
    End Sub

    ''' <summary>
    ''' Sends the bytes and returns the next _ExpectedBytes bytes of the reply (none when 0), or
    ''' Nothing when they do not all come in time.
    ''' </summary>
    Friend Function SendData(ByVal _SendBytes() As Byte, ByVal _ExpectedBytes As Integer) As Byte()
        Open()
        ClearBuffer(True)
        m_Port.Write(_SendBytes, 0, _SendBytes.Length)
        Return WaitForBytes(CByte(_ExpectedBytes))
    End Function

    Friend Function WaitForBytes(ByVal _ExpectedBytes As Byte) As Byte()
        Dim received(_ExpectedBytes - 1) As Byte
        Dim deadline As Date = Date.Now.Add(m_ReadTimeout)
        For index As Integer = 0 To _ExpectedBytes - 1
            Dim value As Integer = ReadByte(deadline)
            If value < 0 Then Return Nothing
            received(index) = CByte(value)
        Next
        m_Status = SerialStatus.Successful
        Return received
    End Function

    ''' <summary>
    ''' Sends the text and the line ending, then returns the reply up to the prompt, without it.
    ''' </summary>
    Friend Function ExecuteCommand(ByVal _Command As String, ByVal _Prompt As String, ByVal _ClearBuffer As Boolean) As String
        Return ExecuteCommand(_Command, _Prompt, m_ReadTimeout, _ClearBuffer)
    End Function

    Friend Function ExecuteCommand(ByVal _Command As String, ByVal _Prompt As String, ByVal _Timeout As TimeSpan, ByVal _ClearBuffer As Boolean) As String
        Open()
        If _ClearBuffer Then ClearBuffer(True)
        m_Port.Write(_Command & m_LineEnding)
        Return ReadToToken(_Prompt, _Timeout)
    End Function

    Friend Function ReadToToken(ByVal _Token As String) As String
        Return ReadToToken(_Token, m_ReadTimeout)
    End Function

    ''' <summary>
    ''' Reads up to the token and returns what came before it; at the timeout, what came so far.
    ''' </summary>
    Private Function ReadToToken(ByVal _Token As String, ByVal _Timeout As TimeSpan) As String
        Dim received As New System.Text.StringBuilder
        Dim deadline As Date = Date.Now.Add(_Timeout)
        Do
            Dim value As Integer = ReadByte(deadline)
            If value < 0 Then Return received.ToString
            received.Append(Chr(value))
        Loop Until received.ToString.EndsWith(_Token)
        m_Status = SerialStatus.Successful
        Return received.ToString(0, received.Length - _Token.Length)
    End Function

    ''' <summary>
    ''' The next byte, or -1 with ErrorDataTimeout and ConnectionTimeout once the deadline passes.
    ''' </summary>
    Private Function ReadByte(ByVal _Deadline As Date) As Integer
        Try
            m_Port.ReadTimeout = CInt(Math.Max(1, (_Deadline - Date.Now).TotalMilliseconds))
            Return m_Port.ReadByte
        Catch ex As TimeoutException
            m_Status = SerialStatus.ErrorDataTimeout
            RaiseEvent ConnectionTimeout()
            Return -1
        End Try
    End Function

#End Region

End Class
