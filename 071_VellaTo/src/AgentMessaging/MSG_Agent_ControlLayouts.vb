Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_ControlLayouts
    Inherits MessageBase

    ''' <summary>
    ''' ID of Agent
    ''' </summary>
    <ProtoMember(1)> Public AgentID As Long
    ''' <summary>
    ''' Control Layouts of the Agent
    ''' </summary>
    <ProtoMember(2)> Public ControlLayouts As Struct_AgentControlLayouts

    ''' <summary>
    ''' Flag if the given control layouts are forced to be updated (updated even though there was no change detected)
    ''' </summary>
    <ProtoMember(3, IsRequired:=False)> Public ForceUpdate As Boolean

End Class
End Namespace
