Imports wellevex.Agent.Messages
Imports wellevex.Client
Imports wellevex.Client.Messages
Imports wellevex.CoreLib
Imports wellevex.Localization.Collections
Imports wellevex.Messaging
Imports wellevex.Tickets.Messages

Partial Public Class AgentAPI
    Inherits ClientAPI

End Class
