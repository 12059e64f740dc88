Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' SOAP client of the Garleno Online web service (namespace http://garleno.com/webservice).
''' Each call blocks until the service answers; a SOAP fault or a lost connection is thrown to
''' the caller. The address is My.Settings.GarlenoWSUrl, which Garleno.exe.config can set.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Web.Services.WebServiceBindingAttribute(Name:="clsGarlenoWSSoap", [Namespace]:="http://garleno.com/webservice")> _
Public Class clsGarlenoWS
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' The address is read from the application settings once, when the client is created, so a
    ''' later settings change only reaches clients created after it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Url = Global.MidaTo.My.MySettings.Default.GarlenoWSUrl
    End Sub

    ''' <summary>
    ''' The SOAP action and request and response namespaces in this attribute must match the
    ''' service's contract for the call to be matched on the server.
    ''' </summary>
    <SoapDocumentMethod("http://garleno.com/webservice/Ping", RequestNamespace:="http://garleno.com/webservice", ResponseNamespace:="http://garleno.com/webservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Sub Ping()
        ' New Object(-1) {} is an empty array, since an upper bound of -1 gives zero elements, so
        ' the request carries no parameters. Nothing is returned, so success means only that no
        ' exception was thrown.
        Me.Invoke("Ping", New Object(-1) {})
    End Sub

    ''' <summary>
    ''' Opens an upload session for one file and returns its ID, which the other upload calls take.
    ''' </summary>
    <SoapDocumentMethod("http://garleno.com/webservice/BeginSessionUpload", RequestNamespace:="http://garleno.com/webservice", ResponseNamespace:="http://garleno.com/webservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function BeginSessionUpload(ByVal SessionUploadType As eSessionUploadType, ByVal VIN As String, ByVal VehMake As String, ByVal VehYear As String, ByVal FileSize As Integer, ByVal FileDate As Date) As System.Guid
        ' Invoke pairs the array items with this method's parameters by position, so the array
        ' order must follow the signature order.
        Dim results() As Object = Me.Invoke("BeginSessionUpload", New Object() {SessionUploadType, VIN, VehMake, VehYear, FileSize, FileDate})
        ' The first element of the response array holds the return value, and CType unboxes it to
        ' a Guid.
        Return CType(results(0), System.Guid)
    End Function

    <SoapDocumentMethod("http://garleno.com/webservice/AppendChunk", RequestNamespace:="http://garleno.com/webservice", ResponseNamespace:="http://garleno.com/webservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Sub AppendChunk(ByVal UploadID As System.Guid, <XmlElement(DataType:="base64Binary")> ByVal FileChunk() As Byte, ByVal Offset As Integer, ByVal Length As Integer)
        ' FileChunk is marked base64Binary, so its bytes travel as base64 text in the XML. The
        ' whole array is serialized, and Offset and Length go along as separate values.
        Me.Invoke("AppendChunk", New Object() {UploadID, FileChunk, Offset, Length})
    End Sub

    ''' <summary>
    ''' The SHA-1 of the bytes received so far, as BitConverter text.
    ''' </summary>
    <SoapDocumentMethod("http://garleno.com/webservice/CheckFileUploadHash", RequestNamespace:="http://garleno.com/webservice", ResponseNamespace:="http://garleno.com/webservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CheckFileUploadHash(ByVal UploadID As System.Guid) As String
        ' Only the session ID is sent; the hash covers whatever the server has stored for that
        ' session at the time of the call.
        Dim results() As Object = Me.Invoke("CheckFileUploadHash", New Object() {UploadID})
        Return CType(results(0), String)
    End Function

    <SoapDocumentMethod("http://garleno.com/webservice/EndSessionUpload", RequestNamespace:="http://garleno.com/webservice", ResponseNamespace:="http://garleno.com/webservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Sub EndSessionUpload(ByVal UploadID As System.Guid)
        ' No value comes back, so a closed session is shown only by the call returning without a
        ' fault.
        Me.Invoke("EndSessionUpload", New Object() {UploadID})
    End Sub

    <SoapDocumentMethod("http://garleno.com/webservice/GetPackList", RequestNamespace:="http://garleno.com/webservice", ResponseNamespace:="http://garleno.com/webservice", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPackList(ByVal SessionDownloadType As eSessionDownloadType) As PackageInfo()
        Dim results() As Object = Me.Invoke("GetPackList", New Object() {SessionDownloadType})
        ' The first response element is cast to a PackageInfo array. This cast fails at run time
        ' if the deserialized value has a different type.
        Return CType(results(0), PackageInfo())
    End Function

End Class
