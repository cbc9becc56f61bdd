Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' Only a Boolean per agent travels; no channel or line is named.
''' </summary>
<ProtoContract()> _
Public Class MSG_Agent_MicrophoneState
    Inherits MessageBase
    ''' <summary>
    ''' ID of Agent changing his muted state
    ''' </summary>
    <ProtoMember(1)> Public AgentID As Long
    ''' <summary>
    ''' New mute state
    ''' </summary>
    <ProtoMember(2)> Public Muted As Boolean

End Class
End Namespace
