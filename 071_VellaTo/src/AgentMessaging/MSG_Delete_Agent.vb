' Protobuf message carrying one Struct_Agent to delete, in field 1.
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Delete_Agent
    Inherits MessageBase

    <ProtoMember(1)> Public Agent As Struct_Agent

End Class
End Namespace
