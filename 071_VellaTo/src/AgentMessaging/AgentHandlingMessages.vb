' Declares two protobuf-net message contracts derived from MessageBase: an obsolete agent
' recording upload carrying the file bytes, extension, recorded length and conversation, and a
' request naming a conversation by its ID. The ProtoMember numbers fix each field's position on
' the wire.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging

#Region "Still deprecated"

    <ProtoContract,
    Obsolete("Message is Obsolete, Use MSG_Conversation_SaveRecording")>
    Public Class MSG_Agent_SaveAudioVideoRecording_Obsolete
        Inherits MessageBase

        <ProtoMember(1)>
        Public AgentID As Long
        <ProtoMember(2)>
        Public Conversation As GeneralDefinitions.Struct_Conversation
        <ProtoMember(3)>
        Public AudioVideoFile As Byte()
        <ProtoMember(4)>
        Public FileExtension As String
        <ProtoMember(5)>
        Public RecordedLength As TimeSpan
    End Class
    <ProtoContract()>
    Public Class MSG_Agent_Invoke_ClassifierSelection
        Inherits MessageBase
        <ProtoMember(1)>
        Public ConversationID As String
    End Class

#End Region

End Namespace
