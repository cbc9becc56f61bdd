Imports wellevex.Client
Imports OEMSettings
Imports wellevex.Localization
Imports wellevex.Tickets
Imports System.Media
Imports SkillLanguageTargetsClass
Imports wellevex.Agent.Properties


Partial Public Class AgentAPI
    Inherits wellevex.Client.ClientAPI

#Region "EVENTS"

    'Client
#End Region

End Class
