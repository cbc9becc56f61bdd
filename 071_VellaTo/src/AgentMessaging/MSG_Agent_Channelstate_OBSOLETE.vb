' Older protobuf form of the channel-state message. It addresses the channel by an integer number
' rather than a string ID and carries no conversation link or change time.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_Channelstate_OBSOLETE
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    <ProtoMember(2)> Public Property ChannelNumber() As Integer
    <ProtoMember(3)> Public Property ChannelType() As GeneralEnums.ChannelType = GeneralEnums.ChannelType.Undefined ' Channel Type (Audio, Chat, Email, etc.)
    ''' <summary>
    ''' Status of the channel
    ''' </summary>
    <ProtoMember(4)> Public Overridable Property State() As SwyxWareRelated.ChannelState = SwyxWareRelated.ChannelState.Inactive
    ''' <summary>
    ''' Omits AgentID and gives the channel type, number, then state. Unlike the newer message, it
    ''' has no fallback if formatting throws.
    ''' </summary>
    Public Overrides ReadOnly Property TraceString() As String
        Get
            Return String.Format("MSG_Agent_Channelstate_OBSOLETE {0} {1} {2}", Me.ChannelType, Me.ChannelNumber, Me.State)
        End Get
    End Property
End Class
End Namespace
