' Protobuf message reporting, for one agent ID, whether outgoing number suppression is on.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_OutgoingNumberSuppressState
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public OutgoingNumberSuppressState As Boolean
End Class
End Namespace
