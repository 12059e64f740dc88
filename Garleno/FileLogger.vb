' Appends plain-text log records to one file whose path is resolved through
' AppUtilities.GetDataPath when it is set. WriteException flattens an exception chain with
' FormatExceptionChain and passes the text to WriteEntry, and WriteValues writes one delimited
' line of values. Both only append, so the file grows until MoveOrCopyLog moves or copies it
' elsewhere.
Imports System.IO

Friend Class FileLogger
    Private Const ModuleCode As String = "14"
    Private mstrLogFileName As String

    Friend Sub New(ByVal _LogFileName As String)
        Me.LogFileName = _LogFileName
    End Sub

    Friend Property LogFileName() As String
        Get
            Return Me.mstrLogFileName
        End Get
        Set(ByVal value As String)
            ' The stored value is the resolved path, so the getter, LogFileExists and every write
            ' use the full path rather than the name passed in.
            Me.mstrLogFileName = AppUtilities.GetDataPath(String.Empty, value)
        End Set
    End Property

    Friend ReadOnly Property LogFileExists() As Boolean
        Get
            Return File.Exists(Me.mstrLogFileName)
        End Get
    End Property

    Friend Sub WriteException(ByVal pobj_Exception As Exception, ByVal px_Location As String)
        Me.WriteEntry(FormatExceptionChain(pobj_Exception), px_Location)
    End Sub

    Friend Sub WriteEntry(ByVal pstr_Message As String, ByVal px_Location As String)
        Try
            ' A record is two lines: the date and time, a tab and "Location: " with the location,
            ' then the tab-indented message. FormatExceptionChain output already ends in a line
            ' break, so an exception entry is followed by a blank line.
            Dim pstr_LogMessage As String = Date.Now.ToString _
                 & vbTab & "Location: " & px_Location _
                 & vbCrLf & vbTab & pstr_Message & vbCrLf

            My.Computer.FileSystem.WriteAllText(Me.mstrLogFileName, pstr_LogMessage, True)
        Catch ex As Exception
            ' A failed write is shown in a message box and not rethrown, so callers never see it.
            MsgBox(ex.ToString)
        End Try
    End Sub

    Friend Sub WriteValues(ByVal paobj_Params() As Object, ByVal px_IncludeDate As Boolean, Optional ByVal px_Delimiter As String = "|")
        Try
            Dim pstr_Message As String = String.Empty
            Dim pobj_Temp As Object

            If px_IncludeDate Then pstr_Message = Date.Now.ToString & px_Delimiter

            ' When the array is Nothing, nothing is written, not even the date.
            If Not paobj_Params Is Nothing Then
                For Each pobj_Temp In paobj_Params
                    Try
                        ' Every value, the last one included, is followed by the delimiter: values
                        ' 1 and "a" with the date give "<date>|1|a|" and a line break. A Nothing
                        ' value fails ToString, and the error message is written in its place.
                        pstr_Message &= pobj_Temp.ToString & px_Delimiter
                    Catch ex As Exception
                        pstr_Message &= ex.Message & px_Delimiter
                    End Try
                Next

                pstr_Message &= vbCrLf
                My.Computer.FileSystem.WriteAllText(Me.mstrLogFileName, pstr_Message, True)
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".1", True)
        End Try
    End Sub

    ''' <summary>
    '''   Moves or Copys the log file to a designated file, if the file exists
    ''' </summary>
    ''' <returns> The path to the saved log file. </returns>
    Friend Function MoveOrCopyLog(ByVal px_Filename As String, ByVal px_Move As Boolean) As String
        Try
            ' The target is resolved the same way as LogFileName. File.Copy and File.Move both
            ' throw when the target already exists, which lands in the catch and returns an empty
            ' string, the same result as when there is no log file.
            px_Filename = AppUtilities.GetDataPath(String.Empty, px_Filename)

            If Me.LogFileExists Then
                If px_Move Then
                    File.Move(Me.mstrLogFileName, px_Filename)
                Else
                    File.Copy(Me.mstrLogFileName, px_Filename)
                End If

                Return px_Filename
            End If

            Return String.Empty
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".2", True)
            Return String.Empty
        End Try
    End Function

    Friend Shared Function FormatExceptionChain(ByVal pobj_Exception As Exception) As String
        Dim pstr_ExceptionMessage As String = String.Empty
        Dim pobj_SubEx As Exception = pobj_Exception

        While Not pobj_SubEx Is Nothing
            ' Each exception adds one line, "Method - Message", outermost first, so an exception
            ' with one inner exception gives two lines.
            pstr_ExceptionMessage = String.Format("{0}{1} - {2}{3}", pstr_ExceptionMessage, pobj_SubEx.TargetSite.Name, pobj_SubEx.Message, vbCrLf)
            pobj_SubEx = pobj_SubEx.InnerException
        End While

        Return pstr_ExceptionMessage
    End Function

End Class

''' <summary>
''' Derives from LoggerBase and adds no members.
''' </summary>
Friend Class DefaultLogger
    Inherits LoggerBase

End Class

''' <summary>
''' Base of the loggers; it holds nothing yet.
''' </summary>
Friend Class LoggerBase

End Class
