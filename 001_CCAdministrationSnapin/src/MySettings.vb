Namespace My

    ''' <summary>
    ''' The snap-in's user settings (the login dialog's Windows-login choice and the date of the next
    ''' online version check), kept in the user's configuration file.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared ReadOnly defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property WindowsLoginChecked() As Boolean
            Get
                Return CType(Me("WindowsLoginChecked"), Boolean)
            End Get
            Set(value As Boolean)
                Me("WindowsLoginChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")>
        Public Property NextVersionCheck() As Date
            Get
                Return CType(Me("NextVersionCheck"), Date)
            End Get
            Set(value As Date)
                Me("NextVersionCheck") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.CCAdministrationSnapin.My.MySettings
            Get
                Return Global.CCAdministrationSnapin.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
