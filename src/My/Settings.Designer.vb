' The program's settings: the admin keypad's codes (hold F3 on the Start menu). A site changes them
' in the program's .config file (App.config here); these values stand where it names none.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("...911")> _
        Public ReadOnly Property DatabaseResetCode() As String
            Get
                Return CType(Me("DatabaseResetCode"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("...0")> _
        Public ReadOnly Property ScriptTotalsResetCode() As String
            Get
                Return CType(Me("ScriptTotalsResetCode"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("789")> _
        Public ReadOnly Property AdminUsersCode() As String
            Get
                Return CType(Me("AdminUsersCode"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("79.31")> _
        Public ReadOnly Property ShellCode() As String
            Get
                Return CType(Me("ShellCode"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module

End Namespace
