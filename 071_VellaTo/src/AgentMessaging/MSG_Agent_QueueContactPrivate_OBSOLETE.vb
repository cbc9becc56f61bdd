Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' Obsolete - Only till Agent Version 5.1.2.25
''' </summary>
<ProtoContract()> _
Public Class MSG_Agent_QueueContactPrivate_OBSOLETE
    Inherits MessageBase

    ''' <summary>
    ''' ID of Agent to assign to
    ''' </summary>
    <ProtoMember(1)> Public [To] As Long

    ''' <summary>
    ''' Target Extension/Email/Handle
    ''' </summary>
    <ProtoMember(2)> Public Target As String
    ''' <summary>
    '''  ID of the Sending Agent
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
