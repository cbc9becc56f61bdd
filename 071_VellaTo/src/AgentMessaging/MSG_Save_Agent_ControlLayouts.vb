Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' Same tags 1 and 2 as MSG_Agent_ControlLayouts, but without ForceUpdate.
''' </summary>
<ProtoContract()> _
Public Class MSG_Save_Agent_ControlLayouts
    Inherits MessageBase

    ''' <summary>
    ''' ID of Agent
    ''' </summary>
    <ProtoMember(1)> Public AgentID As Long
    ''' <summary>
    ''' Control Layouts of the Agent
    ''' </summary>
    <ProtoMember(2)> Public ControlLayouts As Struct_AgentControlLayouts

End Class
End Namespace
