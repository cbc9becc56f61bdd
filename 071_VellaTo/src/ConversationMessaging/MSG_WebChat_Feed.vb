' A protobuf message derived from MessageBase that bundles chat messages and comments for one
' agent and GUID. The ProtoMember numbers 1 to 4 fix each value's position on the wire.
Imports wellevex.Messaging
Imports VellaTo.WallboardMessaging
Imports ProtoBuf

Namespace ConversationMessaging
    <ProtoContract()>
    Public Class MSG_WebChat_Feed
        Inherits MessageBase

#Region " Properties "

        <ProtoMember(1)> Public Property AgentID As Long
        <ProtoMember(2)> Public Property GUID As String
        <ProtoMember(3)> Public Property Messages As IEnumerable(Of ChatMessage)
        <ProtoMember(4)> Public Property Comments As IEnumerable(Of Struct_Comment)

#End Region

    End Class

End Namespace
