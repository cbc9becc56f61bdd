' Protobuf-net contracts for chat between agents, supervisors and managers, with send and close
' messages for each pairing, plus a manager list marked Obsolete. Identifier types differ by
' message. The agent and manager pair uses a String Manager with a Long AgentID. The supervisor
' and manager variants use a Long Sender with a Long Supervisor or an Integer Manager.
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Generic

Namespace ChatMessaging

    ''' <summary>
    ''' Obsolete only raises a compiler warning where the type is used; the class keeps its
    ''' ProtoContract and still serializes as before.
    ''' </summary>
    <Obsolete("Replaced by AdministratorMessaging.MSG_Admins from version 9.0.0.0."), ProtoContract()>
    Public Class MSG_GetManagers_OBSOLETE
        Inherits MessageBase
        <ProtoMember(1)>
        Public Managers As Dictionary(Of Integer, Struct_Administrator)
    End Class

    <ProtoContract()>
    Public Class MSG_SendChatMessage
        Inherits MessageBase
        <ProtoMember(1)>
        Public [Message] As String
        ''' <summary>
        ''' Manager is a String here and in MSG_CloseChat but an Integer in the manager chat
        ''' messages, so values cannot move between these messages unchanged.
        ''' </summary>
        <ProtoMember(2)>
        Public Manager As String
        <ProtoMember(3)>
        Public AgentID As Long
    End Class

    <ProtoContract()>
    Public Class MSG_SendSupervisorChatMessage
        Inherits MessageBase
        <ProtoMember(1)>
        Public [Message] As String
        <ProtoMember(2)>
        Public Sender As Long
        <ProtoMember(3)>
        Public Supervisor As Long
    End Class

    <ProtoContract()>
    Public Class MSG_SendManagerChatMessage
        Inherits MessageBase
        <ProtoMember(1)>
        Public [Message] As String
        <ProtoMember(2)>
        Public Sender As Long
        <ProtoMember(3)>
        Public Manager As Integer
    End Class

    <ProtoContract()>
    Public Class MSG_CloseSupervisorChat
        Inherits MessageBase
        <ProtoMember(1)>
        Public Sender As Long
        <ProtoMember(2)>
        Public Supervisor As Long
    End Class

    <ProtoContract()>
    Public Class MSG_CloseManagerChat
        Inherits MessageBase
        <ProtoMember(1)>
        Public Sender As Long
        <ProtoMember(2)>
        Public Manager As Integer
    End Class

    <ProtoContract()>
    Public Class MSG_CloseChat
        Inherits MessageBase
        <ProtoMember(1)>
        Public Manager As String
        <ProtoMember(2)>
        Public AgentID As Long
    End Class
End Namespace
