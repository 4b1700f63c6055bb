Namespace My

    'My.Settings: the values come from the application's config file (src/App.config).
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property dirImports() As String
            Get
                Return CType(Me("dirImports"), String)
            End Get
            Set(ByVal value As String)
                Me("dirImports") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property dirImported() As String
            Get
                Return CType(Me("dirImported"), String)
            End Get
            Set(ByVal value As String)
                Me("dirImported") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property dirExports() As String
            Get
                Return CType(Me("dirExports"), String)
            End Get
            Set(ByVal value As String)
                Me("dirExports") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public ReadOnly Property Debug() As Boolean
            Get
                Return CType(Me("Debug"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property SMTPHost() As String
            Get
                Return CType(Me("SMTPHost"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property EmailTorterio() As String
            Get
                Return CType(Me("EmailTorterio"), String)
            End Get
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.AlneTor.My.MySettings
            Get
                Return Global.AlneTor.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
