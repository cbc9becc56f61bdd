' Fax channels reuse the EMailBase machinery with fax-specific settings. The constructor sets the
' delegate that picks Fax_Configuration from an ACD object, and the overridden properties return
' the server's global fax configuration, default fax skill and default fax language.
' MimeMessageSendEventArgs carries a MimeKit message with an event.
Imports VellaTo.GeneralDefinitions

Public Class MimeMessageSendEventArgs
    Inherits EventArgs

    Public Message As MimeKit.MimeMessage

End Class

' ****************************************************************************************
' base class for all FAX channels
' ****************************************************************************************
Public MustInherit Class Fax
    Inherits EMailBase

    ''' <summary>
    ''' The lambda reads Fax_Configuration from whatever object it receives, so the inherited
    ''' configuration lookup yields fax settings for every subclass.
    ''' </summary>
    Public Sub New()
        ' ok all varaibles are initialized by GetMailConfiguration
        GetMailConfigurationDelegate = Function(ACD) ACD.Fax_Configuration
    End Sub

    Protected Overrides ReadOnly Property GlobalMailConfiguration As MailConfiguration
        Get
            Return ServerDataAdminTasks.MCCServerData.FaxConfiguration
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultSkill() As Struct_Skill
        Get
            Return ServerDataAdminTasks.MCCServerData.DefaultSkillFAX
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultLanguage() As Struct_Language
        Get
            Return ServerDataAdminTasks.MCCServerData.DefaultLanguageFAX
        End Get
    End Property

End Class
