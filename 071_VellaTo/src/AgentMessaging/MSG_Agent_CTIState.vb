' Protobuf message reporting a CTIState value for the agent ID held in field 1.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_CTIState
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public CTIState As GeneralEnums.CTIState
End Class
End Namespace
