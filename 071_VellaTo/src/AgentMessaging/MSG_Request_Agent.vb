' Protobuf message requesting a single agent by its long ID.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Request_Agent
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long

End Class
End Namespace
