' Protobuf message giving one agent ID together with a ConstraintReason for skill changes.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_Skill_Change_Allowed
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public ConstraintReason As ConstraintReason

End Class
End Namespace
