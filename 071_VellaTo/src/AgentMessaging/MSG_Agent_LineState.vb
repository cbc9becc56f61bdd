' Protobuf message reporting the state of a single Line for one agent ID, stamped with the time of
' the change.
Imports System
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_LineState
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public ChangeTime As DateTime
    <ProtoMember(3)> Public Line As Line

End Class
End Namespace
