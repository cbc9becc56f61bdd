' Defines protobuf message contracts for e-mail actions: send, park, request review, request
' corrections, and supervision. The four MIME-message classes carry an agent ID, a GUID, the
' message as bytes and comments. The ProtoMember numbers fix the wire format, so changing them
' breaks exchange with existing peers.
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo

<ProtoContract>
Public Class MSG_EMail_Send_MimeMessage
    Inherits MessageBase
    <ProtoMember(1)>
    Public AgentID As Long
    <ProtoMember(2)>
    Public GUID As String
    <ProtoMember(3)>
    Public SerializedMimeMessage As Byte()
    ''' <summary>
    ''' Tag 4 is ReplyToAll here, but Comments in the other MIME-message classes; tags are scoped
    ''' per class, so this does not clash.
    ''' </summary>
    <ProtoMember(4)>
    Public ReplyToAll As Boolean
    <ProtoMember(5)>
    Public Comments As IEnumerable(Of Struct_Comment)
End Class

<ProtoContract>
Public Class MSG_EMail_Park_MimeMessage
    Inherits MessageBase
    <ProtoMember(1)>
    Public AgentID As Long
    <ProtoMember(2)>
    Public GUID As String
    <ProtoMember(3)>
    Public SerializedMimeMessage As Byte()
    <ProtoMember(4)>
    Public Comments As IEnumerable(Of Struct_Comment)
End Class

<ProtoContract>
Public Class MSG_EMail_RequestReview_MimeMessage
    Inherits MessageBase
    <ProtoMember(1)>
    Public AgentID As Long
    <ProtoMember(2)>
    Public GUID As String
    <ProtoMember(3)>
    Public SerializedMimeMessage As Byte()
    <ProtoMember(4)>
    Public Comments As IEnumerable(Of Struct_Comment)
End Class

<ProtoContract>
Public Class MSG_EMail_RequestCorrections_MimeMessage
    Inherits MessageBase
    <ProtoMember(1)>
    Public AgentID As Long
    <ProtoMember(2)>
    Public GUID As String
    <ProtoMember(3)>
    Public SerializedMimeMessage As Byte()
    <ProtoMember(4)>
    Public Comments As IEnumerable(Of Struct_Comment)
End Class

<ProtoContract>
Public Class MSG_Supervise_EMails
    Inherits MessageBase
    <ProtoMember(1)>
    Public GUID As String
    <ProtoMember(2)>
    Public State As Boolean
    ''' <summary>
    ''' Names a supervisor rather than an acting AgentID.
    ''' </summary>
    <ProtoMember(3)>
    Public SupervisorAgentID As Long
End Class
