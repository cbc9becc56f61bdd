' Declares calls made on a web callback-call client when its conversation state or position
' changes.
Imports VellaTo.GeneralEnums

Namespace SignalR

Public Interface IWebCallBackCallClient
    Sub OnStateChanged(oldState As ConversationState, newState As ConversationState)
    Sub OnPositionChanged(posotion As Integer)
End Interface
End Namespace
