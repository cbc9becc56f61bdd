Imports wellevex.Client

Partial Public Class AgentAPI
    Inherits ClientAPI

End Class
