' Protobuf message naming a source profile group ID and a list of integer target IDs for a
' settings copy.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Copy_UserProfileGroupSettings
    Inherits MessageBase

    <ProtoMember(1)> Public From As Integer
    <ProtoMember(2)> Public [To] As IEnumerable(Of Integer)

End Class
End Namespace
