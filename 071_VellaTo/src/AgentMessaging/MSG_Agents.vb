' Protobuf message carrying many Struct_Agent records keyed by long values, all in field 1.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agents
    Inherits MessageBase

    <ProtoMember(1)> Public Agents As Dictionary(Of Long, Struct_Agent)

End Class
End Namespace
