Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_AgentWithExtension_IsAvailable
    Inherits MessageBase

    ''' <summary>
    ''' Requested extension
    ''' </summary>
    <ProtoMember(1)> Public Extension As String

    ''' <summary>
    ''' Flag if the given agent is available
    ''' </summary>
    <ProtoMember(2)> Public AgentIsAvaiable As Boolean

End Class
End Namespace
