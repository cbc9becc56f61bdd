' Binds the shared e-mail conversation base to this server's settings. The global mail
' configuration, default skill and default language all come from
' ServerDataAdminTasks.MCCServerData.
Option Explicit On
Option Strict On
Option Infer Off

Imports wellevex.EMail
Imports wellevex.EMail.MimeExtensions
Imports wellevex.Extensions.Logging
Imports VellaTo
Imports VellaTo.GeneralDefinitions


Public MustInherit Class Email
    Inherits EMailBase

    Public Sub New()
        ' Each ACD supplies its own mail configuration through its EMail_Configuration setting.
        GetMailConfigurationDelegate = Function(x As ACD) x.EMail_Configuration
    End Sub

    Protected Overrides ReadOnly Property GlobalMailConfiguration As MailConfiguration
        Get
            Return ServerDataAdminTasks.MCCServerData.EMailConfiguration
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultSkill As Struct_Skill
        Get
            Return ServerDataAdminTasks.MCCServerData.DefaultSkillEMail
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultLanguage As Struct_Language
        Get
            Return ServerDataAdminTasks.MCCServerData.DefaultLanguageEMail
        End Get
    End Property

End Class
