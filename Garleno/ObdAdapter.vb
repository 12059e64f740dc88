' Talks to a serial OBD-II interface chip by sending one-byte command codes and parsing
' fixed-length replies, and exposes it through the ObdDevice base and the IGaugePort port-probing
' interface. EnsureSerialReader lazily creates the SerialPortReader and fills the reply-length
' table that WriteCommand and SendData look up, so it must run before any command is sent. Open
' and HardwareHandshake probe the chip with the ident command and store ident, protocol and
' version in member fields. The display and protocol properties read those fields, and Close
' resets them. Diagnostic requests go from ExecuteCommand to SendData, which performs a two-step
' handshake, and then to GetData, which strips the header and echoed bytes; a partial OxygenSensor
' class with bank and sensor numbers follows.
Imports System.IO.Ports


Class ObdAdapter
       Inherits ObdDevice
       Implements IGaugePort

       'Constants:
       Private Const ModuleCode As String = "115"


       'Members to store chip Information:
       Private mintChipSerial As Integer = -1
       ''' <summary>
       ''' Like mintChipSerial above, this and the next two fields hold -1 until the matching read
       ''' command succeeds, and ResetMemberVariables returns them to -1; each value is built from
       ''' bytes 1 and 2 of a three-byte reply in ProcessCommandReturn.
       ''' </summary>
       Private mintChipVersion As Integer = -1
       ''' <summary>
       ''' Holds a single-bit protocol code; OBD2Protocol and ChipProtocolName both switch on it,
       ''' and Open treats any value OBD2Protocol does not map as no protocol.
       ''' </summary>
       Private mintOBD2Protocol As Integer = -1
       Private mintChipIdent As Integer = -1

       ''' <summary>
       ''' Set while Open runs, so a second Open call during that time returns False without
       ''' touching the port.
       ''' </summary>
       Private mboolOpening As Boolean = False
       ''' <summary>
       ''' Describes a chip that answered its ident but reported no usable protocol; Open fills it
       ''' and ExistsOnPort returns it when Open fails, otherwise it stays empty.
       ''' </summary>
       Private mstrFoundNotReadyText As String = String.Empty

       ''' <summary>
       ''' Declared WithEvents so the ConnectionTimeout and UnexpectedData handlers at the end of
       ''' the class receive the reader's events; it is Nothing until EnsureSerialReader runs, and
       ''' several members dereference it directly.
       ''' </summary>
       Private WithEvents m_SerialReader As SerialPortReader         'Handles our comms.

       ''' <summary>
       ''' Maps each command code to the number of reply bytes the reader is asked to wait for after
       ''' sending it; it is filled only when EnsureSerialReader creates the reader, so lookups made
       ''' before that find no entry.
       ''' </summary>
       Private mReplyLengths As New Dictionary(Of Integer, Integer)

       ''' <summary>
       ''' Single-byte command codes for the chip; WriteCommand sends one code on its own, and
       ''' SendData sends OBDII_EOBD_generic_Commands ahead of every diagnostic request.
       ''' </summary>
       Private Enum CommandCode As Byte

           OBDII_EOBD_generic_Commands = &H2
           Read_serial_number_of_mOByDic = &H3
           Read_version_of_mOByDic = &H4
           Read_found_protocol = &H5
           Read_chip_ident_of_mOByDic = &H6
           Connect_to_ECU = &H7
           Disconnect = &H8
           Get_found_keywords = &H9
           KLine_monitoring = &HA
           Send_direct_data_to_ECU_ISO9141_2 = &HC
           Send_direct_data_to_ECU_KWP2000 = &HD
           KWP2000_fast_user_init = &H12
           Stop_auto_keep_alive = &H13
           Send_direct_data_to_ECU_J1850_PWM = &H18
           Send_direct_data_to_ECU_J1850_VPWM = &H19
           Send_direct_data_to_ECU_CAN_11_250 = &H21
           Send_direct_data_to_ECU_CAN_11_500 = &H22
           Send_direct_data_to_ECU_CAN_29_250 = &H23
           Send_direct_data_to_ECU_CAN_29_500 = &H24

       End Enum


#Region "Embedded IOBDReader Properties"

       'Implement Overridable properties to adapt your class.  
       Friend Overrides ReadOnly Property ObdReaderType() As ReaderType
           Get
               Return ReaderType.ODBII
           End Get
       End Property
       Friend Overrides ReadOnly Property DisplayNameBase() As String
           Get
               Return "mOByDic"
           End Get
       End Property
       ''' <summary>
       ''' Appends the ident once one above zero has been read, e.g. ident 3200 gives "mOByDic
       ''' 3200"; with -1 (not read) or 0 only the base name is returned.
       ''' </summary>
       Friend Overrides ReadOnly Property DisplayName() As String
           Get
               If mintChipIdent > 0 Then
                   Return String.Concat(DisplayNameBase, " ", mintChipIdent)
               Else
                   Return DisplayNameBase
               End If
           End Get
       End Property
       ''' <summary>
       ''' Empty until the reader exists; otherwise, e.g. "mOByDic 3200 on COM3", using the reader's
       ''' current port name.
       ''' </summary>
       Friend Overrides ReadOnly Property DisplayNameSettings() As String
           Get
               If m_SerialReader Is Nothing Then Return String.Empty
               Return String.Format("{0} on {1}", DisplayName, m_SerialReader.PortName)
           End Get
       End Property
       Friend Overrides ReadOnly Property [Key]() As String
           Get
               Return "mOByDic"
           End Get
       End Property
       Friend Overrides ReadOnly Property [CommunicationType]() As CommunicationKind
           Get
               Return CommunicationKind.Serial
           End Get
       End Property

       ''' <summary>
       ''' Maps the single-bit code reported by Read_found_protocol to ObdProtocol; &amp;H1 and
       ''' &amp;H2 both map to ISO 9141-2 and differ only in the keywords ChipProtocolName reports,
       ''' while 0, -1 (not read), the reserved bits &amp;H400 to &amp;H1000 and any combination of
       ''' bits return None, which Open treats as failure.
       ''' </summary>
       Friend Overrides ReadOnly Property OBD2Protocol() As ObdProtocol
           Get
               Select Case mintOBD2Protocol

                   Case &H1, &H2
                       Return ObdProtocol.ISO_9141_2

                   Case &H4
                       Return ObdProtocol.KWP2000_SlowInit

                   Case &H8
                       Return ObdProtocol.KWP2000_FastInit

                   Case &H10
                       Return ObdProtocol.J1850_PWM

                   Case &H20
                       Return ObdProtocol.J1850_VPW

                   Case &H40
                       Return ObdProtocol.CAN11_250

                   Case &H80
                       Return ObdProtocol.CAN11_500

                   Case &H100
                       Return ObdProtocol.CAN29_250

                   Case &H200
                       Return ObdProtocol.CAN29_500

                   Case Else
                       'Unknown Protocol
                       Return ObdProtocol.None

               End Select
           End Get
       End Property
       ''' <summary>
       ''' Returns the chip's own text rather than the enum name, so reserved codes still get a
       ''' readable name.
       ''' </summary>
       Friend Overrides ReadOnly Property OBD2ProtocolName() As String
           Get
               Return ChipProtocolName
           End Get
       End Property

       ''' <summary>
       ''' False both when no reader has been created yet and when its port is closed.
       ''' </summary>
       Friend Overrides ReadOnly Property IsOpen() As Boolean
           Get
               If m_SerialReader Is Nothing Then
                   Return False
               Else
                   Return m_SerialReader.IsOpen
               End If

           End Get
       End Property
       ''' <summary>
       ''' Builds a status text by probing the chip: a successful ident read alone yields the "NOT
       ''' established" text, which is upgraded to "working" only when a mode request returns at
       ''' least one data byte; any exception leaves the text reached so far.
       ''' </summary>
       Friend Overrides ReadOnly Property ConnectionStatus() As String
           Get
               Dim strReturn As String = "Closed"

               If IsOpen Then
                   ' The timeout is raised to at least 20 seconds for the probe and restored in
                   ' Finally even when a command throws; a longer saved timeout is left as it is.
                   Dim timeoutSaved As TimeSpan = m_SerialReader.ReadTimeout
                   Try
                       If timeoutSaved < New TimeSpan(0, 0, 20) Then m_SerialReader.ReadTimeout = New TimeSpan(0, 0, 20)

                       ' Clears the reader's buffer before the probe so leftover bytes are not
                       ' taken as the ident reply.
                       m_SerialReader.ClearBuffer(False)
                       If WriteCommand(CommandCode.Read_chip_ident_of_mOByDic) Then
                           strReturn = String.Format("{0} found and OBDII communication NOT established.", DisplayName)
                           ' Request ID 0 with 4 expected data bytes means GetData needs a reply
                           ' of at least ResponseHeaderLength + 6 bytes, since mode and PID are
                           ' echoed.
                           Dim bytesReceived() As Byte = ExecuteCommand(ScanCommand.RequestCurrentDiagnosticData, 0, 4)
                           If bytesReceived IsNot Nothing AndAlso bytesReceived.Length > 0 Then strReturn = String.Format("{0} found and working.", DisplayName)
                       End If
                   Catch ex As Exception
                       AppUtilities.LogException(ex, ModuleCode & ".1", False)
                   Finally
                       m_SerialReader.ReadTimeout = timeoutSaved
                   End Try
               End If

               Return strReturn
           End Get
       End Property

       ''' <summary>
       ''' The getter dereferences the reader directly, so reading it before EnsureSerialReader has
       ''' run throws; the setter creates the reader first.
       ''' </summary>
       Friend Overrides Property PersistSettings() As System.Collections.Specialized.StringCollection
           Get
               Return m_SerialReader.PersistSettings
           End Get
           Set(ByVal Value As System.Collections.Specialized.StringCollection)
               If m_SerialReader Is Nothing Then EnsureSerialReader()

               If m_SerialReader IsNot Nothing Then
                   m_SerialReader.PersistSettings = Value
               End If
           End Set
       End Property
       Friend Overrides ReadOnly Property CommunicationSettings() As String
           Get
               If m_SerialReader Is Nothing Then Return String.Empty

               Return m_SerialReader.ToString
           End Get
       End Property
       Friend Overrides Property CommunicationTimeout() As TimeSpan
           Get
               ' Requires the reader to exist. EnsureSerialReader must have run first.
               Return m_SerialReader.ReadTimeout
           End Get
           Set(ByVal Value As TimeSpan)
               m_SerialReader.ReadTimeout = Value
           End Set
       End Property
       Friend Overrides ReadOnly Property BytesToRead() As Integer
           Get
               ' Requires the reader to exist. EnsureSerialReader must have run first.
               Return m_SerialReader.BytesToRead
           End Get
       End Property
       Friend ReadOnly Property SupportsFastConnect() As Boolean
           Get
               Return True
           End Get
       End Property

#End Region

#Region " Hidden Properties...."

       ''' <summary>
       ''' Names every chip protocol code, including the reserved ones OBD2Protocol maps to None; 0
       ''' reads "No Protocol" while -1 (not yet read) falls to "Unknown".
       ''' </summary>
       Private ReadOnly Property ChipProtocolName() As String
           Get
               Select Case mintOBD2Protocol


                   Case &H0
                       Return "No Protocol"

                   Case &H1
                       Return "ISO9141-2 keywords 08 08"

                   Case &H2
                       Return "ISO9141-2 keywords 94 94"

                   Case &H4
                       Return "KWP2000 slow init"

                   Case &H8
                       Return "KWP2000 fast init"

                   Case &H10
                       Return "J1850 PWM"

                   Case &H20
                       Return "J1850 VPWM"

                   Case &H40
                       Return "CAN 11 ident 250 KB"

                   Case &H80
                       Return "CAN 11 ident 500 KB"

                   Case &H100
                       Return "CAN 29 ident 250 KB"

                   Case &H200
                       Return "CAN 29 ident 500 KB"

                   Case &H400
                       Return "Reserved SAE J1939"

                   Case &H800
                       Return "Reserved KW1281 / KW71"

                   Case &H1000
                       Return "Reserved KW82"

                   Case Else
                       Return "Unknown"

               End Select
           End Get
       End Property


       ''' <summary>
       ''' Only idents 2600 and 3200 produce a name, e.g. "OE90C3200"; an empty result makes the
       ''' ident command count as failed in ProcessCommandReturn, so supporting another chip means
       ''' adding its ident here.
       ''' </summary>
       Private ReadOnly Property ChipName() As String
           Get
               Select Case mintChipIdent

                   'Valid OE90C chip Idents:
                   Case Is = 2600, 3200
                       Return String.Concat("OE90C", mintChipIdent)


                   Case Else
                       'Invalid Ident:
                       Return String.Empty


               End Select
           End Get
       End Property

#Region " Private Serial Reader creation method..."

       ''' <summary>
       ''' Creates the reader and the reply-length table together on the first call and does nothing
       ''' on later calls, so the Add calls never meet a duplicate key; both branches return True.
       ''' </summary>
       Private Function EnsureSerialReader() As Boolean
           If m_SerialReader Is Nothing Then

               m_SerialReader = New SerialPortReader

               ' The generic command is answered by a single acknowledge byte, and the read
               ' commands by three bytes whose bytes 1 and 2 carry the value; of these codes, only
               ' the generic, version, protocol and ident codes are sent by this class.
               mReplyLengths.Add(CommandCode.OBDII_EOBD_generic_Commands, 1)
               mReplyLengths.Add(CommandCode.Read_serial_number_of_mOByDic, 3)
               mReplyLengths.Add(CommandCode.Read_version_of_mOByDic, 3)
               mReplyLengths.Add(CommandCode.Read_found_protocol, 3)
               mReplyLengths.Add(CommandCode.Read_chip_ident_of_mOByDic, 3)
               mReplyLengths.Add(CommandCode.Connect_to_ECU, 3)
               mReplyLengths.Add(CommandCode.Disconnect, 3)
               mReplyLengths.Add(CommandCode.Get_found_keywords, 0)
               mReplyLengths.Add(CommandCode.KLine_monitoring, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_ISO9141_2, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_KWP2000, 0)
               mReplyLengths.Add(CommandCode.KWP2000_fast_user_init, 0)
               mReplyLengths.Add(CommandCode.Stop_auto_keep_alive, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_J1850_PWM, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_J1850_VPWM, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_CAN_11_250, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_CAN_11_500, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_CAN_29_250, 0)
               mReplyLengths.Add(CommandCode.Send_direct_data_to_ECU_CAN_29_500, 0)


               Return True
           Else
               Return True
           End If

       End Function

#End Region

#End Region



#Region "Embedded IOBDReader Methods"

#Region " Open/Close methods"
       ''' <summary>
       ''' Probes the chip in a fixed order: ident first, whose failure alone stops the probe, then
       ''' found protocol, then version only when the protocol maps to a known ObdProtocol. Success
       ''' sets Ready, raises the ready event and returns True; an unrecognised ident or protocol
       ''' closes the adapter and returns False. A call made while another Open is running returns
       ''' False at once.
       ''' </summary>
       Friend Overrides Function Open() As Boolean
           If mboolOpening = False Then
               Dim blnReturn As Boolean = False
               mboolOpening = True
               mstrFoundNotReadyText = String.Empty

               Try
                   If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Initializing", ModuleCode & ".3.1", False)
                   RaiseDataReceived(String.Concat("Initializing ", DisplayName, "..."))

                   ' Exit Function returns False, the default of the Boolean result, and the
                   ' Finally block still clears mboolOpening.
                   If Me.EnsureSerialReader = False Then

                       'Serial reader did not work out...
                       RaiseDataSent("Could not initilize reader")
                       m_ReaderState = ConnectionState.Closed
                       Exit Function

                   End If

                   If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting Read_chip_ident_of_mOByDic", ModuleCode & ".3.2", False)


                   If Me.WriteCommand(CommandCode.Read_chip_ident_of_mOByDic) Then


                       If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting Read_found_protocol", ModuleCode & ".3.3", False)
                       ' The result is not checked; a failed read leaves mintOBD2Protocol as it
                       ' was, -1 after construction or Close, which maps to None and leads to the
                       ' no-protocol branch.
                       Me.WriteCommand(CommandCode.Read_found_protocol)


                       ' OBD2Protocol reads the code just stored, so a reserved or combined code
                       ' is handled like no protocol at all.
                       If OBD2Protocol <> ObdProtocol.None Then

                           If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Requesting Read_version_of_mOByDic", ModuleCode & ".3.4", False)
                           ' The version result is not checked either; success of Open does not
                           ' depend on it.
                           Me.WriteCommand(CommandCode.Read_version_of_mOByDic)

                           m_ReaderState = ConnectionState.Ready

                           RaiseReady()

                           If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found mOByDic", ModuleCode & ".3.5", False)
						blnReturn = True


                       Else
                           'We found something but NO Protocol found...
                           If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Found no mOByDic Protocol", ModuleCode & ".3.6", False)
                           ' Built before Close resets the chip fields; ChipName is known because
                           ' the ident check passed, but ChipVersion holds whatever it held
                           ' before, since the version is read only on the success path.
                           mstrFoundNotReadyText = String.Format("Found Name: {1}{0}Chip: {2}{0}Version: {3}{0}    ***** WITHOUT Protocol *****{0}", _
									vbNewLine, DisplayName, ChipName, ChipVersion)
                           Me.Close()
                       End If

                   Else
                       'Not found
                       If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("No response to Read_chip_ident_of_mOByDic", ModuleCode & ".3.7", False)
                       Me.Close()
                   End If

               Catch ex As Exception



                   ' The exception is reported to listeners and logged, and blnReturn stays False.
                   RaiseDataReceived(ex.ToString)
                   Me.RaiseError(ex.ToString)

                   AppUtilities.LogException(ex, ModuleCode & ".3.8", True)


               Finally


                   mboolOpening = False
               End Try


               mboolOpening = False

               Return blnReturn
           Else
               If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Already Started ", ModuleCode & ".3.9", False)
           End If
       End Function

       ''' <summary>
       ''' Sets state Closed and clears the chip fields before closing the port, then raises the
       ''' timeout-data event; it returns the reader's Close result, or True when the port was
       ''' already closed, and requires the reader to exist.
       ''' </summary>
       Friend Overrides Function Close() As Boolean
           Try
               Dim CloseWasComplete As Boolean = True
               m_ReaderState = ConnectionState.Closed

               ResetMemberVariables()

               If m_SerialReader.IsOpen Then
                   RaiseDataReceived("Closing Port")
                   CloseWasComplete = m_SerialReader.Close
               End If

               RaiseTimeoutData()
               Return CloseWasComplete
           Catch ex As Exception

               ' With the port already closed the exception is treated as a completed close and
               ' True is returned; otherwise it is reported and logged and the function falls out
               ' returning False.
               If m_SerialReader.IsOpen Then
                   RaiseDataReceived(ex.ToString)
                   Me.RaiseError(ex.ToString)
                   AppUtilities.LogException(ex, ModuleCode & ".4", True)

               Else
                   RaiseTimeoutData()
                   Return True
               End If

           End Try
       End Function

       ''' <summary>
       ''' Returning every chip field to -1 makes DisplayName fall back to the base name,
       ''' OBD2Protocol to None and ChipName to an empty string.
       ''' </summary>
       Private Sub ResetMemberVariables()
           Try
               mintChipSerial = -1
               mintChipVersion = -1
               mintOBD2Protocol = -1
               mintChipIdent = -1
           Catch ex As Exception
               AppUtilities.LogException(ex, ModuleCode & ".11", False)
           End Try
       End Sub

#End Region


       ''' <summary>
       ''' Lighter than Open: opens the port when needed and checks only the chip ident, without
       ''' reading protocol or version. Every failure is raised as an exception so that one Catch
       ''' sets the handshake-error statuses, reports the message and closes the adapter.
       ''' </summary>
       Friend Overrides Function HardwareHandshake() As Boolean

           Try
               ' Built before EnsureSerialReader. If the reader does not exist yet, the settings
               ' part of this text is empty.
               Dim connectionDetails As String = String.Format("{0} on {1}.", DisplayName, CommunicationSettings)

               If Me.EnsureSerialReader Then
                   ' Short-circuit: opening is attempted only when the port is not already open,
                   ' and a failed open throws.
                   If Not m_SerialReader.IsOpen AndAlso Not m_SerialReader.Open Then
                       Throw New Exception(String.Concat("Can NOT Open serial reader ", connectionDetails))
                   End If

                   If Me.WriteCommand(CommandCode.Read_chip_ident_of_mOByDic) Then


                       m_ReaderState = ConnectionState.Ready


                       Return True

                   Else
                       Throw New Exception(String.Concat("Can NOT communicate to ", connectionDetails))
                   End If
               Else
                   Throw New Exception(String.Concat("Could not initilize serial reader on ", connectionDetails))
               End If


           Catch ex As Exception

               ' Close below then sets the state to Closed, so HandshakeError is visible only
               ' until that call; listeners learn of the failure through the events raised here.
               m_SerialReader.Status = SerialPortReader.SerialStatus.ErrorHandshake

               m_ReaderState = ConnectionState.HandshakeError
               RaiseDataReceived(ex.Message)
               Me.RaiseError(ex.Message)
               AppUtilities.LogException(ex, ModuleCode & ".5", False)
               Me.Close()
               Return False

           End Try

       End Function

       Friend Overrides Function WaitForBytes(ByVal _ExpectedBytes As Byte) As Byte()
           Return m_SerialReader.WaitForBytes(_ExpectedBytes)
       End Function


       ''' <summary>
       ''' Raw request: offset 0 skips no echoed bytes, so with ExpectedDataBytes above 0 the data
       ''' is taken straight after the response header.
       ''' </summary>
       Friend Overrides Function ExecuteCommand(ByVal _SendBytes() As Byte, _
                                                ByVal _ExpectedDataBytes As Byte) As Byte()

           Return GetData(SendData(_SendBytes), _ExpectedDataBytes, 0)
           
       End Function
       ''' <summary>
       ''' The offset passed to GetData equals the number of request bytes, because the reply echoes
       ''' them after the header; here that is the single mode byte.
       ''' </summary>
       Friend Overrides Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, _
                                                ByVal _ExpectedDataBytes As Byte) As Byte()
           Dim bytesToSend(0) As Byte
           bytesToSend(0) = CByte(_ServiceModeID)
           Return GetData(SendData(bytesToSend), _ExpectedDataBytes, 1)
       End Function
       Friend Overrides Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, _
                                                ByVal _RequestID As Byte, _
                                                ByVal _ExpectedDataBytes As Byte) As Byte()

           Dim bytesToSend(1) As Byte
           bytesToSend(0) = CByte(_ServiceModeID)
           bytesToSend(1) = _RequestID
           ' Mode and PID are echoed, hence offset 2.
           Return GetData(SendData(bytesToSend), _ExpectedDataBytes, 2)
       End Function
       Friend Overrides Function ExecuteCommand(ByVal _ServiceModeID As ScanCommand, _
                                                ByVal _RequestID As Byte, _
                                                ByVal _FreezeFrameID As Byte, _
                                                ByVal _ExpectedDataBytes As Byte) As Byte()
           Dim bytesToSend(2) As Byte
           bytesToSend(0) = CByte(_ServiceModeID)
           bytesToSend(1) = _RequestID
           bytesToSend(2) = _FreezeFrameID
           ' Offset 3 skips the echoed mode, PID and frame bytes.
           Return GetData(SendData(bytesToSend), _ExpectedDataBytes, 3)
       End Function

       ''' <summary>
       ''' Turns a raw reply into data bytes and updates the reader status and reader state.
       ''' ExpectedDataBytes 0 returns the whole reply untouched, header included. A Nothing reply,
       ''' an empty one or one too short for the expected count returns Nothing after raising "NO
       ''' DATA", setting the timeout statuses and clearing the reader buffer. An exception is
       ''' logged, and whatever was built up to that point is returned.
       ''' </summary>
       Private Function GetData(ByVal b() As Byte, _
                                ByVal ExpectedDataBytes As Byte, _
                                ByVal PIDOffset As Integer) As Byte()
           Dim bytesDataOnly() As Byte = Nothing

           Try

               If Not b Is Nothing Then
                   If ExpectedDataBytes > 0 Then
                       ' The buffer must hold at least the header, the echoed bytes and the
                       ' expected data bytes. The data is copied from index ResponseHeaderLength +
                       ' PIDOffset, so a mode+PID request expecting 4 bytes copies 4 bytes
                       ' starting at ResponseHeaderLength + 2.
                       If b.Length >= ResponseHeaderLength + PIDOffset + ExpectedDataBytes Then

                           '' Create the array to be returned without the PID.
                           ReDim bytesDataOnly(ExpectedDataBytes - 1)
                           Array.Copy(b, ResponseHeaderLength + PIDOffset, bytesDataOnly, 0, ExpectedDataBytes)
                           m_SerialReader.Status = SerialPortReader.SerialStatus.Successful
                       End If
                   Else
                       bytesDataOnly = b
                       m_SerialReader.Status = SerialPortReader.SerialStatus.Successful
                   End If
               End If

               ' An empty reply with ExpectedDataBytes 0 also ends up here, because this test
               ' looks at the resulting length rather than at the requested count.
               If bytesDataOnly Is Nothing OrElse bytesDataOnly.Length = 0 Then

                   RaiseDataSent("NO DATA")
                   m_SerialReader.Status = SerialPortReader.SerialStatus.ErrorDataTimeout
                   m_ReaderState = ConnectionState.TimeoutData
                   m_SerialReader.ClearBuffer(True)


               Else
                   ' Any usable reply moves the state back to Ready, including after an earlier
                   ' timeout.
                   m_ReaderState = ConnectionState.Ready

               End If

           Catch ex As Exception
               AppUtilities.LogMessage(String.Format("{0}.  Buffer: {1}  ExpectedBytes: {2}  PIDOffset {3}", ex.ToString, _
                                      UnitConverter.FormatHexBytes(b, True), _
                                      ExpectedDataBytes.ToString, _
                                      PIDOffset.ToString), _
                        ModuleCode & ".6", _
                        Not m_SerialReader Is Nothing AndAlso _
                                  m_SerialReader.IsOpen)
           End Try

           Return bytesDataOnly

       End Function

       ''' <summary>
       ''' Accepts every source byte, so no reply is filtered out by its sender.
       ''' </summary>
       Friend Overrides Function FilterForSource(ByVal _Source As Byte) As Boolean
           Return True
       End Function
       

#End Region

#Region "Base ToString Methods..."
       ''' <summary>
       ''' ExistsOnPort returns this text for a found adapter; OBD2Protocol.ToString adds the enum
       ''' name next to the chip's own protocol name.
       ''' </summary>
       Public Overrides Function ToString() As String
           Return String.Format("Name: {1}{0}Chip: {2}{0}Version: {3}{0}Protocol: {4} ({5})", vbNewLine, _
                                DisplayName, ChipName, ChipVersion, _
                                ChipProtocolName, OBD2Protocol.ToString)
       End Function

#End Region

#Region "Embedded IOBDSerialIO Implementations"

       ''' <summary>
       ''' An array of candidate rates with one entry; ResetToDefaults takes element 0, giving 9600
       ''' baud, 8 data bits, no parity, one stop bit and no handshake.
       ''' </summary>
       Friend ReadOnly Property DefaultBaudRate() As Integer()
           Get
               Return New Integer() {9600}
           End Get
       End Property
       Friend ReadOnly Property DefaultDataBits() As Integer
           Get
               Return 8
           End Get
       End Property
       Friend ReadOnly Property DefaultHandshake() As Handshake
           Get
               Return Handshake.None
           End Get
       End Property
       Friend ReadOnly Property DefaultParity() As Parity
           Get
               Return Parity.None
           End Get
       End Property
       Friend ReadOnly Property DefaultStopBits() As StopBits
           Get
               Return StopBits.One
           End Get
       End Property
       ''' <summary>
       ''' Creates the reader on first access, so this property does not return Nothing.
       ''' </summary>
       Friend ReadOnly Property SerialReader() As SerialPortReader
           Get
               If m_SerialReader Is Nothing Then EnsureSerialReader()
               Return m_SerialReader
           End Get
       End Property

#Region " Embedded Implementations"
       ''' <summary>
       ''' Applies the default line settings, creating the reader first when needed; the port name
       ''' is left unchanged.
       ''' </summary>
       Friend Sub ResetToDefaults() Implements IGaugePort.ResetToDefaults
           If Me.m_SerialReader Is Nothing Then Me.EnsureSerialReader()

           With Me.m_SerialReader
               .BaudRate = Me.DefaultBaudRate(0)
               .DataBits = Me.DefaultDataBits
               .Handshake = Me.DefaultHandshake
               .Parity = Me.DefaultParity
               .StopBits = Me.DefaultStopBits
           End With
       End Sub
       ''' <summary>
       ''' Tests whether the adapter answers on the named port and returns a description on success,
       ''' the no-protocol text when only the ident answered, or an empty string otherwise. The
       ''' caller's logging level applies during the test and the old one is restored in Finally. If
       ''' the port is already open the user is asked to close it, and any answer other than Yes
       ''' ends the test with an empty string.
       ''' </summary>
       Friend Function ExistsOnPort(ByVal _PortName As String, ByVal _OwnerForm As System.Windows.Forms.Form, _
                                    ByVal _LoggingDetail As AppUtilities.ErrorReportMode) As String Implements IGaugePort.ExistsOnPort
           Dim strReturn As String = String.Empty
           Dim SavedLoggingDetail As AppUtilities.ErrorReportMode = AppUtilities.LogLevelState
           AppUtilities.LogLevelState = _LoggingDetail
           Try

               ' EnsureSerialReader runs first in this condition, so m_SerialReader is set for the
               ' rest of the method.
               If EnsureSerialReader() AndAlso m_SerialReader.IsOpen Then
                   'We think it is open....  Attempt to test the port after we try to close it...
                   If System.Windows.Forms.MessageBox.Show(_OwnerForm, _
                                                           String.Format("{0} communications are currently open.{1}" & vbNewLine & _
                                                           "Do you want to close them to perform this test?", DisplayName, vbNewLine), _
                                                           "Close connection", _
                                                           Windows.Forms.MessageBoxButtons.YesNoCancel, _
                                                           Windows.Forms.MessageBoxIcon.Question, _
                                                           Windows.Forms.MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                       m_SerialReader.Close()
                       If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Open Communictions were closed", ModuleCode & ".10.3", False)
                   Else
                       If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then AppUtilities.LogMessage("Open Communictions were cancelled, function terminated.", ModuleCode & ".10.4", False)
                       Return String.Empty 'Leave function ending...
                   End If
               End If


               m_SerialReader.PortName = _PortName

               If AppUtilities.LogLevelState = AppUtilities.ErrorReportMode.Detailed Then _
                       AppUtilities.LogMessage(String.Format("Checking For: {0}  Settings: {1}  Timeout: {2}", DisplayName, CommunicationSettings, CommunicationTimeout), ModuleCode & ".10.1", False)

               ' Open probes through the same reader, now pointed at the new port name.
               If Open() Then

                   'Found mOByDic specifics:
                   strReturn = Me.ToString

                   ' Only the port is closed, not the adapter, so the chip fields and reader state
                   ' set by Open remain.
                   m_SerialReader.Close() 'Reset the com port...

               Else
                   ' Empty unless Open saw a recognised ident without a usable protocol.
                   strReturn = mstrFoundNotReadyText
               End If

           Catch ex As Exception
               AppUtilities.LogException(ex, ModuleCode & ".10.2", True)
           Finally
               AppUtilities.LogLevelState = SavedLoggingDetail
           End Try

           Return strReturn
       End Function
#End Region

#End Region

#Region "mOByDic Specific"

#Region "Hidden"
#Region "Chip Specifics"

       Private ReadOnly Property ChipSerial() As Integer
           Get
               Return mintChipSerial

           End Get
       End Property

       Private ReadOnly Property ChipVersion() As Integer
           Get
               Return mintChipVersion
           End Get
       End Property


#End Region
#End Region

#End Region

#Region "Private Methods"

#Region " Console commands..."

       ''' <summary>
       ''' Sends a diagnostic request in two steps: first the generic command byte, which must be
       ''' answered by the single byte &amp;H6, then the request itself, whose two-byte reply gives
       ''' the count of data bytes to wait for. The bytes from WaitForBytes become the result
       ''' GetData parses. A handshake mismatch raises DataSent and sets ErrorHandshake but still
       ''' returns the last reply received; a Nothing reply at either step and any exception return
       ''' Nothing.
       ''' </summary>
       Private Function SendData(ByVal b() As Byte) As Byte()



           Dim b1() As Byte = Nothing
           Try
               b1 = m_SerialReader.SendData(New Byte() {CByte(CommandCode.OBDII_EOBD_generic_Commands)}, mReplyLengths(CommandCode.OBDII_EOBD_generic_Commands))
               If b1 IsNot Nothing Then
                   If b1(0) = &H6 Then

                       ' E.g. a reply of 02 06 has byte 0 equal to 2 as required and leads to
                       ' WaitForBytes(6), whose six bytes replace this reply.
                       b1 = m_SerialReader.SendData(b, 2)

                       If b1 IsNot Nothing Then
                           'We should be hearing 02 xx xx response...
                           If b1(0) = 2 Then
                               'Good news:
                               b1 = m_SerialReader.WaitForBytes(b1(1))
                           Else
                               RaiseDataSent("Handshake error")
                               m_SerialReader.Status = SerialPortReader.SerialStatus.ErrorHandshake
                           End If


                       End If
                   Else
                       RaiseDataSent("Handshake error (Request Generic)")
                       m_SerialReader.Status = SerialPortReader.SerialStatus.ErrorHandshake
                   End If
               End If
               Return b1

           Catch ex As Exception
               AppUtilities.LogMessage(String.Format("{0}.  Send: {1}  Received: {2}", _
                                      ex.ToString, _
                                      UnitConverter.FormatHexBytes(b, True), _
                                      UnitConverter.FormatHexBytes(b1, True)), _
                        ModuleCode & ".7", _
                        Not m_SerialReader Is Nothing AndAlso _
                                  m_SerialReader.IsOpen)
           End Try

           Return Nothing
       End Function

       ''' <summary>
       ''' Sends a single command byte, waits for the reply length listed for it in mReplyLengths
       ''' and leaves the success decision to ProcessCommandReturn; exceptions return False.
       ''' </summary>
       Private Function WriteCommand(ByVal b As CommandCode) As Boolean

           Dim b1() As Byte = Nothing

           Try
               'Create some bytes to send to our connection.
               'Use the helper function to send the bytes, and expect the proper output...
               b1 = Me.m_SerialReader.SendData(New Byte() {CByte(b)}, mReplyLengths(b))

               Return Me.ProcessCommandReturn(b, b1)
           Catch ex As Exception
               ' Exceptions from the ident command, the presence probe used by Open,
               ' HardwareHandshake and ConnectionStatus, are not logged; those from all other
               ' commands are.
               If b <> CommandCode.Read_chip_ident_of_mOByDic Then


                   AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Received: {2}", _
                                          ex.ToString, b, _
                                          UnitConverter.FormatHexBytes(b1, True)), _
                            ModuleCode & ".8", _
                             Not m_SerialReader Is Nothing AndAlso _
                                       m_SerialReader.IsOpen)
               End If
           End Try

           Return False
       End Function

       ''' <summary>
       ''' Interprets a reply by command: the three read commands store bytes 1 and 2, combined by
       ''' UnitConverter.CombineBytes, in their field and return True, while the ident read returns
       ''' True only when ChipName recognises the ident. The generic command returns whether byte 0
       ''' is &amp;H6. A Nothing reply, a command without a handler and an exception all return
       ''' False; reading b1(2) relies on the three-byte reply length set for these commands.
       ''' </summary>
       Private Function ProcessCommandReturn(ByVal b As CommandCode, _
                                       ByRef b1() As Byte) As Boolean
           Try
               'If connection is open...  Lets look at b1:
               If Not b1 Is Nothing Then
                   If AppUtilities.LogLevelState <> AppUtilities.ErrorReportMode.None Then AppUtilities.LogMessage(String.Format("Command: {0}  -  Returned: {1}", b, UnitConverter.FormatHexBytes(b1, True)), ModuleCode & ".9.1", False)
                   Select Case b

                       '=======================================================
                       Case CommandCode.OBDII_EOBD_generic_Commands
                           Me.RaiseDataSent("mOByDic Generic OBD Confirmed")
                           Return b1(0) = &H6

                       Case CommandCode.Read_serial_number_of_mOByDic
                           Me.mintChipSerial = UnitConverter.CombineBytes(b1(1), _
                                                                  b1(2))
                           Me.RaiseDataSent(String.Concat(DisplayName, " Serial Number: ", ChipSerial))
                           m_SerialReader.Status = SerialPortReader.SerialStatus.Successful
                           Return True

                       Case CommandCode.Read_version_of_mOByDic
                           Me.mintChipVersion = UnitConverter.CombineBytes(b1(1), _
                                                                      b1(2))
                           ' The detected protocol is refreshed from the stored code on version
                           ' reads as well as on protocol reads.
                           Me.m_DetectedProtocol = Me.OBD2Protocol
                           Me.RaiseDataSent(String.Concat(DisplayName, " Version: ", ChipVersion))
                           m_SerialReader.Status = SerialPortReader.SerialStatus.Successful
                           Return True


                       Case CommandCode.Read_found_protocol
                           Me.mintOBD2Protocol = UnitConverter.CombineBytes(b1(1), _
                                                                       b1(2))
                           ' m_DetectedProtocol receives the mapped ObdProtocol, which is None for
                           ' unmapped codes.
                           Me.m_DetectedProtocol = Me.OBD2Protocol
                           Me.RaiseDataSent(String.Concat(DisplayName, " Protocol: ", ChipProtocolName))
                           m_SerialReader.Status = SerialPortReader.SerialStatus.Successful
                           Return True

                       Case CommandCode.Read_chip_ident_of_mOByDic
                           Me.mintChipIdent = UnitConverter.CombineBytes(b1(1), _
                                                                    b1(2))
                           Me.RaiseDataSent(String.Concat(DisplayName, " Chip Ident: ", ChipName))
                           m_SerialReader.Status = SerialPortReader.SerialStatus.Successful


                           ' The status was set to Successful above even when the ident is not
                           ' recognised and this returns False.
                           Return ChipName.Length > 0


                           '=======================================================

                       Case CommandCode.Connect_to_ECU

                       ' This case and the others down to Case Else, like Connect_to_ECU above,
                       ' have no body and reach Return False.
                       Case CommandCode.Disconnect

                       Case CommandCode.Get_found_keywords


                       Case CommandCode.KLine_monitoring

                       Case CommandCode.Send_direct_data_to_ECU_ISO9141_2

                       Case CommandCode.Send_direct_data_to_ECU_KWP2000

                       Case CommandCode.KWP2000_fast_user_init

                       Case CommandCode.Stop_auto_keep_alive

                       Case CommandCode.Send_direct_data_to_ECU_J1850_PWM

                       Case CommandCode.Send_direct_data_to_ECU_J1850_VPWM

                       Case CommandCode.Send_direct_data_to_ECU_CAN_11_250

                       Case CommandCode.Send_direct_data_to_ECU_CAN_11_500

                       Case CommandCode.Send_direct_data_to_ECU_CAN_29_250


                       Case CommandCode.Send_direct_data_to_ECU_CAN_29_500

                       Case Else

                   End Select
               End If
               Return False
           Catch ex As Exception

               AppUtilities.LogMessage(String.Format("{0}.  Command: {1}  Received: {2}", _
                                       ex.ToString, b, _
                                       UnitConverter.FormatHexBytes(b1, True)), _
                         ModuleCode & ".9", _
                          Not m_SerialReader Is Nothing AndAlso _
                                    m_SerialReader.IsOpen)
           End Try
       End Function

#End Region

#Region " Console my code..."
       ''' <summary>
       ''' Parameterless wrappers around Close and Open that discard their Boolean results.
       ''' </summary>
       Private Sub mCloseHandler()
           Me.Close()
       End Sub
       Private Sub mOpenHandler()
           Me.Open()
       End Sub

#End Region

#Region " Serial Handlers...."
       ''' <summary>
       ''' Raised by the reader; the state stays TimeoutCommunication until a later command result
       ''' or Close changes it.
       ''' </summary>
       Private Sub HandleConnectionTimeout() Handles m_SerialReader.ConnectionTimeout
           Try
               'OBD set an error...
               m_ReaderState = ConnectionState.TimeoutCommunication
               AppUtilities.LogMessage("   *** Connection TIMEOUT ", ModuleCode & ".12.1", False)
               RaiseDataSent("   *** Connection TIMEOUT ")

           Catch ex As Exception
               AppUtilities.LogException(ex, ModuleCode & ".12.1", False)
           End Try
       End Sub

       ''' <summary>
       ''' Logs the reader's unexpected-bytes message and forwards it to listeners through DataSent.
       ''' </summary>
       Private Sub HandleUnexpectedData(ByVal _Message As String) Handles m_SerialReader.UnexpectedData
           Try
               Dim strMessage As String = "   *** Unexpected bytes received: " & AppUtilities.ToStringOrDefault(_Message, "", True)
               AppUtilities.LogMessage(strMessage, ModuleCode & ".13.1", False)
               RaiseDataSent(strMessage)

           Catch ex As Exception
               AppUtilities.LogMessage(String.Format("{0}.  Buffer: {1}", ex.ToString, AppUtilities.ToStringOrDefault(_Message, "", True)), ModuleCode & ".13.2", False)
           End Try
       End Sub

#End Region

#End Region

   End Class

   Partial Class OxygenSensor
       ''' <summary>
       ''' Sets the fields through the properties; Number and IsPresent play no part in Key,
       ''' Description or ShortName.
       ''' </summary>
       Friend Sub New(ByVal _Number As Integer, ByVal _Bank As Integer, ByVal _Sensor As Integer, ByVal _Present As Boolean)
           Me.Number = _Number
           Me.Bank = _Bank
           Me.Sensor = _Sensor
           Me.IsPresent = _Present

       End Sub
       ''' <summary>
       ''' Concatenates bank then sensor with no separator, e.g. bank 1 sensor 2 gives "O2S12".
       ''' </summary>
       Friend ReadOnly Property Key() As String
           Get
               Return String.Concat("O2S", Me.Bank, Me.Sensor)
           End Get
       End Property

       Friend Property Number() As Integer
           Get
               Return mintNumber
           End Get
           Set(ByVal Value As Integer)
               mintNumber = Value
           End Set
       End Property
       Friend Property Bank() As Integer
           Get
               Return mintBank
           End Get
           Set(ByVal Value As Integer)
               mintBank = Value
           End Set
       End Property
       Friend Property Sensor() As Integer
           Get
               Return mintSensor
           End Get
           Set(ByVal Value As Integer)
               mintSensor = Value
           End Set
       End Property
       Friend Property IsPresent() As Boolean
           Get
               Return mboolIsPresent
           End Get
           Set(ByVal Value As Boolean)
               mboolIsPresent = Value
           End Set
       End Property
       ''' <summary>
       ''' E.g. bank 1 sensor 2 gives "Bank 1 - Sensor 2"; ShortName gives "B1S2" for the same
       ''' sensor.
       ''' </summary>
       Friend ReadOnly Property Description() As String
           Get
               Return String.Format("Bank {0} - Sensor {1}", Me.mintBank, Me.mintSensor)
           End Get
       End Property
       Friend ReadOnly Property ShortName() As String
           Get
               Return String.Format("B{0}S{1}", Me.mintBank, Me.mintSensor)
           End Get
       End Property
       Private mintNumber As Integer = 0
       Private mintBank As Integer = 0
       ''' <summary>
       ''' Has no initializer, so like the others it starts at 0.
       ''' </summary>
       Private mintSensor As Integer
       Private mboolIsPresent As Boolean = False

   End Class
