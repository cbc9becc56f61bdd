' Protobuf message carrying Struct_LanguageQualification entries keyed by integer in field 1. It
' carries no agent ID.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_LanguageQualifications
    Inherits MessageBase

    <ProtoMember(1)> Public LanguageQualifications As Dictionary(Of Integer, Struct_LanguageQualification)

End Class
End Namespace
