Namespace My

    ''' <summary>
    ''' The part's settings: the licence service's address (Service1), here the licence stand-in on
    ''' this machine (stubs/LicenceService). A program's config may set it under
    ''' applicationSettings/WebGSTUtil.My.MySettings.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8092/Service1.asmx")>
        Public ReadOnly Property WebGSTUtil_com_lansavia_Service1() As String
            Get
                Return CType(Me("WebGSTUtil_com_lansavia_Service1"), String)
            End Get
        End Property
    End Class
End Namespace
