Namespace My

    ''' <summary>
    ''' The web service address. Application-scoped: Garleno.exe.config sets it in
    ''' applicationSettings, section "MidaTo.My.MySettings".
    ''' </summary>
    Partial Friend NotInheritable Class MySettings

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/GarlenoWS.asmx")> _
        Public ReadOnly Property GarlenoWSUrl() As String
            Get
                Return CType(Me("GarlenoWSUrl"), String)
            End Get
        End Property

    End Class

End Namespace
