' Declares calls made on a web chat client for state and position changes and for adding a
' participant's HTML message.
Imports VellaTo.GeneralEnums

Namespace SignalR
Public Interface IWebChatClient
    Sub OnStateChanged(oldState As ConversationState, newState As ConversationState)
    Sub OnPositionChanged(posotion As Integer)
    Sub AddMessage(participant As String, htmlMessage As String)
End Interface
End Namespace
