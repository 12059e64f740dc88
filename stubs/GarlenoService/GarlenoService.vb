' Stand-in for the Garleno Online web service (SOAP namespace http://garleno.com/webservice), which
' cannot be had. A small SOAP 1.1 server on 127.0.0.1 that answers the operations MidaTo.clsGarlenoWS
' calls: Ping, BeginSessionUpload, AppendChunk, CheckFileUploadHash, EndSessionUpload and GetPackList.
' Each upload session is a file in the uploads folder; packages are listed from the packages folder.
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Xml

Public Class GarlenoService
    Private Const NS As String = "http://garleno.com/webservice"
    Private Const SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mUploadFolder As String
    Private ReadOnly mPackageFolder As String
    ' Open upload sessions: ID and the file that receives their chunks.
    Private ReadOnly mSessions As New Dictionary(Of Guid, String)

    Public Sub New(ByVal port As Integer, ByVal uploadFolder As String, ByVal packageFolder As String)
        mListener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        mUploadFolder = uploadFolder
        mPackageFolder = packageFolder
    End Sub

    Public Sub Start()
        Directory.CreateDirectory(mUploadFolder)
        mListener.Start()
        Dim listening As New Threading.Thread(AddressOf Listen)
        listening.IsBackground = True
        listening.Start()
    End Sub

    Public Sub [Stop]()
        mListener.Close()
    End Sub

    Private Sub Listen()
        While mListener.IsListening
            Dim context As HttpListenerContext
            Try
                context = mListener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Answer(context)
        End While
    End Sub

    ''' <summary>
    ''' Reads the SOAP envelope, runs the operation named by the body's element and writes its
    ''' response, or a SOAP fault (status 500) when the operation fails.
    ''' </summary>
    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim body As String
        Try
            Dim request As New XmlDocument
            request.Load(context.Request.InputStream)
            Dim operation As XmlElement = request.DocumentElement.Item("Body", SOAP).FirstChild
            If operation.NamespaceURI <> NS Then Throw New InvalidOperationException("Unknown namespace " & operation.NamespaceURI)
            body = String.Format("<{0}Response xmlns=""{1}"">{2}</{0}Response>", operation.LocalName, NS, Run(operation))
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            context.Response.StatusCode = 500
            body = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & SecurityElement.Escape(ex.Message) & "</faultstring><detail /></soap:Fault>"
        End Try
        Dim answer() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SOAP & """><soap:Body>" & body & "</soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = answer.Length
        context.Response.OutputStream.Write(answer, 0, answer.Length)
        context.Response.Close()
    End Sub

    Private Function Run(ByVal operation As XmlElement) As String
        Select Case operation.LocalName
            Case "Ping"
                Return String.Empty
            Case "BeginSessionUpload"
                Dim id As Guid = Guid.NewGuid()
                Dim target As String = Path.Combine(mUploadFolder, Value(operation, "SessionUploadType") & "_" & id.ToString() & ".dat")
                File.Create(target).Close()
                mSessions.Add(id, target)
                Return Element("BeginSessionUploadResult", id.ToString())
            Case "AppendChunk"
                Dim target As String = Session(operation)
                Dim chunk() As Byte = Convert.FromBase64String(Value(operation, "FileChunk"))
                ' Chunks are taken in order only: one whose offset is not the length received so
                ' far is dropped, and the hash check then tells the client.
                If New FileInfo(target).Length = Integer.Parse(Value(operation, "Offset")) Then
                    Using stream As New FileStream(target, FileMode.Append)
                        stream.Write(chunk, 0, Integer.Parse(Value(operation, "Length")))
                    End Using
                End If
                Return String.Empty
            Case "CheckFileUploadHash"
                Using sha As New Cryptography.SHA1Managed, stream As FileStream = File.OpenRead(Session(operation))
                    Return Element("CheckFileUploadHashResult", BitConverter.ToString(sha.ComputeHash(stream)))
                End Using
            Case "EndSessionUpload"
                Session(operation)
                mSessions.Remove(Guid.Parse(Value(operation, "UploadID")))
                Return String.Empty
            Case "GetPackList"
                ' One folder per package type (GaugePack, ChartPack); each file in it is a package.
                Dim folder As String = Path.Combine(mPackageFolder, Value(operation, "SessionDownloadType"))
                Dim list As New Text.StringBuilder
                If Directory.Exists(folder) Then
                    Dim files() As String = Directory.GetFiles(folder)
                    Array.Sort(files)
                    For index As Integer = 0 To files.Length - 1
                        Dim package As New FileInfo(files(index))
                        list.Append("<PackageInfo>" & Element("FileName", package.Name) & Element("PackageID", (index + 1).ToString()) _
                            & Element("Description", Path.GetFileNameWithoutExtension(package.Name)) & Element("FileSize", package.Length.ToString()) _
                            & Element("FileDate", XmlConvert.ToString(package.LastWriteTime, XmlDateTimeSerializationMode.Local)) & "</PackageInfo>")
                    Next
                End If
                Return Element("GetPackListResult", list.ToString(), False)
            Case Else
                Throw New InvalidOperationException("Unknown operation " & operation.LocalName)
        End Select
    End Function

    ''' <summary>The file of the open session named by the call's UploadID.</summary>
    Private Function Session(ByVal operation As XmlElement) As String
        Dim id As Guid = Guid.Parse(Value(operation, "UploadID"))
        If Not mSessions.ContainsKey(id) Then Throw New InvalidOperationException("No open upload session " & id.ToString())
        Return mSessions(id)
    End Function

    Private Shared Function Value(ByVal operation As XmlElement, ByVal name As String) As String
        Return operation.Item(name, NS).InnerText
    End Function

    Private Shared Function Element(ByVal name As String, ByVal content As String, Optional ByVal escape As Boolean = True) As String
        Return "<" & name & ">" & If(escape, SecurityElement.Escape(content), content) & "</" & name & ">"
    End Function

End Class
