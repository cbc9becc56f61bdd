' Protobuf message carrying several Struct_Agent records keyed by long, so that many can be
' deleted in one message.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Delete_AgentDict
    Inherits MessageBase

    <ProtoMember(1)> Public Agents As Dictionary(Of Long, Struct_Agent)

End Class
End Namespace
