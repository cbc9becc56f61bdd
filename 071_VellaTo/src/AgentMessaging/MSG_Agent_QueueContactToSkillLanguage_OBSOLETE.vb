Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_QueueContactToSkillLanguage_OBSOLETE
    Inherits MessageBase

    ''' <summary>
    ''' There is no ConversationID and no To agent here; only the skill and the language name the
    ''' destination.
    ''' </summary>
    <ProtoMember(1)> Public ChannelType As ChannelType
    ''' <summary>
    ''' Target Extension/Email/Handle
    ''' </summary>
    <ProtoMember(2)> Public Target As String

    ''' <summary>
    ''' ID of the Sending Agent
    ''' </summary>
    <ProtoMember(3)> Public [From] As Long

    ''' <summary>
    ''' Queue Skill
    ''' </summary>
    <ProtoMember(4)> Public ToSkill As Struct_Skill

    ''' <summary>
    ''' Queue Language
    ''' </summary>
    <ProtoMember(5)> Public ToLanguage As Struct_Language

End Class
End Namespace
