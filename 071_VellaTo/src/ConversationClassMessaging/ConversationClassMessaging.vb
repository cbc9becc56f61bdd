' Protobuf-net contracts for conversation classes and their per-skill filters: a keyed listing
' plus save and delete messages for the classes, then a filter listing and a filter save. Both
' filter messages pair one Struct_ConversationClassFilter at tag 1 with skill filter data at tag
' 2. That data is a dictionary when listing and a single record when saving.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Namespace ConversationClassMessaging

    <ProtoContract()>
    Public Class MSG_ConversationClasses
        Inherits MessageBase
        <ProtoMember(1)>
        Public ConversationClasses As Dictionary(Of Integer, Struct_ConversationClass)
    End Class

    <ProtoContract()>
    Public Class MSG_Save_ConversationClass
        Inherits MessageBase
        <ProtoMember(1)>
        Public ConversationClass As Struct_ConversationClass
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_ConversationClass
        Inherits MessageBase
        <ProtoMember(1)>
        Public ConversationClass As Struct_ConversationClass
    End Class

    <ProtoContract()>
    Public Class MSG_SkillConversationClassFilters
        Inherits MessageBase
        <ProtoMember(1)>
        Public ConversationClassFilter As Struct_ConversationClassFilter
        <ProtoMember(2)>
        Public SkillConversationClassFilters As Dictionary(Of Integer, Struct_SkillConversationClassFilter)
    End Class

    <ProtoContract()>
    Public Class MSG_Save_SkillConversationClassFilter
        Inherits MessageBase
        <ProtoMember(1)>
        Public ConversationClassFilter As Struct_ConversationClassFilter
        ''' <summary>
        ''' Saves one skill filter together with its parent filter object, the same pairing the
        ''' listing message uses with its dictionary.
        ''' </summary>
        <ProtoMember(2)>
        Public SkillConversationClassFilter As Struct_SkillConversationClassFilter
    End Class
End Namespace
