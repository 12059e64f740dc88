' Drives an ELM-style OBDII interface over a serial port by sending text AT commands and hex OBD
' requests, reading each reply up to the '>' prompt and turning hex groups into bytes. Open resets
' the chip, identifies it from the atI reply and runs SetupELM. It then finds the bus protocol by
' asking the chip, or by feeding a fixed description to ApplyElmReply as if it were a reply. AT
' replies flow through LoadELMCommand, ParseResultLine and ApplyElmReply into the version,
' protocol and number fields, and OBD replies flow through ExecuteCommand, ParsePacket,
' ParseDataLine and HexGroupToByte. InitialiseSerialReader must run before any command, and Close
' clears the detected state so ExistsOnPort can probe the port again.
Option Explicit On
Imports System.Collections.Generic
Imports System.Threading
Imports System.Text.RegularExpressions


''' <summary>
''' Reader for ELM compatible OBDII interfaces (ELM320, ELM322, ELM323, ELM327, Car-Pal) on a serial port.
''' </summary>
''' <remarks></remarks>
Friend Class ElmAdapter
  Inherits ObdDevice
  Implements IGaugePort

  ''' <summary>
  ''' Matches the prefix of the location codes passed to every logging call in this class, such as
  ''' "114.7.1".
  ''' </summary>
  Private Const mSourceID As String = "114"
  ''' <summary>
  ''' AT commands the adapter can send; InitialiseSerialReader maps each one to its command text,
  ''' and ApplyElmReply decides case by case what a reply to it means.
  ''' </summary>
  Private Enum ElmCommand
    ODBIIGeneric                 ' No base command
    IdentifyVerisionID
    SetAllDefault
    SetEchoOff
    SetEchoOn
    DescribeProtocol
    DescribeProtocolByNumber
    AllowLongMessages
    CANAutoFormattingOn
    CANAutoFormattingOff
    CANFlowControlOn
    CANFlowControlOff
    SetBaudRateISO10400
    SetBaudRateISO9600
    SetLineFeedsOn
    SetLineFeedsOff
    HardwareResetAll
    HeadersOn
    HeadersOff
  End Enum

  ''' <summary>
  ''' Number of echoed request groups (mode and PID) that ReadDataBytes skips after the header
  ''' groups; ResetProtocolInitialisation puts it back to 2.
  ''' </summary>
  Private mEchoedGroupCount As Byte = 2

  ''' <summary>
  ''' Protocol number reported by atDPN or worked out from the Car-Pal description; it starts at 0
  ''' and ResetProtocolInitialisation sets it back to 0.
  ''' </summary>
  Private mELMProtocolNumber As Integer = 0
  ''' <summary>
  ''' Set once the atI reply names an ELM or Car-Pal chip; SetupELM does nothing without it, and
  ''' Close clears it through ResetProtocolInitialisation.
  ''' </summary>
  Private mIsELM As Boolean = False
  ''' <summary>
  ''' Guards Open against re-entry; a call made while another Open is running returns False at once.
  ''' </summary>
  Private mInitialising As Boolean = False
  ''' <summary>
  ''' Summary built when a chip answered but no protocol was found; ResetProtocolInitialisation does
  ''' not touch it, so ExistsOnPort can still read it after Open has closed the adapter, and only
  ''' Open clears it.
  ''' </summary>
  Private mFoundNotReadyText As String = String.Empty

  ''' <summary>
  ''' Matches a 2- or 3-digit hex group followed by two 2-digit groups, each with a trailing space,
  ''' so a trimmed line needs at least four groups: '7E8 06 41 00' matches on its first three
  ''' groups, '41 00' does not match.
  ''' </summary>
  Private mDataGroupRegEx As Regex = New Regex("([\dA-Fa-f]{2,3} )([\dA-Fa-f]{2} ){2}")
  ''' <summary>
  ''' Holds the last regex matches; ParseDataLine only uses the first match to find where the data
  ''' begins.
  ''' </summary>
  Private mDataGroupMatches As MatchCollection

  Friend Const MaxRetryCount As Byte = 3

  ''' <summary>
  ''' Name of the chip found, e.g. "ELM327", "ELM320", "Car-Pal".
  ''' </summary>
  ''' <remarks></remarks>
  Private mName As String = DisplayNameBase
  ''' <summary>
  ''' The ELM prompt ends every reply, so every read and command here passes it to the reader as the
  ''' terminator.
  ''' </summary>
  Private elmPrompt As String = ">"
  Private mVersionID As String = String.Empty
  Private mProtocolResponse As String = String.Empty

  Friend Overrides ReadOnly Property ObdReaderType() As ReaderType
    Get
      Return ReaderType.ODBII
    End Get
  End Property

  Friend Overrides ReadOnly Property DisplayNameBase() As String
    Get
      Return "ELM"
    End Get
  End Property

  ''' <summary>
  ''' Starts as 'ELM' and becomes the chip name once Open identifies the chip.
  ''' </summary>
  Friend Overrides ReadOnly Property DisplayName() As String
    Get
      Return mName
    End Get
  End Property
  Friend Overrides ReadOnly Property DisplayNameSettings() As String
    Get
      ' Empty until InitialiseSerialReader has created the reader, since there is no port name
      ' before then.
      If m_SerialReader Is Nothing Then
        Return String.Empty
      End If
      Return String.Format("{0} on {1}", DisplayName, m_SerialReader.PortName)
    End Get
  End Property

  Friend Overrides ReadOnly Property Key() As String
    Get
      Return "ELM"
    End Get
  End Property

  Friend Overrides ReadOnly Property CommunicationType() As CommunicationKind
    Get
      Return CommunicationKind.Serial
    End Get
  End Property

  Friend Overrides ReadOnly Property OBD2Protocol() As ObdProtocol
    Get
      Try
        ' The stored number is read directly as an ObdProtocol value, so numbers from atDPN
        ' parsing and from the Car-Pal branch of Open share one numbering.
        Return CType(mELMProtocolNumber, ObdProtocol)
      Catch ex As Exception
        AppUtilities.LogException(ex, "114.1", True)
        Return ObdProtocol.None
      End Try
    End Get
  End Property

  ''' <summary>
  ''' Name of the ObdProtocol member for the stored number, as also shown by ToString.
  ''' </summary>
  Friend Overrides ReadOnly Property OBD2ProtocolName() As String
    Get
      Return OBD2Protocol.ToString
    End Get
  End Property


  ''' <summary>
  ''' False until the reader exists and its port is open.
  ''' </summary>
  Friend Overrides ReadOnly Property IsOpen() As Boolean
    Get
      If m_SerialReader Is Nothing Then
        Return False
      End If
      Return m_SerialReader.IsOpen
    End Get
  End Property
  Friend Overrides ReadOnly Property ConnectionStatus() As String
    Get
      ' Builds the status by talking to the adapter: an atI reply upgrades 'Closed' to chip found,
      ' and a 0100 reply with data upgrades it again to working.
      Dim status As String
      status = "Closed"
      If IsOpen Then
        Dim prevTimeout As TimeSpan = m_SerialReader.ReadTimeout
        Try
          ' Raises the read timeout to at least 20 seconds for these two requests; the Finally
          ' restores the caller's value even when a request throws.
          If prevTimeout < New TimeSpan(0, 0, 20) Then
            m_SerialReader.ReadTimeout = New TimeSpan(0, 0, 20)
          End If

          m_SerialReader.ClearBuffer(False)
          If Me.LoadELMCommand(ElmCommand.IdentifyVerisionID, True) Then
            status = String.Format("{0} found and OBDII communication NOT established.", DisplayName)
            ' Ensure communication with the vehicle is working.
            If Me.ExecuteCommand(ScanCommand.RequestCurrentDiagnosticData, 0, 4).Length > 0 Then
              status = String.Format("{0} found and working.", DisplayName)
            End If
          End If
        Catch ex As Exception
          AppUtilities.LogException(ex, "114.2", True)
        Finally
          m_SerialReader.ReadTimeout = prevTimeout
        End Try
      End If
      Return status
    End Get
  End Property

  Friend Overrides Property PersistSettings() As System.Collections.Specialized.StringCollection
    Get
      ' The getter needs an existing reader, while the setter creates one first so saved settings
      ' can be applied before the port is ever opened.
      Return m_SerialReader.PersistSettings
    End Get
    Set(ByVal value As System.Collections.Specialized.StringCollection)
      If m_SerialReader Is Nothing Then
        InitialiseSerialReader()
      End If
      If m_SerialReader IsNot Nothing Then
        m_SerialReader.PersistSettings = value
      End If

    End Set
  End Property
  Friend Overrides ReadOnly Property CommunicationSettings() As String
    Get
      If m_SerialReader Is Nothing Then
        Return String.Empty
      End If
      Return m_SerialReader.ToString
    End Get
  End Property

  Friend Overrides Property CommunicationTimeout() As TimeSpan
    Get
      ' Reads and writes go straight to the reader, so it must already exist; nothing here creates
      ' it.
      Return m_SerialReader.ReadTimeout
    End Get
    Set(ByVal value As TimeSpan)
      m_SerialReader.ReadTimeout = value
    End Set
  End Property

  Friend Overrides ReadOnly Property BytesToRead() As Integer
    Get
      ' Passed straight from the reader, which must already exist.
      Return m_SerialReader.BytesToRead
    End Get
  End Property

  Friend ReadOnly Property SupportsFastConnect() As Boolean
    Get
      ' Always False for this adapter.
      Return False
    End Get
  End Property

  Friend Overrides Function Open() As Boolean
    ' Open returns True only when a protocol was found; any other outcome closes the adapter and,
    ' if a chip was recognised, leaves a summary in mFoundNotReadyText.
    Dim ConnectionAttemptSuccessful As Boolean
    If mInitialising = False Then
      ConnectionAttemptSuccessful = False
      mInitialising = True
      ' Cleared first so a summary left by an earlier probe is never reported for this one.
      mFoundNotReadyText = String.Empty
      Try
        If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Initializing", "114.4.1", False)
        RaiseDataReceived("Initializing " & DisplayName & "...")
        If m_SerialReader Is Nothing Then
          If Not InitialiseSerialReader() Then
            RaiseDataSent("Could not initilize reader")
            ConnectionState = ConnectionState.Closed
            Return False
          End If
        End If
        If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting HardwareResetAll", "114.4.2", False)
        ' Empties the reader buffer before the reset so the identify reply read next is not mixed
        ' with older text.
        m_SerialReader.ClearBuffer(True)

        ' The reset reply is not checked; the short pause gives the chip time before the identify
        ' request.
        LoadELMCommand(ElmCommand.HardwareResetAll, True)
        System.Threading.Thread.Sleep(100)

        If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting IdentifyVerisionID", "114.4.2", False)
        ' Identify gets its own 3-second timeout instead of the reader's current one, and
        ' ApplyElmReply stores its reply in mVersionID.
        If LoadELMCommand(ElmCommand.IdentifyVerisionID, New TimeSpan(0, 0, 3), False) Then
          ' VersionID is upper-cased, so these checks match whatever case the chip replies in.
          If Me.VersionID.Contains("ELM") OrElse Me.VersionID.Contains("CAR-PAL") Then
            mIsELM = True
            If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("VerisionID: " & mVersionID, "114.4.3", False)

            AppUtilities.LogMessage("Before SetupElm", "114.4", False)
            ' SetupELM turns echo off and headers on and waits for the vehicle to answer 0100
            ' before any protocol is queried.
            SetupELM()
            AppUtilities.LogMessage("After SetupElm", "114.4", False)
            ' Chips whose version names ELM327 or AGV4000 report their own protocol: atDP stores
            ' the description and atDPN sets mELMProtocolNumber and DetectedProtocol.
            If Me.VersionID.Contains("ELM327") OrElse Me.VersionID.Contains("AGV4000") Then
              mName = "ELM327"
              If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found ELM 327", "114.4.4", False)
              If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting DescribeProtocol", "114.4.5", False)
              Me.LoadELMCommand(ElmCommand.DescribeProtocol, True)
              If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting DescribeProtocolByNumber", "114.4.6", False)
              Me.LoadELMCommand(ElmCommand.DescribeProtocolByNumber, True)
            Else
              ' Other chips must first answer a 0100 request with data; ExecuteCommand returns
              ' Nothing when the reply is missing, not understood or too short for four bytes
              ' after the header.
              If ExecuteCommand(New Byte() {ScanCommand.RequestCurrentDiagnosticData, 0}, 4) IsNot Nothing Then             ' 0100
                If VersionID.Contains("ELM320") Then
                  mName = "ELM320"
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found ELM 320", "114.4.7", False)
                  ' These chips support a single protocol, so the description is passed in as if
                  ' it were the reply.
                  ApplyElmReply(ElmCommand.DescribeProtocol, "- PWM")
                  ' "A" & 1 gives "A1", and ApplyElmReply keeps only the digit, so the protocol
                  ' number becomes 1 through the same path a real atDPN reply takes.
                  ApplyElmReply(ElmCommand.DescribeProtocolByNumber, "A" & 1)
                ElseIf VersionID.Contains("ELM322") Then
                  mName = "ELM322"
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found ELM 322", "114.4.8", False)
                  ApplyElmReply(ElmCommand.DescribeProtocol, "- VPW")
                  ApplyElmReply(ElmCommand.DescribeProtocolByNumber, "A" & 2)
                ElseIf VersionID.Contains("ELM323") Then
                  mName = "ELM323"
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found ELM 323", "114.4.9", False)
                  ApplyElmReply(ElmCommand.DescribeProtocol, "- ISO")
                  ApplyElmReply(ElmCommand.DescribeProtocolByNumber, "A" & 3)
                ElseIf VersionID.Contains("CAR-PAL") Then
                  mName = "Car-Pal"
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found Car-Pal", "114.4.4", False)
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting DescribeProtocol", "114.4.5", False)
                  ' Car-Pal is queried like an ELM327, but only after 0100 has returned data.
                  LoadELMCommand(ElmCommand.DescribeProtocol, True)
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting DescribeProtocolByNumber", "114.4.6", False)
                  LoadELMCommand(ElmCommand.DescribeProtocolByNumber, True)
                  ' Car-Pal may not report a protocol number, so work it out from the protocol description.
                  If OBD2Protocol = ObdProtocol.None AndAlso mProtocolResponse IsNot Nothing AndAlso mProtocolResponse.Length > 0 Then
                    If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Calculating Protocol", "114.4.6", False)
                    Dim p As String = mProtocolResponse.Replace(" ", "").ToUpper
                    ' ELM-327 protocol numbers:
                    ' 1  | J1850 PWM
                    ' 2  | J1850 VPW
                    ' 3  | ISO 9141-2
                    ' 4  | ISO 14230-4 (KWP) 5 baud init
                    ' 5  | ISO 14230-4 (KWP) fast init
                    ' 6  | ISO 15765-4 CAN 11 bit ID, 500 Kbaud
                    ' 7  | ISO 15765-4 CAN 29 bit ID, 500 Kbaud
                    ' 8  | ISO 15765-4 CAN 11 bit ID, 250 Kbaud
                    ' 9  | ISO 15765-4 CAN 29 bit ID, 250 Kbaud
                    If p.Contains("J1850PWM") Then
                      mELMProtocolNumber = ObdProtocol.J1850_PWM
                    ElseIf p.Contains("J1850VPW") Then
                      mELMProtocolNumber = ObdProtocol.J1850_VPW
                    ElseIf p.Contains("ISO9141") Then
                      mELMProtocolNumber = ObdProtocol.ISO_9141_2
                    ElseIf p.Contains("KWP2000") Then
                      ' A KWP2000 description without 'FAST' is taken as the slow initialisation.
                      If p.Contains("FAST") Then
                        mELMProtocolNumber = ObdProtocol.KWP2000_FastInit
                      Else
                        mELMProtocolNumber = ObdProtocol.KWP2000_SlowInit
                      End If
                    ElseIf p.Contains("CAN11") Then
                      ' A CAN description without '500' is taken as 250 Kbaud; the 29-bit branch
                      ' below uses the same rule.
                      If p.Contains("500") Then
                        mELMProtocolNumber = ObdProtocol.CAN11_500
                      Else
                        mELMProtocolNumber = ObdProtocol.CAN11_250
                      End If
                    ElseIf p.Contains("CAN29") Then
                      If p.Contains("500") Then
                        mELMProtocolNumber = ObdProtocol.CAN29_500
                      Else
                        mELMProtocolNumber = ObdProtocol.CAN29_250
                      End If
                    End If
                    ' Nothing for an Integer is 0, so this is true only when one of the
                    ' description patterns above matched.
                    If mELMProtocolNumber <> Nothing Then
                      ' Same bookkeeping as the atDPN path in ApplyElmReply: DetectedProtocol is
                      ' set, the protocol is announced and the reader is marked successful.
                      DetectedProtocol = OBD2Protocol
                      RaiseDataSent(DisplayName & " OBDII Protocol: " & DetectedProtocol.ToString)
                      m_SerialReader.Status = SerialStatus.Successful     ' Needed to show as successful in status.
                    End If
                  End If
                Else
                  ' The version text names none of the single-protocol chips, so no protocol is
                  ' set.
                  DetectedProtocol = ObdProtocol.None
                  If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(String.Format("ELM Protocol not found - Returned: {0} for Version: {1}", mProtocolResponse, mVersionID), "114.4.10", False)
                End If
              Else
                ' No data came back for 0100, so the chip is left without a protocol.
                DetectedProtocol = ObdProtocol.None
                If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(String.Format("ELM Protocol not found - Returned: {0} for Version: {1}", mProtocolResponse, mVersionID), "114.4.11", False)
              End If

            End If

            ' OBD2Protocol reads mELMProtocolNumber, so success here depends only on whether some
            ' branch above set a protocol number.
            If OBD2Protocol <> ObdProtocol.None Then
              ConnectionState = ConnectionState.Ready
              RaiseReady()
              ConnectionAttemptSuccessful = True
            Else
              If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(String.Format("ELM Protocol not found - Returned: {0} for Version: {1}", mProtocolResponse, mVersionID), "114.4.12", False)
              If mIsELM Then
                ' The summary is built before Close because Close resets the name and version that
                ' it shows.
                mFoundNotReadyText = String.Format("Found Name: {1}{0}Version: {2}{0} COM Port: {3}{0}    ***** WITHOUT Protocol *****{0}", vbNewLine, Me.DisplayName, VersionID, m_SerialReader.PortName)
              End If
              Me.Close()      ' Clears mIsELM

            End If
          Else
            ' The chip answered atI, but its text names neither ELM nor Car-Pal.
            If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Unknown response to IdentifyVerisionID - Returned: " & mVersionID, "114.4.13", False)
            If mIsELM Then
              mFoundNotReadyText = String.Format("Found Name: {1}{0}Version: {2}{0} COM Port: {3}{0}    ***** WITHOUT ECU Response *****{0}", vbNewLine, Me.DisplayName, VersionID, m_SerialReader.PortName)
            End If
            Me.Close()      ' Clears mIsELM

          End If
        Else
          ' Reached when the identify request failed or gave no usable reply.
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Unknown response to IdentifyVerisionID - Returned: " & mVersionID, "114.4.13", False)
          If mIsELM Then
            mFoundNotReadyText = String.Format("Found Name: {1}{0}Version: {2}{0} COM Port: {3}{0}    ***** WITHOUT ECU Response *****{0}", vbNewLine, Me.DisplayName, VersionID, m_SerialReader.PortName)
          End If
          Me.Close()      ' Clears mIsELM

        End If

      Catch ex As Exception
        ' Errors are shown, raised and logged, and the Finally still clears mInitialising so Open
        ' can be called again.
        RaiseDataReceived(ex.ToString)
        Me.RaiseError(ex.ToString)
        AppUtilities.LogException(ex, "114.4.14", True)
      Finally
        mInitialising = False
      End Try
      mInitialising = False
    Else
      If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Already Started ", "114.4.15", False)
    End If
    Return ConnectionAttemptSuccessful
  End Function
  Friend Overrides Function Close() As Boolean
    ' Marks the adapter closed and forgets the detected chip before shutting the port, so a later
    ' Open starts a fresh detection.
    Try
      Dim closedSuccessfully = True
      RaiseDataReceived("Closing Port")
      ConnectionState = ConnectionState.Closed
      ResetProtocolInitialisation()
      If m_SerialReader.IsOpen Then
        closedSuccessfully = m_SerialReader.Close()
      End If
      RaiseTimeoutData()
      Return closedSuccessfully
    Catch ex As Exception
      ' If the port is already shut the failure counts as a successful close; otherwise the error
      ' is reported and the function reaches its end without a Return, which gives False.
      If m_SerialReader.IsOpen Then
        RaiseDataReceived(ex.ToString)
        Me.RaiseError(ex.ToString)
        AppUtilities.LogException(ex, "114.5", True)
      Else
        RaiseTimeoutData()
        Return True
      End If
    End Try
  End Function
  ''' <summary>
  ''' Resets the detected chip and protocol so the same serial port can be reopened.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ResetProtocolInitialisation()
    Try
      ' Name falls back to 'ELM' and the protocol number to 0, the same values as the field
      ' initialisers.
      mName = DisplayNameBase
      mVersionID = String.Empty
      mProtocolResponse = String.Empty
      mEchoedGroupCount = 2
      mELMProtocolNumber = 0
      mIsELM = False
    Catch ex As Exception
      AppUtilities.LogException(ex, "114.17", False)
    End Try
  End Sub
  Friend Overrides Function HardwareHandshake() As Boolean
    ' Opens the port if needed and checks that the chip answers atI; each failure is thrown so the
    ' single Catch can handle it.
    Try
      ' Built before the reader is created, in which case CommunicationSettings gives an empty
      ' string.
      Dim portName As String = String.Format("{0} on {1}.", DisplayName, CommunicationSettings)
      If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting Hardware Handshake", "114.6.1", False)
      If InitialiseSerialReader() Then
        If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Reader Initilized", "114.6.2", False)
        ' An already open port is reused as it is.
        If Not m_SerialReader.IsOpen Then
          If Not m_SerialReader.Open() Then
            Throw New Exception("Can NOT Open serial reader " & portName)
          End If
        End If

        If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting Identify Version", "114.6.3", False)
        If Me.LoadELMCommand(ElmCommand.IdentifyVerisionID, True) Then
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found ELM VersionID: " & mVersionID, "114.6.4", False)
          ' Only the chip is confirmed here; no vehicle request is made and the port stays open.
          ConnectionState = ConnectionState.Ready
          Return True
        Else
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Request Identify Version Failed", "114.6.5", False)
          Throw New Exception("Can NOT communicate to " & portName)
        End If
      Else
        If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Initilize reader failed ", "114.6.6", False)
        Throw New Exception("Could not initilize serial reader on " & portName)
      End If
    Catch ex As Exception
      ' Any failure above, including a failed open, lands here: the handshake error is recorded,
      ' shown and logged, then Close resets the detected state and shuts the port.
      m_SerialReader.Status = SerialStatus.ErrorHandshake
      ConnectionState = ConnectionState.HandshakeError
      RaiseDataReceived(ex.Message)
      RaiseError(ex.Message)
      AppUtilities.LogException(ex, "114.6", False)
      Close()
      Return False
    End Try
  End Function


  Friend Overrides Function WaitForBytes(ByVal _ExpectedBytes As Byte) As Byte()
    ' Sends nothing; it reads up to the next prompt and decodes the data bytes with ReadDataBytes.
    Return ReadDataBytes(m_SerialReader.ReadToToken(elmPrompt), _ExpectedBytes)
  End Function


  Friend Overrides Function ExecuteCommand(ByVal _SendBytes As Byte(), ByVal _ExpectedDataBytes As Byte) As Byte()
    ' The last argument to ParsePacket is the number of request groups the reply echoes and that
    ' must be skipped; it is 0 here, so the bytes start at the first group after the header.
    Return ParsePacket(UnitConverter.FormatHexBytes(_SendBytes, False), _ExpectedDataBytes, 0)
  End Function


  Friend Overrides Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, ByVal _ExpectedDataBytes As Byte) As Byte()
    ' Mode only, so one echoed group, the reply's mode byte, is skipped.
    Return ParsePacket(UnitConverter.FormatHexByte(CByte(_ServiceModeID), False), _ExpectedDataBytes, 1)
  End Function


  Friend Overrides Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, ByVal _RequestID As Byte, ByVal _ExpectedDataBytes As Byte) As Byte()
    ' Mode and PID, so two echoed groups are skipped: for 0100 with 4 expected bytes the result is
    ' the four bytes after '41 00'.
    Return ParsePacket(UnitConverter.FormatHexByte(CByte(_ServiceModeID), False) & UnitConverter.FormatHexByte(_RequestID, False), _ExpectedDataBytes, 2)
  End Function


  Friend Overrides Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, ByVal _RequestID As Byte, ByVal _FreezeFrameID As Byte, ByVal _ExpectedDataBytes As Byte) As Byte()
    ' Skips the echoed mode, PID and freeze frame bytes.
    Return ParsePacket(UnitConverter.FormatHexByte(CByte(_ServiceModeID), False) & UnitConverter.FormatHexByte(_RequestID, False) & UnitConverter.FormatHexByte(_FreezeFrameID, False), _ExpectedDataBytes, 3)
  End Function
  ''' <summary>
  ''' Sends a command and converts the hex response into data bytes.
  ''' </summary>
  ''' <param name="_Command">Hex command string sent to the reader.</param>
  ''' <param name="_ExpectedDataBytes">1-indexed; 0 returns all bytes of the response.</param>
  ''' <param name="_PIDOffsetZB">0-indexed</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function ParsePacket(ByVal _Command As String, ByVal _ExpectedDataBytes As Byte, ByVal _PIDOffsetZB As Integer) As Byte()
    ' Stays Nothing unless enough groups arrive, so callers get Nothing for a missing, rejected or
    ' short reply.
    Dim requiredBytes As Byte() = Nothing
    Dim buffer As String = String.Empty

    Try
      buffer = m_SerialReader.ExecuteCommand(_Command, elmPrompt, True)
      ' Retries up to four more times, 50 ms apart: count runs from 1 to 4 and the loop stops once
      ' it passes 3, so at most five sends are made.
      If buffer Is Nothing OrElse buffer = String.Empty OrElse buffer.Contains("?") Then
        ' No response or command not understood, so try again.
        Dim count As Byte = 0
        Do
          count += 1
          Thread.Sleep(50)
          buffer = m_SerialReader.ExecuteCommand(_Command, elmPrompt, True)
        Loop While (buffer Is Nothing OrElse buffer = String.Empty OrElse buffer.Contains("?")) AndAlso count <= 3
        If buffer Is Nothing OrElse buffer = String.Empty OrElse buffer.Contains("?") Then
          AppUtilities.LogMessage(String.Format("Invalid Response '{0}'.  Command: {1}  ExpectedBytes: {2}  PIDOffset: {3}", buffer, _Command, _ExpectedDataBytes, _PIDOffsetZB), "114.7.1", False)
          Return Nothing
        End If
      End If

      ' ParseDataLine drops any text before the first hex group and returns an empty string when
      ' no group pattern is found.
      buffer = ParseDataLine(_Command, buffer)
      Select Case DetectedProtocol
        Case ObdProtocol.CAN11_500, ObdProtocol.CAN29_500, ObdProtocol.CAN11_250, ObdProtocol.CAN29_250
          ' Some ELMs return a single digit frame number on CAN, so pad it to two digits.
          If buffer(3) = " "c AndAlso buffer(6) = " "c AndAlso buffer(9) = " "c Then
            ' A 3-digit first group is split into two 2-digit groups with a leading zero, so '7E8
            ' 06 41 00' becomes '07 E8 06 41 00' and every group is three characters wide for
            ' HexGroupToByte.
            buffer = "0" & buffer.Substring(0, 1) & " " & buffer.Substring(1)
          End If
      End Select
      If buffer IsNot Nothing AndAlso buffer.Length > 0 Then

        If _ExpectedDataBytes > 0 Then
          ' Each byte takes two hex digits plus a separating space, and the last byte has no
          ' trailing space, so N bytes need N*3-1 characters. With a header offset of 3, a PID
          ' offset of 2 and 4 expected bytes, the line must be at least (3+2+4)*3-1 = 26 characters
          ' long.
          If buffer.Length >= CByte(ResponseHeaderLength + _PIDOffsetZB + _ExpectedDataBytes) * 3 - 1 Then
            ' Bytes are read only when the line is long enough; otherwise requiredBytes stays
            ' Nothing and the data-timeout branch below runs.
            requiredBytes = New Byte(_ExpectedDataBytes - 1) {}
            ' The byte index skips the header groups and then the echoed mode/PID groups. With a
            ' header offset of 3 and a PID offset of 2, data byte 1 is group 6 and data byte 4
            ' is group 9.
            For byteValue As Integer = 1 To _ExpectedDataBytes
              ' Skip the header bytes and the echoed mode/PID bytes.
              requiredBytes(byteValue - 1) = HexGroupToByte(buffer, byteValue + ResponseHeaderLength + _PIDOffsetZB)
            Next
            m_SerialReader.Status = SerialStatus.Successful
          End If
        Else
          ' With 0 expected bytes every group is returned, counted as (length+1)/3: '41 00 BE 1F'
          ' has 11 characters, giving 4. CByte rounds, so a length of 10 also gives 4, and the
          ' last group then reads as 0.
          _ExpectedDataBytes = CByte((buffer.Length + 1) / 3)
          requiredBytes = New Byte(_ExpectedDataBytes - 1) {}
          For byteValue As Integer = 1 To _ExpectedDataBytes
            requiredBytes(byteValue - 1) = HexGroupToByte(buffer, byteValue)
          Next
        End If
      End If

      ' An empty result counts as a data timeout, and the reader buffer is cleared before the next
      ' request.
      If requiredBytes Is Nothing OrElse requiredBytes.Length = 0 Then
        m_SerialReader.Status = SerialStatus.ErrorDataTimeout
        ConnectionState = ConnectionState.TimeoutData
        m_SerialReader.ClearBuffer(False)
      Else
        ConnectionState = ConnectionState.Ready
      End If

    Catch ex As Exception
      ' The exception is logged with the reply and command, and the method returns requiredBytes
      ' as it stood, usually Nothing.
      AppUtilities.LogMessage(String.Format("{0}.  Response: '{1}'  Command: {2}  ExpectedBytes: {3}  PIDOffset: {4}", ex.ToString, buffer, _Command, _ExpectedDataBytes, _PIDOffsetZB), "114.7.2", m_SerialReader IsNot Nothing AndAlso m_SerialReader.IsOpen)
    End Try
    Return requiredBytes
  End Function
  Friend Overrides Function FilterForSource(ByVal _Source As Byte) As Boolean
    ' Every source is accepted; this adapter does no filtering.
    Return True
  End Function

  Public Overrides Function ToString() As String
    ' Multi-line summary of name, upper-cased version, protocol description and protocol name;
    ' ExistsOnPort returns it as the probe result.
    Return String.Format("Name: {1}{0}Version: {2}{0}Protocol: {3} ({4})", vbNewLine, Me.DisplayName, VersionID, Protocol, OBD2Protocol.ToString)
  End Function
  ''' <summary>
  ''' ELM communication defaults.
  ''' </summary>
  ''' <remarks></remarks>
  Friend ReadOnly Property DefaultBaudRate() As Integer()
    Get
      ' Candidate baud rates; ResetToDefaults applies the first, 9600.
      Return New Integer() {9600, 38400}
    End Get
  End Property
  Friend ReadOnly Property DefaultDataBits() As Integer
    Get
      Return 8
    End Get
  End Property
  Friend ReadOnly Property DefaultHandshake() As System.IO.Ports.Handshake
    Get
      Return System.IO.Ports.Handshake.None
    End Get
  End Property
  Friend ReadOnly Property DefaultParity() As System.IO.Ports.Parity
    Get
      Return System.IO.Ports.Parity.None
    End Get
  End Property
  Friend ReadOnly Property DefaultStopBits() As System.IO.Ports.StopBits
    Get
      Return System.IO.Ports.StopBits.One
    End Get
  End Property

  Friend ReadOnly Property SerialReader() As SerialPortReader
    Get
      ' Creates the reader on first access, so callers get an instance unless creating it failed.
      If m_SerialReader Is Nothing Then
        InitialiseSerialReader()
      End If
      Return m_SerialReader
    End Get
  End Property
  Friend Sub ResetToDefaults() Implements IGaugePort.ResetToDefaults
    ' Restores 9600 baud, 8 data bits, no handshake, no parity and one stop bit, creating the
    ' reader first if needed.
    If m_SerialReader Is Nothing Then
      InitialiseSerialReader()
    End If
    With m_SerialReader
      .BaudRate = DefaultBaudRate(0)
      .DataBits = DefaultDataBits
      .Handshake = DefaultHandshake
      .Parity = DefaultParity
      .StopBits = DefaultStopBits
    End With
  End Sub

  ''' <summary>
  ''' Looks for an ELM reader on the port and closes the port again on success.
  ''' </summary>
  ''' <param name="_PortName"></param>
  ''' <param name="_OwnerForm"></param>
  ''' <param name="_LoggingDetail"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Friend Function ExistsOnPort(ByVal _PortName As String, ByVal _OwnerForm As System.Windows.Forms.Form, ByVal _LoggingDetail As AppUtilities.ErrorReportMode) As String Implements IGaugePort.ExistsOnPort
    Dim result = String.Empty
    Dim prev As AppUtilities.ErrorReportMode
    ' The caller's logging level applies only during the probe; the Finally restores the previous
    ' level on every exit, including the early return.
    prev = AppUtilities.LogLevelState
    AppUtilities.LogLevelState = _LoggingDetail

    Try
      ' InitialiseSerialReader returns True whether or not it created the reader, so the question
      ' is asked only when the port is already open.
      If InitialiseSerialReader() AndAlso m_SerialReader.IsOpen Then

        If MessageBox.Show(_OwnerForm, String.Format("{0} communications are currently open.{1}{1}Do you want to close them to perform this test?", DisplayName, vbNewLine), "Close connection", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
          m_SerialReader.Close()
        Else
          ' The user declined, so nothing is probed and the result is empty.
          Return String.Empty
        End If
      End If

      m_SerialReader.PortName = _PortName
      If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(String.Format("Checking For: {0}  Settings: {1}  Timeout: {2}", DisplayName, CommunicationSettings, CommunicationTimeout), "114.8.1", False)

      ' On success ToString is read before the port itself is closed, so the detected name,
      ' version and protocol still appear in it; on failure Open has already closed the adapter
      ' and may have left a not-ready summary.
      If Open() Then
        result = ToString()
        m_SerialReader.Close()
      Else
        If mFoundNotReadyText <> String.Empty Then
          result = mFoundNotReadyText
        End If
      End If
    Catch ex As Exception
      AppUtilities.LogException(ex, "114.8.2", True)
    Finally
      AppUtilities.LogLevelState = prev
    End Try
    Return result
  End Function

  Friend ReadOnly Property Prompt() As String
    Get
      ' Exposes the '>' prompt that ends every ELM reply.
      Return elmPrompt
    End Get
  End Property

  Friend ReadOnly Property VersionID() As String
    Get
      ' Upper-cased copy, so comparisons against chip names do not depend on the case of the
      ' reply.
      Return mVersionID.ToUpper
    End Get
  End Property

  Friend ReadOnly Property Protocol() As String
    Get
      ' Raw atDP description, or the fixed text given for ELM320, ELM322 and ELM323.
      Return mProtocolResponse
    End Get
  End Property

#Region "Private Comms"
  ''' <summary>
  ''' Declared WithEvents so the handlers below receive its ConnectionTimeout and UnexpectedData
  ''' events.
  ''' </summary>
  Private WithEvents m_SerialReader As SerialPortReader
  ' Fixed command strings for each ELM command.
  Private ReadOnly mCommandText As New Dictionary(Of ElmCommand, String)

  Private Function InitialiseSerialReader() As Boolean
    Try
      ' Set-up happens once: the command table is filled only together with the new reader, so Add
      ' never sees a duplicate key, and later calls just return True.
      If m_SerialReader Is Nothing Then
        m_SerialReader = New SerialPortReader
        m_SerialReader.LineEnding = vbCr
        With mCommandText
          .Add(ElmCommand.ODBIIGeneric, "")
          .Add(ElmCommand.IdentifyVerisionID, "atI")
          .Add(ElmCommand.SetAllDefault, "atD")
          .Add(ElmCommand.SetEchoOff, "atE0")
          .Add(ElmCommand.SetEchoOn, "atE1")
          .Add(ElmCommand.DescribeProtocol, "atDP")
          .Add(ElmCommand.DescribeProtocolByNumber, "atDPN")
          .Add(ElmCommand.AllowLongMessages, "atL")

          .Add(ElmCommand.CANAutoFormattingOff, "atCAF0")
          .Add(ElmCommand.CANAutoFormattingOn, "atCAF1")
          .Add(ElmCommand.CANFlowControlOff, "atCFC0")
          .Add(ElmCommand.CANFlowControlOn, "atCFC1")

          .Add(ElmCommand.SetBaudRateISO10400, "atIB10")
          .Add(ElmCommand.SetBaudRateISO9600, "atIB96")
          .Add(ElmCommand.SetLineFeedsOff, "atL0")
          .Add(ElmCommand.SetLineFeedsOn, "atL1")

          .Add(ElmCommand.HardwareResetAll, "atZ")
          .Add(ElmCommand.HeadersOff, "atH0")
          .Add(ElmCommand.HeadersOn, "atH1")
        End With

        Return True
      Else
        Return True
      End If
    Catch ex As Exception
      AppUtilities.LogException(ex, "114.9", True)
      Return False
    End Try
  End Function

  Private Function LoadELMCommand(ByVal _Command As ElmCommand, Optional ByVal _ClearBuffer As Boolean = True) As Boolean
    Try
      ' Uses the reader's current timeout; an exception raised here, such as when no reader exists
      ' yet, is logged and gives False.
      Return LoadELMCommand(_Command, m_SerialReader.ReadTimeout, _ClearBuffer)
    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Retry: {2}", ex.ToString, _Command, _ClearBuffer), "114.10", m_SerialReader IsNot Nothing AndAlso m_SerialReader.IsOpen)
      Return False
    End Try
  End Function

  Private Function LoadELMCommand(ByVal _Command As ElmCommand, ByVal _Timeout As TimeSpan, Optional ByVal _ClearBuffer As Boolean = True) As Boolean
    Dim buffer As String
    buffer = String.Empty
    Try
      buffer = AppUtilities.ToStringOrDefault(m_SerialReader.ExecuteCommand(mCommandText(_Command), elmPrompt, _Timeout, _ClearBuffer), String.Empty, True)
      ' A '?' reply means the chip did not understand; as in ParsePacket this retries up to four
      ' more times 50 ms apart, but an empty reply is not retried.
      If buffer.Contains("?") Then
        ' Command not understood, so try again.
        Dim count As Byte = 0
        Do
          count += 1
          Thread.Sleep(50)
          buffer = AppUtilities.ToStringOrDefault(m_SerialReader.ExecuteCommand(mCommandText(_Command), elmPrompt, _Timeout, _ClearBuffer), String.Empty, True)
        Loop While buffer.Contains("?") AndAlso count <= 3
        If buffer.Contains("?") Then
          AppUtilities.LogMessage(String.Format("Invalid Response '{0}'.  Command: {1}", buffer, _Command), "114.11.1", m_SerialReader IsNot Nothing AndAlso m_SerialReader.IsOpen)
          Return False    'Failed
        End If
      End If
      ' Echo and status words are stripped using the command text, then ApplyElmReply stores the
      ' value and decides the result.
      buffer = ParseResultLine(mCommandText(_Command), buffer)
      Return ApplyElmReply(_Command, buffer)
    Catch ex As Exception
      If _Command <> ElmCommand.IdentifyVerisionID Then
        ' Identifying fails when the bus is not connected, so that is not logged.
        AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Received: {2}  Retry: {3}  Timeout: {4}", ex.ToString, _Command, buffer, _ClearBuffer, _Timeout.Seconds.ToString), "114.11.2", m_SerialReader IsNot Nothing AndAlso m_SerialReader.IsOpen)
      End If
      Return False
    End Try
  End Function


  Private Function ParseResultLine(ByVal _Command As String, ByVal _ReadLine As String) As String
    ' Removes status text and the echoed command from an AT command response.
    If AppUtilities.ToStringOrDefault(_ReadLine, String.Empty, True) = String.Empty Then
      ' A missing or empty reply gives Nothing, which ApplyElmReply treats as failure.
      Return Nothing
    End If

    Dim withoutExtraBytes As String = _ReadLine.Trim

    Try

      ' When bus-init text is present the whole line is upper-cased before the words are removed,
      ' so later steps see upper-case text.
      If withoutExtraBytes.ToUpper.Contains("BUS INIT") Then
        withoutExtraBytes = withoutExtraBytes.ToUpper
        If withoutExtraBytes.Contains("BUS INIT OK") Then
          withoutExtraBytes = withoutExtraBytes.Replace("BUS INIT OK", "")
        Else
          withoutExtraBytes = withoutExtraBytes.Replace("BUS INIT", "")
        End If
      End If
      If withoutExtraBytes.ToUpper.Contains("SEARCHING") Then
        withoutExtraBytes = withoutExtraBytes.Replace("SEARCHING", "")
      End If
      If withoutExtraBytes.Contains("...") Then
        withoutExtraBytes = withoutExtraBytes.Replace("...", "")
      End If
      If withoutExtraBytes.ToUpper.Contains("UNABLE TO CONNECT") Then
        withoutExtraBytes = withoutExtraBytes.Replace("UNABLE TO CONNECT", "")
      End If

      ' The echo is removed only when the line still starts with the exact command text: 'atE0 OK'
      ' loses 'atE0', and the OK step below then leaves an empty string.
      If withoutExtraBytes.StartsWith(_Command) Then
        ' Remove echoed command
        withoutExtraBytes = withoutExtraBytes.Remove(0, _Command.Length)
      End If
      If withoutExtraBytes.ToUpper.EndsWith("OK") Then
        ' Remove OK string
        withoutExtraBytes = withoutExtraBytes.Substring(0, withoutExtraBytes.Length - 2).Trim
      End If
      If withoutExtraBytes.ToUpper.Contains("NO DATA") Then
        withoutExtraBytes = withoutExtraBytes.Replace("NO DATA", "")
      End If

    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Received: {2}  Parsed: {3}", ex.ToString, _Command, _ReadLine, withoutExtraBytes), "114.19.3", False)
    End Try

    Return withoutExtraBytes

  End Function

  Private Function ParseDataLine(ByVal _Command As ElmCommand, ByVal _ReadLine As String) As String
    ' Lets callers pass an ElmCommand; the command text is only used in log messages.
    Return ParseDataLine(mCommandText(_Command), _ReadLine)
  End Function

  Private Function ParseDataLine(ByVal _Command As String, ByVal _ReadLine As String) As String
    ' Keeps the response from the first hex data group onwards.
    If AppUtilities.ToStringOrDefault(_ReadLine, String.Empty, True) = String.Empty Then
      Return Nothing
    End If

    Dim dataLine As String = _ReadLine.Trim

    Try
      If mDataGroupRegEx.IsMatch(dataLine) Then
        mDataGroupMatches = mDataGroupRegEx.Matches(dataLine)
        ' Everything before the first matched group, such as search messages, is cut off and
        ' logged as extra data, and a trailing OK is dropped.
        Dim startIndex As Integer = dataLine.IndexOf(mDataGroupMatches(0).Value)
        If startIndex > -1 Then
          dataLine = dataLine.Substring(startIndex)
          If dataLine.EndsWith("OK") Then
            dataLine = dataLine.Substring(0, dataLine.Length - 2).Trim
          End If
          If startIndex > 0 Then
            AppUtilities.LogMessage(String.Format("   Extra data '{0}'", _ReadLine.Substring(0, startIndex)), "114.16.4", False)
          End If
        Else
          If dataLine.ToUpper.Contains("NO DATA") Then
            dataLine = ""
          Else
            AppUtilities.LogMessage(String.Format("  ***Invalid Data.  Command: {0}  Received: {1}  Parsed: {2}", _Command, _ReadLine, dataLine), "114.16.1", False)
            dataLine = ""
          End If
        End If
      Else
        ' A line with no group pattern, including a 'NO DATA' reply, becomes an empty string,
        ' which ParsePacket treats as a data timeout.
        AppUtilities.LogMessage(String.Format("  ***Invalid Data.  Command: {0}  Received: {1}  Parsed: {2}", _Command, _ReadLine, dataLine), "114.16.2", False)
        dataLine = ""
      End If
    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Received: {2}  Parsed: {3}", ex.ToString, _Command, _ReadLine, dataLine), "114.16.3", False)
    End Try

    Return dataLine
  End Function


  Private Function ApplyElmReply(ByVal _Command As ElmCommand, ByRef Buffer As String) As Boolean
    ' Return true to indicate success
    Try
      ' Empty replies reach the final Return False, as do commands with no case below or with an
      ' empty case.
      If Buffer IsNot Nothing AndAlso Buffer.Length > 0 Then
        If AppUtilities.LogLevelState Then AppUtilities.LogMessage(String.Format("Command: {0}  -  Returned: {1}", _Command, Buffer), "114.12", False)


        Select Case _Command
          Case ElmCommand.DescribeProtocolByNumber
            ' Keep the digits of the protocol number only.
            Dim s As String = String.Empty
            ' Non-digit characters are dropped, so 'A6' gives 6; a reply with no digits makes
            ' Integer.Parse throw, which is logged and gives False.
            For cn As Integer = 0 To Buffer.Length - 1
              If IsNumeric(Buffer(cn)) Then
                s += Buffer(cn)
              End If
            Next
            mELMProtocolNumber = Integer.Parse(s)
            ' DetectedProtocol is set from the new number, so ParsePacket's CAN handling uses it
            ' from the next request.
            DetectedProtocol = OBD2Protocol
            RaiseDataSent(DisplayName & " OBDII Protocol: " & DetectedProtocol.ToString)
            m_SerialReader.Status = SerialStatus.Successful     ' Needed to show as successful in status.
            Return True
          ' These commands, like any command not listed, reach the final Return False.
          Case ElmCommand.CANFlowControlOff, ElmCommand.CANFlowControlOn
            ' Assume commands worked
          Case ElmCommand.CANAutoFormattingOff, ElmCommand.CANAutoFormattingOn
            ' Assume commands worked
          Case ElmCommand.AllowLongMessages
            ' Assume commands worked
          Case ElmCommand.DescribeProtocol
            ' Stored as received; the Car-Pal branch of Open parses this text for the protocol.
            mProtocolResponse = Buffer
            RaiseDataSent(DisplayName & " Protocol: " & mProtocolResponse)
            m_SerialReader.Status = SerialStatus.Successful
            Return True
          Case ElmCommand.IdentifyVerisionID
            ' Open and ConnectionStatus test this value through the upper-cased VersionID.
            mVersionID = Buffer
            RaiseDataSent(DisplayName & " Version: " & mVersionID)
            m_SerialReader.Status = SerialStatus.Successful
            Return True
          Case ElmCommand.SetEchoOff
            Return True
        End Select
      End If
    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Received: {2}", ex.ToString, _Command, Buffer), "114.12", m_SerialReader IsNot Nothing AndAlso m_SerialReader.IsOpen)
    End Try
    Return False    ' Unknown command
  End Function

  Private Function HexGroupToByte(ByVal StringSource As String, ByVal _ByteNum As Integer) As Byte
    ' _ByteNum is 1-indexed
    ' Return 0 on error.
    Try
      ' Group n starts at character (n*3)-3 and needs n*3-1 characters: in '41 0C 1A F8' group 3
      ' starts at 6 and gives 0x1A = 26. A short line is logged and gives 0, and a parse error
      ' ends the function without a Return, which also gives 0.
      If StringSource.Length >= _ByteNum * 3 - 1 Then
        Return Convert.ToByte(StringSource.ToUpper.Substring((_ByteNum * 3) - 3, 2).Trim, 16)
      Else
        AppUtilities.LogMessage(String.Format("   **** Unexpected ELM data: ('{0}')  ByteNo: {1}", StringSource, _ByteNum), "114.13.1", False)
        Return 0
      End If
    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("   **** Unexpected ELM data: {0}.  Value: ('{1}')  ByteNo: {2}", ex.ToString, StringSource, _ByteNum), "114.13.2", False)
    End Try
  End Function
  Private Function ReadDataBytes(ByVal StringSource As String, ByVal expectedBytes As Byte) As Byte()
    ' Return 0 on error.
    Dim lineBytes As Byte() = New Byte(expectedBytes - 1) {}
    ' The array is sized first, so bytes that fail to convert stay 0 and the array is still
    ' returned; 0 expected bytes gives an empty array.
    Try
      ' The data bytes follow the header groups and the mEchoedGroupCount (2) echoed mode and PID
      ' groups.
      For lineNo As Integer = 1 To expectedBytes
        ' Byte n starts at ((header groups + echoed groups + n) * 3) - 3, so with 3 header groups
        ' and 2 echoed groups byte 1 starts at character 15.
        lineBytes(lineNo - 1) = Convert.ToByte(StringSource.ToUpper.Substring((ResponseHeaderLength + mEchoedGroupCount + lineNo) * 3 - 3, 2), 16)
      Next
    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("   **** Unexpected ELM data: {0}.  Value: ('{1}')  Bytes: {2}", ex.ToString, StringSource, expectedBytes), "114.15", False)
    End Try
    Return lineBytes
  End Function
#Region "Conveniance Methods"

  Private Sub SendCloseIgnitionDevelopmentOnly()
    ' Same as Close: the port is shut and the detected chip and protocol are forgotten.
    Me.Close()
  End Sub

  Private Sub SendOpenIgnitionDevelopmentOnly()
    ' Same as Open, including the full reset and detection sequence.
    Open()
  End Sub

#End Region

#Region "Protocol Error Handlers"
  Private Sub HandleConnectionTimeout() Handles m_SerialReader.ConnectionTimeout
    ' Runs on the reader's ConnectionTimeout event, records the timeout state and reports it
    ' through RaiseDataSent.
    Try
      ConnectionState = ConnectionState.TimeoutCommunication
      If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("   *** Connection TIMEOUT ", "114.21.1", False)
      RaiseDataSent("   *** Connection TIMEOUT ")
    Catch ex As Exception
      AppUtilities.LogException(ex, "114.21.1", False)
    End Try
  End Sub
  Private Sub HandleUnexpectedData(ByVal Buffer As String) Handles m_SerialReader.UnexpectedData
    ' Runs on the reader's UnexpectedData event; the stray text is logged at detailed level and
    ' passed on through RaiseDataSent.
    Try
      Dim ErrorString As String = "   *** Unexpected bytes received: " & AppUtilities.ToStringOrDefault(Buffer, "", True)
      If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(ErrorString, "114.20.1", False)
      RaiseDataSent(ErrorString)
    Catch ex As Exception
      AppUtilities.LogMessage(String.Format("{0}.  Buffer: {1}", ex.ToString, AppUtilities.ToStringOrDefault(Buffer, "", True)), "114.20.2", False)
    End Try
  End Sub

#End Region

#End Region

#Region "ELM Header Setup"
  Private Sub SetupELM()
    Try
      Try
        ' Runs only for a recognised chip, so Open must set mIsELM before calling this.
        If mIsELM Then
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting SetEchoOff", "114.14.1", False)
          ' Echo off and headers on are sent without checking their results; the 4-second pause
          ' gives the chip time before the first vehicle request.
          LoadELMCommand(ElmCommand.SetEchoOff)     ' ATE0
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting HeadersOn", "114.14.2", False)
          LoadELMCommand(ElmCommand.HeadersOn)     ' ATH1
          Thread.Sleep(4000)
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting 0100", "114.14.3", False)
          ' Sent with an offset of 0, so the four bytes are the first groups after the header;
          ' only whether anything came back matters here.
          Dim response As Byte() = ExecuteCommand(New Byte() {ScanCommand.RequestCurrentDiagnosticData, 0}, 4)        ' 0100

          ' Retry with a longer timeout while the bus is being searched.
          Dim counter As Integer = 0
          Dim prevTimeout As TimeSpan = m_SerialReader.ReadTimeout
          ' Up to four retries with read timeouts of 15, 30, 45 and 60 seconds, each after a
          ' 4-second pause; the original timeout is restored once the loop ends.
          While response Is Nothing AndAlso counter <= 3
            counter += 1
            m_SerialReader.ReadTimeout = New TimeSpan(0, 0, 15 * counter)
            Thread.Sleep(4000)
            ' Logs the previous, failed response before the next attempt.
            If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(String.Format("Returned: '{0}'", UnitConverter.FormatHexBytes(response, True)), "114.14.5", False)
            response = ExecuteCommand(New Byte() {ScanCommand.RequestCurrentDiagnosticData, 0}, 4)        ' 0100
          End While
          m_SerialReader.ReadTimeout = prevTimeout
          If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage(String.Format("Returned: '{0}'", UnitConverter.FormatHexBytes(response, True)), "114.14.6", False)
        End If
      Catch ex As Exception
        AppUtilities.LogException(ex, "114.14.4", True)
      End Try
    Finally
    End Try
  End Sub
#End Region

End Class
