' Protobuf message pairing an integer ID with one Struct_UserProfileGroup, in fields 1 and 2.
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_AgentProfileGroup
    Inherits MessageBase

    <ProtoMember(1)> Public ID As Integer
    <ProtoMember(2)> Public Profile As Struct_UserProfileGroup

End Class
End Namespace
