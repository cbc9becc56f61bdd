' Represents one agent-side channel: Struct_Channel plus the agent API it belongs to, the current
' conversation and one MIME message sender. State changes reach the object through SetState, which
' on the switch to Inactive drops the conversation and closes the sender. The request methods
' never change State themselves; they send messages through the agent API that ask for a change.
' Each of the four MIME methods first asks for BUSY, then builds a SingleMessageSender on port
' 6007 carrying a send, park, review or corrections message keyed by the conversation ID. Every
' public method catches and traces its own exceptions.
Imports wellevex.EMail.Messages
Imports wellevex.Messaging
Imports wellevex.Tracing.Trace
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated

Public Class ClientChannel
    Inherits Struct_Channel

    ''' <summary>
    ''' Set only in the constructor; supplies the agent identity for trace heads and messages, the
    ''' server address, the dispatcher and the regular send path.
    ''' </summary>
    Private ReadOnly _agentApi As Agent.AgentAPI
    Private _conversation As Struct_Conversation
    ''' <summary>
    ''' Holds the sender from the latest MIME request; it is closed and cleared when the channel
    ''' goes Inactive.
    ''' </summary>
    Private MimeMessageSender As SingleMessageSender

    Public Sub New(agentApi As Agent.AgentAPI,
                       channelTypeValue As ChannelType,
                       channelID As String)
        _agentApi = agentApi
        ChannelType = channelTypeValue
        ID = channelID

        ' Runs after _agentApi is assigned, so the trace head can include the agent's name and ID.
        UpdateTraceHead()
    End Sub


    Public Overrides Sub SetState(newState As ChannelState, changeTime As DateTime)
        Try
            ' A repeated state is ignored: nothing is traced and no cleanup runs.
            If State <> newState Then
                Trace.Info("ChannelState changed: ", State, " -> ", newState)
                ' The base update runs first, so State already holds the new value when the
                ' Inactive cleanup below runs.
                MyBase.SetState(newState, changeTime)

                ' Leaving the channel inactive ends its conversation and any MIME transfer that is
                ' still open.
                If newState = ChannelState.Inactive Then
                    Conversation = Nothing

                    If MimeMessageSender IsNot Nothing Then
                        MimeMessageSender.Close()
                        MimeMessageSender = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Property Conversation As Struct_Conversation
        Get
            Return _conversation
        End Get
        Set
            ' Every assignment is traced, including Nothing from SetState.
            _conversation = Value
            Trace.Info("Conversation set to -> ", Value)
        End Set
    End Property

    Public Overrides Sub UpdateTraceHead(Optional traceHeadInfo As String = Nothing)
        Try
            ' With an agent API named A1 whose ID is 5, this gives "A1 (5) (ClientChannel)";
            ' without an agent API it is only the runtime type name.
            Dim instanceInfo As String = If(_agentApi IsNot Nothing, CreateString(_agentApi.Name, " (", _agentApi.ID, ") (", [GetType]().Name, ")"), [GetType]().Name)
            If traceHeadInfo IsNot Nothing Then
                ' A given prefix comes first, so "Mail" becomes "Mail A1 (5) (ClientChannel)".
                traceHeadInfo = CreateString(traceHeadInfo, " ", instanceInfo)
            Else
                traceHeadInfo = instanceInfo
            End If
        Catch ex As Exception
            Trace.[Error](ex)
            ' If building the text throws, the base still receives a fixed head instead of a
            ' partial one.
            traceHeadInfo = "ClientChannel"
        End Try

        MyBase.UpdateTraceHead(traceHeadInfo)
    End Sub

#Region "Request..."

    ''' <summary>
    ''' The parameter shadows the State property, so the current value is read through Me.State.
    ''' </summary>
    Public Sub RequestChannelStateChange(State As ChannelState)
        Try
            ' A message is sent only when the requested state differs from the current one; the
            ' local State stays unchanged until SetState is called.
            If Me.State <> State Then
                _agentApi.SendMessage(New MSG_Agent_Channelstate With {
                                          .AgentID = _agentApi.Agent.ID,
                                          .ChannelID = ID,
                                          .ChannelType = ChannelType,
                                          .ChannelState = State
                    })
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub Send_MimeMessage(SerializedMimeMessage As Byte(), ReplyToAll As Boolean, comments As IEnumerable(Of Struct_Comment))
        Try
            If SerializedMimeMessage IsNot Nothing Then
                ' BUSY is requested before the message is built, so that request goes out even if
                ' a later step throws.
                RequestChannelStateChange(ChannelState.BUSY)
                ' If Conversation is Nothing, reading its ID throws here; the Catch below traces
                ' it and no message is sent.
                Trace.Info("Sending MSG_Contact_SendMimeMessage with GUID ", Conversation.ID, ", SerializedMimeMessage size ", SerializedMimeMessage.Length)
                If MimeMessageSender IsNot Nothing Then
                    ' The earlier sender is closed before its reference is replaced.
                    MimeMessageSender.Close()
                End If
                ' The message travels through a dedicated sender to the agent API's server address
                ' on port 6007, with the agent API's dispatcher passed in.
                MimeMessageSender = New SingleMessageSender(_agentApi.ServerIP, 6007, "CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_EMail_Send_MimeMessage With
                                                    {
                                                        .AgentID = _agentApi.Agent.ID,
                                                        .GUID = Conversation.ID,
                                                        .SerializedMimeMessage = SerializedMimeMessage,
                                                        .ReplyToAll = ReplyToAll,
                                                        .Comments = comments
                                                    }, _agentApi.MessageDispatcher, Sub(m)
                                                                                        ' SingleMessageSender receives this callback; when
                                                                                        ' called, it traces the message as a fallback and
                                                                                        ' hands it to the agent API's regular SendMessage.
                                                                                        Trace.Info("Send message ", m, " (fallback,", _agentApi.ClientServerConnection.HostName, ":", 6000, ")")
                                                                                        _agentApi.SendMessage(m)
                                                                                    End Sub)
            Else
                ' A Nothing array sends no message and requests no state change; it is only
                ' traced.
                Trace.Info("Can't send MSG_Contact_SendMimeMessage. SerializedMimeMessage: -")
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as Send_MimeMessage, but builds a park message and has no ReplyToAll
    ''' flag.
    ''' </summary>
    Public Sub Park_MimeMessage(SerializedMimeMessage As Byte(), comments As IEnumerable(Of Struct_Comment))
        Try
            If SerializedMimeMessage IsNot Nothing Then
                RequestChannelStateChange(ChannelState.BUSY)
                Trace.Info("Sending MSG_Contact_SendMimeMessage with GUID ", Conversation.ID, ", SerializedMimeMessage size ", SerializedMimeMessage.Length)
                ' The new sender takes the place of the reference held in MimeMessageSender.
                MimeMessageSender = New SingleMessageSender(_agentApi.ServerIP, 6007, "CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_EMail_Park_MimeMessage With
                                                    {
                                                        .AgentID = _agentApi.Agent.ID,
                                                        .GUID = Conversation.ID,
                                                        .SerializedMimeMessage = SerializedMimeMessage,
                                                        .Comments = comments
                                                    }, _agentApi.MessageDispatcher, Sub(m)
                                                                                        ' Same fallback as in Send_MimeMessage: the message
                                                                                        ' goes out through the agent API's regular send.
                                                                                        Trace.Info("Send message ", m, " (fallback,", _agentApi.ClientServerConnection.HostName, ":", 6000, ")")
                                                                                        _agentApi.SendMessage(m)
                                                                                    End Sub)

            Else
                Trace.Info("Can't send MSG_Contact_SendMimeMessage. SerializedMimeMessage: -")
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as Park_MimeMessage, but the message type is a review request.
    ''' </summary>
    Public Sub RequestReview_MimeMessage(SerializedMimeMessage As Byte(), comments As IEnumerable(Of Struct_Comment))
        Try
            If SerializedMimeMessage IsNot Nothing Then
                ' As in the other MIME methods, BUSY is asked for before the conversation ID is
                ' read.
                RequestChannelStateChange(ChannelState.BUSY)
                Trace.Info("Sending MSG_Contact_SendMimeMessage with GUID ", Conversation.ID, ", SerializedMimeMessage size ", SerializedMimeMessage.Length)
                ' Carries the review request with its comments, keyed by the current conversation
                ' ID.
                MimeMessageSender = New SingleMessageSender(_agentApi.ServerIP, 6007, "CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_EMail_RequestReview_MimeMessage With
                                                    {
                                                        .AgentID = _agentApi.Agent.ID,
                                                        .GUID = Conversation.ID,
                                                        .SerializedMimeMessage = SerializedMimeMessage,
                                                        .Comments = comments
                                                    }, _agentApi.MessageDispatcher, Sub(m)
                                                                                        Trace.Info("Send message ", m, " (fallback,", _agentApi.ClientServerConnection.HostName, ":", 6000, ")")
                                                                                        _agentApi.SendMessage(m)
                                                                                    End Sub)
            Else
                Trace.Info("Can't send MSG_Contact_SendMimeMessage. SerializedMimeMessage: -")
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as Park_MimeMessage, but the message type is a corrections request.
    ''' </summary>
    Public Sub RequestCorrections_MimeMessage(SerializedMimeMessage As Byte(), comments As IEnumerable(Of Struct_Comment))
        Try
            If SerializedMimeMessage IsNot Nothing Then
                RequestChannelStateChange(ChannelState.BUSY)
                Trace.Info("Sending MSG_Contact_SendMimeMessage with GUID ", Conversation.ID, ", SerializedMimeMessage size ", SerializedMimeMessage.Length)
                ' Carries the corrections request with its comments, keyed by the current
                ' conversation ID.
                MimeMessageSender = New SingleMessageSender(_agentApi.ServerIP, 6007, "CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_EMail_RequestCorrections_MimeMessage With
                                                    {
                                                        .AgentID = _agentApi.Agent.ID,
                                                        .GUID = Conversation.ID,
                                                        .SerializedMimeMessage = SerializedMimeMessage,
                                                        .Comments = comments
                                                    }, _agentApi.MessageDispatcher, Sub(m)
                                                                                        ' Uses the same fallback path through the agent
                                                                                        ' API's regular send.
                                                                                        Trace.Info("Send message ", m, " (fallback,", _agentApi.ClientServerConnection.HostName, ":", 6000, ")")
                                                                                        _agentApi.SendMessage(m)
                                                                                    End Sub)
            Else
                Trace.Info("Can't send MSG_Contact_SendMimeMessage. SerializedMimeMessage: -")
            End If
        Catch ex As Exception
            ' Any exception, including a missing conversation, is traced here and not passed on to
            ' the caller.
            Trace.[Error](ex)
        End Try
    End Sub

#End Region

End Class
