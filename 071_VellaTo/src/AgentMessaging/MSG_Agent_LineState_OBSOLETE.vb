' Older protobuf form of the line-state message that sends all of an agent's lines at once, as
' Line values keyed by integer. It is marked Obsolete, so new senders should use the single-line
' message instead.
Imports wellevex.Messaging
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' Replaced by MSG_Agent_LineStateChange for Agents starting from Version 7.0.0.0
''' </summary>
<Obsolete("Replaced by MSG_Agent_LineStateChange for Agents starting from Version 7.0.0.0")> _
<ProtoContract()> _
Public Class MSG_Agent_LineState_OBSOLETE
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public Lines As ConcurrentDictionary(Of Integer, Line)

End Class
End Namespace
