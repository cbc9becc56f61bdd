' Protobuf-serializable record of one conversation state over a time span, with its agent, skill
' and language.
Imports VellaTo.GeneralEnums

Namespace GeneralDefinitions

<ProtoBuf.ProtoContract()>
Public Class Struct_ConversationStateEntry

    ''' <summary>
    ''' Tag numbers define the wire format, so changing them breaks reading stored data.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)> _
    Public Property StartTime As DateTime

    <ProtoBuf.ProtoMember(2)> _
    Public Property EndTime As DateTime

    <ProtoBuf.ProtoMember(3)> _
    Public Property State As ConversationState

    <ProtoBuf.ProtoMember(4)> _
    Public Property ConversationID As String

    <ProtoBuf.ProtoMember(5)> _
    Public Property Agent As Struct_Agent

    <ProtoBuf.ProtoMember(6)> _
    Public Property Skill As Struct_Skill

    <ProtoBuf.ProtoMember(7)> _
    Public Property Language As Struct_Language

    Public ReadOnly Property Duration As TimeSpan
        Get
            ' Not serialized, as it has no ProtoMember tag; the result is negative if EndTime
            ' precedes StartTime.
            Return EndTime - StartTime
        End Get
    End Property

End Class

End Namespace
