Namespace My

    ''' <summary>The user settings the program reads and saves (My.Settings).</summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ReaderKey() As String
            Get
                Return CType(Me("ReaderKey"), String)
            End Get
            Set(ByVal value As String)
                Me("ReaderKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property ReaderSettings() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ReaderSettings"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("ReaderSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property VehicleInfo() As String
            Get
                Return CType(Me("VehicleInfo"), String)
            End Get
            Set(ByVal value As String)
                Me("VehicleInfo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1024, 768")> _
        Public Property frmMainSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmMainSize"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("frmMainSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmMainLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmMainLocation"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("frmMainLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MeasurementType() As Byte
            Get
                Return CType(Me("MeasurementType"), Byte)
            End Get
            Set(ByVal value As Byte)
                Me("MeasurementType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowUnitsOfMeasure() As Boolean
            Get
                Return CType(Me("ShowUnitsOfMeasure"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowUnitsOfMeasure") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AutoConnect() As Boolean
            Get
                Return CType(Me("AutoConnect"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoConnect") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AutoCheckDTCs() As Boolean
            Get
                Return CType(Me("AutoCheckDTCs"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoCheckDTCs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ShowNotSupportedPIDs() As Boolean
            Get
                Return CType(Me("ShowNotSupportedPIDs"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowNotSupportedPIDs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Style() As String
            Get
                Return CType(Me("Style"), String)
            End Get
            Set(ByVal value As String)
                Me("Style") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ToolDisplayStyle() As Integer
            Get
                Return CType(Me("ToolDisplayStyle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ToolDisplayStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DataLogTimeStamp() As Short
            Get
                Return CType(Me("DataLogTimeStamp"), Short)
            End Get
            Set(ByVal value As Short)
                Me("DataLogTimeStamp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property PIDsSelected() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("PIDsSelected"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("PIDsSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property EMail() As String
            Get
                Return CType(Me("EMail"), String)
            End Get
            Set(ByVal value As String)
                Me("EMail") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Garleno.My.MySettings
            Get
                Return Global.Garleno.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
