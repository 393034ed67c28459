Namespace My

    ' My.Settings: the deployed WormBox root that is backed up (PMMngrBackup.exe.config).
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Program Files (x86)\SYTEVEL\WormBox")>
        Public ReadOnly Property SourcePrjRootPath() As String
            Get
                Return CType(Me("SourcePrjRootPath"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.PMMngrBackup.My.MySettings
            Get
                Return Global.PMMngrBackup.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
