Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Save_Agent
    Inherits MessageBase

    ''' <summary>
    ''' ForceSkillLanguageChange on tag 2 reads as False when it is absent on the wire.
    ''' </summary>
    <ProtoMember(1)> Public Agent As Struct_Agent
    ''' <summary>
    '''  [Flag] Wether or not to Force a Skill/Language Change for Agents currently
    ''' </summary>
    <ProtoMember(2)> Public ForceSkillLanguageChange As Boolean

End Class
End Namespace
