Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_ACDStates_OBSOLETE
    Inherits MessageBase

    ''' <summary>
    ''' List of (ACDID, Sign-On State)
    '''</summary>
    <ProtoMember(1)> Public ACDs As Dictionary(Of Integer, Boolean)

End Class
End Namespace
