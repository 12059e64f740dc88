' Defines the data shapes and completion plumbing for calls to a SOAP web service: a package
' record and two session-type enums that XmlSerializer maps to the service's XML namespace, plus
' one event-args class and one handler delegate per asynchronous call. When an async call
' finishes, the proxy builds an event-args object from the returned object array, and a handler
' reads the typed Result. Result must only be read after checking Error and Cancelled, because the
' getter rethrows the stored failure. A synchronized settings singleton is also exposed through
' My.MySettings.Default. Option Strict Off here permits implicit narrowing conversions and late
' binding in this file.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' XmlSerializer maps each public read/write property to an element. Every property is a plain
''' pass-through to its backing field with no validation, so Nothing strings and default numbers or
''' dates are sent as they are.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://garleno.com/webservice")>  _
Public Class PackageInfo
    
    Private fileNameField As String
    
    Private packageIDField As Integer
    
    Private descriptionField As String
    
    Private versionRequirementField As String
    
    ''' <summary>
    ''' Being an Integer, the size cannot exceed 2,147,483,647, and a serialized value outside that
    ''' range fails to deserialize.
    ''' </summary>
    Private fileSizeField As Integer
    
    ''' <summary>
    ''' Stays at Date's default (1/1/0001 00:00:00) until set, and that value is serialized like any
    ''' other.
    ''' </summary>
    Private fileDateField As Date
    
    Public Property FileName() As String
        Get
            Return Me.fileNameField
        End Get
        Set
            Me.fileNameField = value
        End Set
    End Property
    
    Public Property PackageID() As Integer
        Get
            Return Me.packageIDField
        End Get
        Set
            Me.packageIDField = value
        End Set
    End Property
    
    Public Property Description() As String
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = value
        End Set
    End Property
    
    Public Property VersionRequirement() As String
        Get
            Return Me.versionRequirementField
        End Get
        Set
            Me.versionRequirementField = value
        End Set
    End Property
    
    Public Property FileSize() As Integer
        Get
            Return Me.fileSizeField
        End Get
        Set
            Me.fileSizeField = value
        End Set
    End Property
    
    Public Property FileDate() As Date
        Get
            Return Me.fileDateField
        End Get
        Set
            Me.fileDateField = value
        End Set
    End Property
End Class

''' <summary>
''' Takes the base AsyncCompletedEventArgs because this call returns nothing, so handlers see only
''' Error, Cancelled and UserState.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub AppendChunkCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class DownloadChunkCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Holds the service call's return values; only element 0 is ever read.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Friend, so only code in this assembly can build these args; exception and cancelled go to
    ''' the base class, which reports them through Error and Cancelled.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Byte()
        Get
            ' Throws a TargetInvocationException wrapping Error if the call failed, or an
            ' InvalidOperationException if it was cancelled, so reading Result on a failed call
            ' raises instead of returning a value.
            Me.RaiseExceptionIfNecessary
            ' A Nothing in results(0) comes back as Nothing rather than an empty array, so callers
            ' must test for it.
            Return CType(Me.results(0),Byte())
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DownloadChunkCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadChunkCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub EndSessionDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub EndSessionUploadCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetPackListCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    ''' <summary>
    ''' Same pattern as the chunk download args; only the type that Result casts to differs.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As PackageInfo()
        Get
            Me.RaiseExceptionIfNecessary
            ' The package list arrives as an array of PackageInfo. A Nothing element 0 yields
            ' Nothing, not a zero-length array.
            Return CType(Me.results(0),PackageInfo())
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub GetPackListCompletedEventHandler(ByVal sender As Object, ByVal e As GetPackListCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub PingCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CheckFileUploadHashCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    ''' <summary>
    ''' The returned hash is kept as an untyped object until Result casts it to String.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' Returned exactly as received; no comparison or normalization of the hash happens
            ' here.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub CheckFileUploadHashCompletedEventHandler(ByVal sender As Object, ByVal e As CheckFileUploadHashCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CheckFileDownloadHashCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' Same behavior as the upload hash result: rethrow on failure or cancellation,
            ' otherwise cast element 0 to String.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub CheckFileDownloadHashCompletedEventHandler(ByVal sender As Object, ByVal e As CheckFileDownloadHashCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class BeginSessionUploadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' The session identifier comes back as a Guid, which callers presumably pass to later chunk
    ''' and end-session calls.
    ''' </summary>
    Public ReadOnly Property Result() As System.Guid
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Guid)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub BeginSessionUploadCompletedEventHandler(ByVal sender As Object, ByVal e As BeginSessionUploadCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class BeginSessionDownloadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Guid
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Guid)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub BeginSessionDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As BeginSessionDownloadCompletedEventArgs)

''' <summary>
''' XmlSerializer writes these members by name, so renaming one changes the wire format. Reordering
''' only changes the underlying integers (AppLog=0 through Snapshot=4), which the XML does not
''' carry.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://garleno.com/webservice")>  _
Public Enum eSessionUploadType
    
    AppLog
    
    DataLog
    
    Gauge
    
    Chart
    
    Snapshot
End Enum

''' <summary>
''' GaugePack is 0 and ChartPack is 1 by declaration order; as with the upload type, the XML carries
''' the names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://garleno.com/webservice")>  _
Public Enum eSessionDownloadType
    
    GaugePack
    
    ChartPack
End Enum

Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        ''' <summary>
        ''' Created once by the shared initializer and wrapped by
        ''' ApplicationSettingsBase.Synchronized, so every caller shares one synchronized instance
        ''' instead of building its own settings object.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        ''' <summary>
        ''' Brackets are needed because Default is a Visual Basic keyword. Each call returns the
        ''' same instance created above.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
