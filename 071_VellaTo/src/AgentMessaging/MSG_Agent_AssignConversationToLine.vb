Imports System
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_AssignConversationToLine
    Inherits MessageBase


    ''' <summary>
    ''' LineID and ConversationGUID are strings; only the agent is named by a Long.
    ''' </summary>
    <ProtoMember(1)> Public AgentID As Long
    ''' <summary>
    ''' ID of Line
    ''' </summary>
    <ProtoMember(2)> Public LineID As String
    ''' <summary>
    ''' GUID of conversation <see cref="GeneralDefinitions.Struct_Conversation.GUID"></see>
    ''' </summary>
    <ProtoMember(3)> Public ConversationGUID As String

End Class
End Namespace
