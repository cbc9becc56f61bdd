Namespace My

    ''' <summary>
    ''' The agent client's user settings: the date of the next online version check and the signal tones (wave
    ''' files) played when a conversation of a channel is signalled.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")>
        Public Property NextVersionCheck() As Date
            Get
                Return CType(Me("NextVersionCheck"), Date)
            End Get
            Set(ByVal value As Date)
                Me("NextVersionCheck") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PhoneCallSignalTone() As String
            Get
                Return CType(Me("PhoneCallSignalTone"), String)
            End Get
            Set(ByVal value As String)
                Me("PhoneCallSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EMailSignalTone() As String
            Get
                Return CType(Me("EMailSignalTone"), String)
            End Get
            Set(ByVal value As String)
                Me("EMailSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property FaxSignalTone() As String
            Get
                Return CType(Me("FaxSignalTone"), String)
            End Get
            Set(ByVal value As String)
                Me("FaxSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property WebChatSignalTone() As String
            Get
                Return CType(Me("WebChatSignalTone"), String)
            End Get
            Set(ByVal value As String)
                Me("WebChatSignalTone") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
