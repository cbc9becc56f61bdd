' Protobuf message naming one channel, by string ID and channel type, for a given agent ID, with a
' one-line trace text.
Imports wellevex.Messaging
Imports ProtoBuf

Namespace AgentMessaging


<ProtoContract()> _
Public Class MSG_Agent_AddChannel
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
    ''' Formats the agent ID, then the channel type, then the channel ID. If formatting throws, the
    ''' exception is swallowed and the bare type name is returned.
    ''' </summary>
    Public Overrides ReadOnly Property TraceString() As String
        Get
            Try
                Return String.Format("MSG_Agent_AddChannel {0} {1} {2}", Me.AgentID, Me.ChannelType, Me.ChannelID)
            Catch ex As Exception
            End Try
            Return "MSG_Agent_AddChannel"
        End Get
    End Property

End Class
End Namespace
