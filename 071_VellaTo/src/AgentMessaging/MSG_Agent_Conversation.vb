' Protobuf message carrying a Struct_Conversation, the channel ID it relates to, and a list of
' previous agent IDs.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_Conversation
    Inherits MessageBase

    <ProtoMember(1)> Public Conversation As Struct_Conversation
    <ProtoMember(2)> Public ChannelID As String
    <ProtoMember(3)> Public PreviousAgentIDs As IEnumerable(Of Long)

End Class
End Namespace
