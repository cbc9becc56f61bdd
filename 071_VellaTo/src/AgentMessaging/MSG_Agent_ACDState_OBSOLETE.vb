Imports wellevex
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
''' <summary>
''' A single ACD entry; MSG_Agent_ACDStates_OBSOLETE sends many as a dictionary.
''' </summary>
<ProtoContract()> _
Public Class MSG_Agent_ACDState_OBSOLETE
    Inherits MessageBase


    ''' <summary>
    ''' ACD ID
    ''' </summary>
    <ProtoMember(1)> Public ACDID As Integer
    ''' <summary>
    ''' Sign-On State of ACD
    ''' </summary>
    <ProtoMember(2)> Public State As Boolean

End Class
End Namespace
