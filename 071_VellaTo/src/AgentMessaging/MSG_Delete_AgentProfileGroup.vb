' Protobuf message naming one profile group by integer ID for deletion.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Delete_AgentProfileGroup
    Inherits MessageBase

    <ProtoMember(1)> Public ID As Integer

End Class
End Namespace
