' Protobuf message giving one agent ID's skills as Struct_SkillQualificationEntry values keyed by
' integer, in field 2.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_EffectiveSkills
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public Skills As Dictionary(Of Integer, Struct_SkillQualificationEntry)

End Class
End Namespace
