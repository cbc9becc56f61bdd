' Protobuf message rejecting the conversation with the given GUID, with a RejectReason and the
' time of the rejection.
Imports wellevex.Messaging
Imports VellaTo.GeneralEnums
Imports ProtoBuf
Imports System

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_RejectConversation
    Inherits MessageBase

    <ProtoMember(1)> Public GUID As String
    <ProtoMember(2)> Public Property RejectReason() As RejectReason
    <ProtoMember(3)> Public Property RejectTime() As DateTime

End Class
End Namespace
