' Protobuf message that carries a single Struct_Agent record in field 1.
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent
    Inherits MessageBase

    <ProtoMember(1)> Public Agent As Struct_Agent

End Class
End Namespace
