' Protobuf message reporting the state of one agent channel, identified by channel ID and type. It
' also carries the linked conversation ID and the time of the change. Field numbers are fixed by
' the ProtoMember tags, so peers decode by tag, not by name.
Imports System
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging
<ProtoContract()> _
Public Class MSG_Agent_Channelstate
    Inherits MessageBase

    <ProtoMember(1)> Public AgentID As Long
    ''' <summary>
    ''' Unique ID
    ''' </summary>
    <ProtoMember(2)> Public Property ChannelID() As String

    ''' <summary>
    ''' Conversation Type
    ''' </summary>
    <ProtoMember(3)> Public Property ChannelType() As GeneralEnums.ChannelType = GeneralEnums.ChannelType.Undefined
    ''' <summary>
    ''' Status of the channel
    ''' </summary>
    <ProtoMember(4)> Public Overridable Property ChannelState() As VellaTo.SwyxWareRelated.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Inactive
    ''' <summary>
    ''' Associated Conversation ID <see cref="GeneralDefinitions.Struct_Conversation.GUID"></see>
    ''' </summary>
    <ProtoMember(5)> Public Property ConversationID() As String
    ''' <summary>
    ''' ChangeTime is sent on the wire but left out of TraceString, as is ConversationID.
    ''' </summary>
    <ProtoMember(6)> Public Property ChangeTime() As DateTime
    ''' <summary>
    ''' Gives the agent ID, channel type, channel ID and state in that order, for example
    ''' "MSG_Agent_Channelstate 7 &lt;type&gt; abc &lt;state&gt;". Any exception while formatting
    ''' falls back to the type name alone.
    ''' </summary>
    Public Overrides ReadOnly Property TraceString() As String
        Get
            Try
                Return String.Format("MSG_Agent_Channelstate {0} {1} {2} {3}", Me.AgentID, Me.ChannelType, Me.ChannelID, Me.ChannelState)
            Catch ex As Exception
            End Try
            Return "MSG_Agent_Channelstate"
        End Get
    End Property
End Class
End Namespace
