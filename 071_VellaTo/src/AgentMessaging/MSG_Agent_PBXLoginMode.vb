' Protobuf message reporting a PBXLoginMode value for the agent ID held in field 1.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_PBXLoginMode
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public PBXLoginMode As GeneralEnums.PBXLoginMode
End Class
End Namespace
