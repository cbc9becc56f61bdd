Namespace My

    ''' <summary>
    ''' The user settings of the controls (signal tones, the e-mail form's size and splitter), kept in
    ''' the user's configuration file.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared ReadOnly defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EMailSignalTone() As String
            Get
                Return CType(Me("EMailSignalTone"), String)
            End Get
            Set(value As String)
                Me("EMailSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property FaxSignalTone() As String
            Get
                Return CType(Me("FaxSignalTone"), String)
            End Get
            Set(value As String)
                Me("FaxSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PhoneCallSignalTone() As String
            Get
                Return CType(Me("PhoneCallSignalTone"), String)
            End Get
            Set(value As String)
                Me("PhoneCallSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property WebChatSignalTone() As String
            Get
                Return CType(Me("WebChatSignalTone"), String)
            End Get
            Set(value As String)
                Me("WebChatSignalTone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowSignalingPopUp() As Boolean
            Get
                Return CType(Me("ShowSignalingPopUp"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ShowSignalingPopUp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>
        Public Property EMailFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("EMailFormSize"), Global.System.Drawing.Size)
            End Get
            Set(value As Global.System.Drawing.Size)
                Me("EMailFormSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("300")>
        Public Property EditRelativeSplitterPosition() As Integer
            Get
                Return CType(Me("EditRelativeSplitterPosition"), Integer)
            End Get
            Set(value As Integer)
                Me("EditRelativeSplitterPosition") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.myCCControls.My.MySettings
            Get
                Return Global.myCCControls.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
