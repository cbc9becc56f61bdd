' Extends the agent event data with the text of an internal chat message.
Imports wellevex.Client

Public Class InternalChatMessageEventArgs
    Inherits wellevex.Client.AgentEventArgs

#Region "Constructors"
#End Region

#Region "Public Properties"
    Public Message As String
#End Region
End Class
