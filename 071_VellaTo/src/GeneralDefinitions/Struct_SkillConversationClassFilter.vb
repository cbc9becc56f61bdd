' Holds a protobuf-serializable filter linking a skill to a regular-expression string, with on/off
' flags per channel type.
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Namespace GeneralDefinitions
<ProtoContract>
<Serializable> Public Class Struct_SkillConversationClassFilter
    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property SkillID As Integer
    <ProtoMember(3)> Public Property RegExpression As String
    ''' <summary>
    ''' Created empty at construction, so it is not null before any entries are deserialized or
    ''' added.
    ''' </summary>
    <ProtoMember(7)> Public Property AppliesTo As New Dictionary(Of ChannelType, Boolean)
End Class
End Namespace
