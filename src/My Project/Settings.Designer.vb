Namespace My

    ' The application settings: Target is the update server's address, read from the .exe.config.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://erp-updates.example/ERP/app/")>
        Public ReadOnly Property Target() As String
            Get
                Return CType(Me("Target"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.HX_PGS_UPDATE.My.MySettings
            Get
                Return Global.HX_PGS_UPDATE.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
