Namespace My

    ''' <summary>
    ''' The program's settings (WGSTSRV.exe.config, applicationSettings/WGSTSRV.My.MySettings): the address of
    ''' the live-update server's API version file, here the stand-in on this machine (stubs/LiveUpdate).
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
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8091/liveupdate/GSTCorporate/APILiveUpdate.xml")>
        Public ReadOnly Property APILiveUpdatePath() As String
            Get
                Return CType(Me("APILiveUpdatePath"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.WGSTSRV.My.MySettings
            Get
                Return Global.WGSTSRV.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
