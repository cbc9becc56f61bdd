' Protobuf message carrying one Struct_UserProfileGroup to save, in field 1.
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Save_UserProfileGroup
    Inherits MessageBase

    <ProtoMember(1)> Public Profile As Struct_UserProfileGroup

End Class
End Namespace
