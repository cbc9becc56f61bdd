' Declares the handler signature for events carrying agent control layout arguments.
Imports wellevex.Client

Partial Public Class AgentAPI
    Inherits wellevex.Client.ClientAPI

    Public Delegate Sub my_AgentControlLayoutsReceivedEventHandler(sender As Object, e As AgentControlLayoutEventArgs)

End Class
