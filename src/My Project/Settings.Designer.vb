Namespace My

    ' The settings kept between runs: the folder of the INI file last saved and the installation
    ' type chosen for it. Both are user-scoped and empty until the first save.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SelectedINILocation() As String
            Get
                Return CType(Me("SelectedINILocation"), String)
            End Get
            Set(ByVal value As String)
                Me("SelectedINILocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SelectedOption() As String
            Get
                Return CType(Me("SelectedOption"), String)
            End Get
            Set(ByVal value As String)
                Me("SelectedOption") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.BS_AircraftListConfigurer.My.MySettings
            Get
                Return Global.BS_AircraftListConfigurer.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
