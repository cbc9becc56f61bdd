' Protobuf message pairing an agent ID with a conversation GUID string.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_HookOnConversation
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public GUID As String

End Class
End Namespace
