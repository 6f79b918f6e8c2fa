Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1.0.0.0")>
        Public Property ApplicationVersion() As String
            Get
                Return CType(Me("ApplicationVersion"), String)
            End Get
            Set
                Me("ApplicationVersion") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SandboxMessageHasBeenShown() As Boolean
            Get
                Return CType(Me("SandboxMessageHasBeenShown"), Boolean)
            End Get
            Set
                Me("SandboxMessageHasBeenShown") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property StartBossAsAdministratorByDefault() As Boolean
            Get
                Return CType(Me("StartBossAsAdministratorByDefault"), Boolean)
            End Get
            Set
                Me("StartBossAsAdministratorByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowPush2RunAtStartup() As Boolean
            Get
                Return CType(Me("ShowPush2RunAtStartup"), Boolean)
            End Get
            Set
                Me("ShowPush2RunAtStartup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MyUniqueID() As String
            Get
                Return CType(Me("MyUniqueID"), String)
            End Get
            Set
                Me("MyUniqueID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property UsePushbullet() As Boolean
            Get
                Return CType(Me("UsePushbullet"), Boolean)
            End Get
            Set
                Me("UsePushbullet") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PushBulletAPI() As String
            Get
                Return CType(Me("PushBulletAPI"), String)
            End Get
            Set
                Me("PushBulletAPI") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PushBulletTitleFilter() As String
            Get
                Return CType(Me("PushBulletTitleFilter"), String)
            End Get
            Set
                Me("PushBulletTitleFilter") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property UsePushover() As Boolean
            Get
                Return CType(Me("UsePushover"), Boolean)
            End Get
            Set
                Me("UsePushover") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PushoverAppKey() As String
            Get
                Return CType(Me("PushoverAppKey"), String)
            End Get
            Set
                Me("PushoverAppKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PushoverUserKey() As String
            Get
                Return CType(Me("PushoverUserKey"), String)
            End Get
            Set
                Me("PushoverUserKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property AlwaysOnTop() As Boolean
            Get
                Return CType(Me("AlwaysOnTop"), Boolean)
            End Get
            Set
                Me("AlwaysOnTop") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ConfirmRedX() As Boolean
            Get
                Return CType(Me("ConfirmRedX"), Boolean)
            End Get
            Set
                Me("ConfirmRedX") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Views.My.MySettings
            Get
                Return Global.Views.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
