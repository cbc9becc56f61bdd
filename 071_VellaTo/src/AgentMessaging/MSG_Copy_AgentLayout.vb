' Protobuf message naming a source agent ID and a list of target agent IDs for a layout copy.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Copy_AgentLayout
    Inherits MessageBase

    <ProtoMember(1)> Public From As Long
    <ProtoMember(2)> Public [To] As IEnumerable(Of Long)

End Class
End Namespace
