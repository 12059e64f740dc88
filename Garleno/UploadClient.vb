' Uploads a local file to the online service in fixed-size chunks and lists packages held there,
' all through the one web service object made in the constructor. UploadFile opens a session with
' BeginSessionUpload, reads each chunk from disk with ReadChunk and sends it with its byte offset,
' then compares a local SHA-1 of the file with the service's hash before closing the session.
' StatusChanged carries short status texts and Progress carries byte counts, so listeners can
' follow each stage.
Imports System.IO
Imports MidaTo

''' <summary>
''' Sends session files to the online service through one clsGarlenoWS instance. Progress and
''' StatusChanged are raised synchronously on the calling thread.
''' </summary>
Friend Class UploadClient
    Private Const ModuleCode As String = "30"

    ''' <summary>
    ''' Value is the byte offset reached so far and Maximum is the file size in bytes.
    ''' </summary>
    Friend Delegate Sub ProgressHandler(ByVal _Value As Decimal, ByVal _Maximum As Decimal)
    Friend Delegate Sub StatusHandler(ByVal _ConnectionStatus As String)

    Friend Event Progress As ProgressHandler
    Friend Event StatusChanged As StatusHandler

    Private mobj_WebService As MidaTo.clsGarlenoWS

    Friend Sub New()
        Try
            ' If this fails, the error is only logged and mobj_WebService stays Nothing, so each
            ' later call fails inside its own error handling.
            Me.mobj_WebService = New MidaTo.clsGarlenoWS
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".2", True)
        End Try
    End Sub

    ''' <summary>
    ''' When the call throws, the function ends without a Return, so it yields Guid.Empty;
    ''' UploadFile treats that value as a failed start.
    ''' </summary>
    Private Function BeginSessionUpload(ByVal px_SessionUploadType As MidaTo.eSessionUploadType, ByVal ppnt_SessionInfo As MidaTo.PackageInfo, ByVal pint_SessionID As Integer, ByVal pstr_VIN As String, ByVal pstr_VehMake As String, ByVal pstr_VehYear As String) As Guid
        Try
            Return Me.mobj_WebService.BeginSessionUpload( _
                px_SessionUploadType, _
                pstr_VIN, _
                pstr_VehMake, _
                pstr_VehYear, _
                ppnt_SessionInfo.FileSize, _
                ppnt_SessionInfo.FileDate)
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".2", True)
        End Try
    End Function

    ''' <summary>
    ''' A failure here is only logged, so it does not change the result UploadFile has already
    ''' chosen.
    ''' </summary>
    Private Sub EndSessionUpload(ByVal ppt_UploadID As Guid)
        Try
            Me.mobj_WebService.EndSessionUpload(ppt_UploadID)
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".3", True)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception from Ping, including one caused by a missing service object, gives False.
    ''' </summary>
    Friend Function TestConnection() As Boolean
        Try
            Me.mobj_WebService.Ping()
            Return True
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".1", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every chunk was sent and the two hashes match; every failure raises a
    ''' status text and returns False rather than throwing.
    ''' </summary>
    Friend Function UploadFile(ByVal pstr_FileName As String, ByVal px_SessionUploadType As MidaTo.eSessionUploadType, _
                               ByVal pint_SessionID As Integer, ByVal pstr_VIN As String, ByVal pstr_VehMake As String, _
                               ByVal pstr_VehYear As String, Optional ByVal pint_Chunk As Integer = 16384) As Boolean

        Dim pobj_sFileData As MidaTo.PackageInfo
        Dim pint_ChunkOffset As Integer
        Dim pptID_Upload As Guid
        Dim ppbtA_FileChunk() As Byte
        Dim pobj_TargetFile As FileInfo
        Dim pblnbRetVal As Boolean = False

        Try
            RaiseEvent StatusChanged("Initilizing Upload")
            pobj_sFileData = New MidaTo.PackageInfo
            pobj_TargetFile = New FileInfo(pstr_FileName)
            ' CInt throws for a file longer than Integer.MaxValue bytes, so such a file ends in
            ' the catch with "Upload Error".
            pobj_sFileData.FileSize = CInt(pobj_TargetFile.Length)
            pobj_sFileData.FileDate = pobj_TargetFile.LastWriteTime

            'Get the ID of the upload session this transfer will be tied to
            pptID_Upload = BeginSessionUpload( _
                px_SessionUploadType, _
                pobj_sFileData, _
                pint_SessionID, _
                pstr_VIN, _
                pstr_VehMake, _
                pstr_VehYear)
            ' A session the service did not open takes no chunks; BeginSessionUpload logged why.
            If pptID_Upload = Guid.Empty Then
                RaiseEvent StatusChanged("Upload Error")
                Return False
            End If

            pint_ChunkOffset = 0

            RaiseEvent StatusChanged("Uploading")
            ' With a 40000-byte file and the default chunk of 16384, the loop sends offsets 0,
            ' 16384 and 32768. The last chunk shrinks to 7232 bytes, and the offset then reaches
            ' 40000 and ends the loop. An empty file sends no chunks but is still hash-checked.
            While pint_ChunkOffset < pobj_sFileData.FileSize
                ' Progress is raised before each chunk is sent, so the first report is 0 and the
                ' full size is reported only after a successful hash check.
                RaiseEvent Progress(pint_ChunkOffset, pobj_sFileData.FileSize)

                If (pobj_sFileData.FileSize - pint_ChunkOffset) < pint_Chunk Then
                    ' Only the last chunk is shortened; pint_Chunk is ByVal, so the caller's value
                    ' is not changed.
                    pint_Chunk = (pobj_sFileData.FileSize - pint_ChunkOffset)
                End If

                ppbtA_FileChunk = ReadChunk(pstr_FileName, pint_ChunkOffset, pint_Chunk)
                mobj_WebService.AppendChunk(pptID_Upload, ppbtA_FileChunk, pint_ChunkOffset, pint_Chunk)

                pint_ChunkOffset += pint_Chunk
            End While

            ' CreateFileHash returns hyphen-separated hex text, or an empty string on failure. The
            ' upload counts as good only when the service returns equal text.
            If CreateFileHash(pstr_FileName) = mobj_WebService.CheckFileUploadHash(pptID_Upload) Then
                RaiseEvent StatusChanged("Upload Success")
                RaiseEvent Progress(pobj_sFileData.FileSize, pobj_sFileData.FileSize)
                pblnbRetVal = True
            Else
                RaiseEvent StatusChanged("Upload Failed")
            End If

            ' The session is closed after a match or a mismatch, but not when an exception skips
            ' to the catch.
            EndSessionUpload(pptID_Upload)

        Catch ex As Exception
            RaiseEvent StatusChanged("Upload Error")
            AppUtilities.LogException(ex, ModuleCode & ".7", True)
        End Try

        Return pblnbRetVal
    End Function

    ''' <summary>
    ''' Returns Nothing when the service call fails, so callers must check for Nothing before using
    ''' the list.
    ''' </summary>
    Friend Function ListPackages(ByVal px_SessionDownloadType As eSessionDownloadType) As PackageInfo()
        Dim a_p_o_PackInfo As PackageInfo() = Nothing

        RaiseEvent StatusChanged("Initilizing Package Listing")
        Try
            a_p_o_PackInfo = mobj_WebService.GetPackList(px_SessionDownloadType)
            RaiseEvent StatusChanged("Package Listing Complete")

        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".8", True)
            RaiseEvent StatusChanged("Package Listing Error")
        End Try

        Return a_p_o_PackInfo
    End Function

    ''' <summary>
    ''' Opens the file anew for every chunk and seeks to the offset. A read that returns fewer bytes
    ''' than asked for is trimmed to a new array of exactly that length, and any error returns
    ''' Nothing.
    ''' </summary>
    Private Function ReadChunk(ByVal pstr_FileName As String, ByVal pint_Offset As Long, ByVal pint_Length As Integer) As Byte()
        Dim ppbyA_Data_Buffer() As Byte

        Try
            Dim ppstr_FileStream As New FileStream(pstr_FileName, FileMode.Open, FileAccess.Read)

            Dim ppint_BytesRead As Integer

            Using ppstr_FileStream
                ppstr_FileStream.Seek(pint_Offset, SeekOrigin.Begin)
                ReDim ppbyA_Data_Buffer(0 To (pint_Length - 1))
                ppint_BytesRead = ppstr_FileStream.Read(ppbyA_Data_Buffer, 0, pint_Length)
            End Using

            If ppint_BytesRead <> pint_Length Then
                Dim ppbyA_Data_Buffer_New(0 To ppint_BytesRead - 1) As Byte
                Array.Copy(ppbyA_Data_Buffer, ppbyA_Data_Buffer_New, ppint_BytesRead)
                Return ppbyA_Data_Buffer_New
            Else
                Return ppbyA_Data_Buffer
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".4", False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a file from chunks that arrive in order. Offset 0 creates the file or empties an
    ''' existing one, and a chunk is written only when the current length equals its offset: a
    ''' 16384-byte file accepts offset 16384 only. Any other offset is logged and the chunk is
    ''' dropped.
    ''' </summary>
    Private Sub AppendChunk(ByVal pstr_FileName As String, ByVal ppbtA_FileChunk() As Byte, ByVal pint_Offset As Long, ByVal pint_Length As Integer)
        Try
            Dim pblnb_File As Boolean
            pblnb_File = File.Exists(pstr_FileName)

            If Not pblnb_File Or (File.Exists(pstr_FileName) And pint_Offset = 0) Then
                Try
                    File.Create(pstr_FileName).Close()
                Catch ex As Exception
                    AppUtilities.LogException(ex, ModuleCode & ".5.1", False)
                End Try
            End If

            Dim pobj_FileInfo As New FileInfo(pstr_FileName)

            If pobj_FileInfo.Length <> pint_Offset Then
                AppUtilities.LogMessage(String.Format("Length {0} != Offset {1}", New FileInfo(pstr_FileName).Length, pint_Offset), ModuleCode & ".5.2", False)
                Exit Sub
            End If

            Dim ppobj_FileStream As New FileStream(pstr_FileName, FileMode.Append)

            Using ppobj_FileStream
                Try
                    ppobj_FileStream.Write(ppbtA_FileChunk, 0, pint_Length)
                Catch ex As Exception
                    AppUtilities.LogException(ex, ModuleCode & ".5.3", False)
                End Try
            End Using
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".5.4", False)
        End Try
    End Sub

    ''' <summary>
    ''' Computes SHA-1 over the whole file while letting other readers share it. If ComputeHash
    ''' fails, the hash stays Nothing, BitConverter.ToString throws, and the outer catch returns an
    ''' empty string.
    ''' </summary>
    Private Function CreateFileHash(ByVal pstr_FileName As String) As String
        Try
            Dim ppshaAlgorithm As New Security.Cryptography.SHA1CryptoServiceProvider()
            Dim ppbyahash() As Byte = Nothing
            Dim pptstr_FileStream As New FileStream(pstr_FileName, FileMode.Open, FileAccess.Read, FileShare.Read, 4096)

            Using pptstr_FileStream
                Try
                    ppbyahash = ppshaAlgorithm.ComputeHash(pptstr_FileStream)
                Catch ex As Exception
                    AppUtilities.LogException(ex, ModuleCode & ".6.1", False)
                End Try
            End Using

            Return BitConverter.ToString(ppbyahash)
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".6.2", False)
            Return String.Empty
        End Try
    End Function

End Class
