' Protobuf message pairing an agent ID with a DateTime timestamp in field 2.
Imports System
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_LastState
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public TimeStamp As DateTime

End Class
End Namespace
