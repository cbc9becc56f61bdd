Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' Fields 1 to 3 name the extension, skill and language as strings; field 4 carries the Boolean
''' result.
''' </summary>
<ProtoContract()> _
Public Class MSG_AgentWithExtension_IsInSkillLanguage
    Inherits MessageBase

    ''' <summary>
    ''' Requested extension
    ''' </summary>
    <ProtoMember(1)> Public Extension As String

    ''' <summary>
    ''' Skill of interest
    ''' </summary>
    <ProtoMember(2)> Public Skill As String

    ''' <summary>
    ''' Language of interest
    ''' </summary>
    <ProtoMember(3)> Public Language As String

    ''' <summary>
    ''' Flag if the given agent currently is assigned to the related skill/language
    ''' </summary>
    <ProtoMember(4)> Public AgentInSkillLanguage As Boolean

End Class
End Namespace
