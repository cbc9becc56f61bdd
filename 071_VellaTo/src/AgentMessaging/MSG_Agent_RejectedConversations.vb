' Protobuf message reporting a count of rejected conversations for one agent ID.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_RejectedConversations
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public Count As Integer

End Class
End Namespace
