' Protobuf message carrying many Struct_UserProfileGroup values keyed by integer, all in field 1.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_AgentProfileGroups
    Inherits MessageBase

    <ProtoMember(1)> Public Profiles As Dictionary(Of Integer, Struct_UserProfileGroup)

End Class
End Namespace
