' Handles server messages about agents, channels, phone lines, conversations and web chats for the
' agent this client belongs to, and sends a few requests and state reports back. Most handlers
' first let the matching ClientAPI overload update shared state such as Agent, Agents,
' Conversations and Agent.Lines, then compare the message's agent ID with ID. Only messages about
' this agent trigger local actions and the my_ events, while messages about other agents only
' refresh filters. The channel and line handlers decide whether an alerting item is taken
' automatically, either by requesting a channel state change or by calling
' AcceptAlertingPhoneCall. Most RaiseEvent calls sit in their own Try block, so an exception from
' a subscriber is traced and the rest of the handler still runs.
Imports wellevex.Client
Imports wellevex.Language
Imports wellevex.Messaging
Imports wellevex.Messaging.Messages
Imports wellevex.Tickets.Messages
Imports wellevex.Tickets
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.AudioControl
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.RequestMessaging
Imports VellaTo.SupervisorMessaging
Imports VellaTo.TransferDataMessaging
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Skill
Imports VellaTo.Common
Imports wellevex.EMail.Messages
Imports wellevex.EMail
Imports MimeKit
Imports wellevex.DataFlow
Imports wellevex.PhoneManager

Partial Public Class AgentAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Passes the GUID and template from the server message to DefaultTemplateReceived subscribers.
    ''' This uses the same message type that Request_DefaultTemplate sends, so subscribers can match
    ''' the answer by GUID.
    ''' </summary>
    Public Overloads Sub HandleMessage(Message As VellaTo.ConversationMessaging.MSG_Conversation_DefaultTemplate)
        Try
            Dim DTREA As New DefaultTemplateReceivedEventArgs With {.GUID = Message.GUID, .Template = Message.Template}
            RaiseEvent DefaultTemplateReceived(Me, DTREA)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the conversation's GUID to the string overload, which builds and sends the request.
    ''' </summary>
    Public Sub Request_DefaultTemplate(Conversation As Struct_Conversation)
        Try
            Call Request_DefaultTemplate(Conversation.GUID)
        Catch ex As Exception
            Trace.Error()
        End Try
    End Sub

    ''' <summary>
    ''' Request the default template for the respond to mail conversation with the given guid.
    ''' </summary>
    Public Sub Request_DefaultTemplate(GUID As String)
        Try
            ' The outgoing request carries only the GUID; the Template field is left unset.
            Dim Msg As New VellaTo.ConversationMessaging.MSG_Conversation_DefaultTemplate With {.GUID = GUID}
            MyBase.SendMessage(Msg)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a MSG_Agent_Wrapup_Permission
    ''' </summary>
    Public Overloads Sub HandleMessage(Message As MSG_Agent_Wrapup_Permission)
        Try
            ' Permission messages addressed to other agents are ignored.
            If Message.AgentID = ID Then
                RaiseEvent my_AgentWrapupPermissionReceived(Me, New AgentWrapupPermissionEventArgs With {.Agent = Agent, .ConstraintReason = Message.ConstraintReason})
                ' The event is raised before the flag changes, so subscribers still see a pending
                ' request. Only a granted permission clears wrapupRequested; a refusal leaves it
                ' set.
                If Message.ConstraintReason.Permission Then
                    wrapupRequested = False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Handles a MSG_Agent_Channelstate
    ''' </summary>
    Public Overloads Sub HandleMessage(Message As MSG_Agent_Channelstate)
        ' The base handler runs before the force-feed decision below and before the state from the
        ' message is applied to the channel.
        MyBase.HandleMessage(Message)

        If Message.AgentID = ID Then

            ' The force-feed check runs only for channels already in Agent.Channels; unknown
            ' channel IDs go straight to the state update further down.
            If Agent.Channels.ContainsKey(Message.ChannelID) Then
                Dim AgentChannel As ClientChannel = CType(Agent.Channels(Message.ChannelID), ClientChannel)
                Dim DoForceFeed As Boolean = False

                ' If the profile enables force feed, any alerting channel is accepted
                ' automatically. Otherwise an alerting channel is accepted only if its
                ' conversation is force-fed, is parked by this agent, or was quick-picked by this
                ' agent. Example: profile ForceFeed False, channel Alerting and QuickPickedBy this
                ' agent gives DoForceFeed = True.
                If Agent.EffectiveAgentProfile.ForceFeed Then
                    If AgentChannel.State = ChannelState.Alerting Then
                        DoForceFeed = True
                    End If
                Else
                    If AgentChannel.State = ChannelState.Alerting Then
                        If AgentChannel.Conversation IsNot Nothing AndAlso AgentChannel.Conversation.ForceFeed Then
                            DoForceFeed = True
                        ElseIf AgentChannel.Conversation IsNot Nothing AndAlso AgentChannel.Conversation.ParkingAgent Is Agent Then
                            DoForceFeed = True
                        ElseIf AgentChannel.Conversation IsNot Nothing AndAlso AgentChannel.Conversation.QuickPickedBy Is Agent Then
                            DoForceFeed = True
                        End If
                    End If
                End If

                If DoForceFeed Then
                    Select Case AgentChannel.ChannelType
                        ' For web chat and e-mail, a supervisor on a supervised conversation gets
                        ' SupervisorIncoming when another agent is answering and SupervisorActive
                        ' when the supervisor is the answering agent. Every other case gets
                        ' Active.
                        Case ChannelType.WebChat, ChannelType.EMail
                            With AgentChannel.Conversation
                                If .IsSupervised AndAlso Agent.EffectiveAgentProfile.IsSupervisor Then
                                    If Not .AnsweringAgent.ID = Agent.ID Then
                                        AgentChannel.RequestChannelStateChange(ChannelState.SupervisorIncoming)
                                    Else
                                        AgentChannel.RequestChannelStateChange(ChannelState.SupervisorActive)
                                    End If
                                Else
                                    AgentChannel.RequestChannelStateChange(ChannelState.Active)
                                End If
                            End With
                        ' All other channel types, such as phone calls, are simply requested to
                        ' become Active.
                        Case Else
                            AgentChannel.RequestChannelStateChange(ChannelState.Active)
                    End Select
                End If
            End If

            ' The message's state and time are applied through this second lookup whether or not
            ' force feed was requested above.
            Dim Channel As Struct_Channel = Agent.GetChannelWithID(Message.ChannelID)

            If Channel IsNot Nothing Then
                Channel.SetState(Message.ChannelState, Message.ChangeTime)

                ' An inactive channel is removed from Agent.Channels before the removal event, so
                ' subscribers no longer find it there. Any other state raises the state-changed
                ' event instead.
                If Channel.State = ChannelState.Inactive Then
                    Agent.Channels.Remove(Channel.ID)

                    Try
                        RaiseEvent my_AgentChannelRemoved(Me, New AgentChannelRemoveEventArgs With {.Agent = Agent, .Channel = Channel})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Else

                    Try
                        RaiseEvent my_AgentChannelStateChanged(Me, New AgentChannelStateEventArgs With {.Agent = Agent, .Channel = Channel})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try

                End If
            End If
        End If
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_MaxHandlingTime)
        Try
            If Message.AgentID = ID Then
                ' The event's Conversation is Nothing when the GUID is not in Conversations.
                RaiseEvent my_AgentMaxHandlingTimeReached(Me, New AgentMaxHandlingTimeEventArgs With {.Conversation = Conversations.TryGetValue(Message.GUID)})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' This call sits outside the Try block and outside the AgentID check. It runs for every
        ' such message, even when the event was skipped or a subscriber threw.
        Call Conversation_MaxHandlingTimeReached(Message.GUID)

    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_MaxMailFaxSize)
        Try
            ' The server's limit is stored in MaxMailSize.
            MaxMailSize = Message.MaxSize

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_QueueConversationPrivate)
        Trace.Info("Blind Transfer of current conversation to same queue, -> private queued call with Target: ", Message.Target)
        ' Phone calls are transferred to Target through the phone manager. Other channel types
        ' raise OnTransferDataRequest with the conversation found by ConversationID, which is
        ' Nothing if it is unknown.
        Select Case Message.ChannelType
            Case ChannelType.PhoneCall
                PhoneManager.Transfer(Message.Target)
            Case Else
                RaiseEvent OnTransferDataRequest(Me, New TransferDataRequestedEventArgs With {.Conversation = Conversations.TryGetValue(Message.ConversationID)})

        End Select
    End Sub

    Public Overloads Sub HandleMessage(message As MSG_Agent_Logon)
        ' Agent is captured before the base handler runs, so Update_AgentData receives the
        ' instance held before the update.
        Dim myAgent As DisplayAgent = Agent
        MyBase.HandleMessage(message)

        If message.Agent.ID = ID Then
            Update_AgentData(myAgent)
            HelpLocation = message.HelpLocation

            Agent.Login = True

            Theme = Agent.EffectiveAgentProfile.Theme

            ' TimeDiff is local UTC time minus server time. Example: local UTC 10:00:05 and server
            ' 10:00:00 give 5 seconds.
            ServerTime.TimeDiff = Now.ToUniversalTime - message.ServerTime
            ' Both wrap-up bounds are set one day before the current server time, so any dynamic
            ' wrap-up window starts and ends in the past.
            Agent.SetDynamicWrapupUntil(ServerTime.Now.AddDays(-1), ServerTime.Now.AddDays(-1))

            IsRegistered = True

            ServerIP = ClientServerConnection.ServerIP

            ' The collection is created when missing, so later lookups in Agent.Lines do not hit
            ' Nothing.
            If Agent.Lines Is Nothing Then
                Agent.Lines = New VellaTo.KeyedCollection(Of VellaTo.GeneralDefinitions.Line)
            End If

            ' Each phone manager line is wrapped in a ClientLine and reported to the server with
            ' its current state and change time.
            For Each PhoneLine As BasePhoneManagerLine In PhoneManager.PhoneLines
                Dim L As New ClientLine(Me, PhoneLine)
                Dim LineState As New MSG_Agent_LineState
                LineState.AgentID = Agent.ID
                LineState.Line = L
                LineState.ChangeTime = L.LineStateChangeTime
                Trace.Verbose("Send MSG_Agent_LineState: ", LineState.Line)
                MyBase.SendMessage(LineState)
            Next

            ' Registration is completed only after all line states have been sent.
            Request_RegisterCompleted()

            ' Unless presence is DoNotDisturb, presence is reported through the rich-presence
            ' handler with -1 cast as the previous state. With DoNotDisturb, the forwarding state
            ' is pushed through the PBX user-config handler instead.
            If PhoneManager.PresenceState <> RichPresenceState.DoNotDisturb Then
                PhoneManager_OnRichPresenceChanged(Me, New wellevex.PhoneManager.RichPresenceStateChangeEventArgs() With {.State = PhoneManager.PresenceState, .PreviousState = CType(-1, RichPresenceState), .IsStateChangeRequestAnswere = False})
            Else
                PhoneManager_PBXUserConfigChanged(Me, New wellevex.PhoneManager.UserDataChangedEventArgs With {.Activity = PhoneManager.ForwardingState})
            End If


            Dim PM As New MSG_Agent_PBXLoginMode With {.AgentID = ID, .PBXLoginMode = PhoneManager.LoginMode}
            MyBase.SendMessage(PM)

            Dim CTS As New MSG_Agent_CTIState With {.AgentID = ID, .CTIState = PhoneManager.CTIState}
            MyBase.SendMessage(CTS)

            ' Muted is the inverse of MicrophoneOpen.
            Dim MS As New MSG_Agent_MicrophoneState With {.AgentID = ID, .Muted = Not PhoneManager.MicrophoneOpen}
            MyBase.SendMessage(MS)


            Try
                RaiseEvent my_AgentLoggedOn(Me, New AgentLogonEventArgs With {.Agent = Agent})
            Catch ex As Exception
                Trace.Error(ex)
            End Try

        End If

        ' Filters are refreshed for every logon message, including logons of other agents.
        Update_Agent_Filters()
        Update_Conversation_Filters()
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Save_Agent)
        Dim myAgent As DisplayAgent = Agent
        MyBase.HandleMessage(Message)

        ' For this agent, local data is refreshed and the config event raised. For any other
        ' agent, only that agent's filter entry is refreshed, and TryGetValue yields Nothing if
        ' the agent is unknown.
        If Message.Agent.ID = ID Then
            Update_AgentData(myAgent)

            Try
                RaiseEvent my_AgentConfigChanged(Me, New AgentEventArgs With {.Agent = Agent})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Else
            Update_Agent_Filter(Agents.TryGetValue(Message.Agent.ID))
        End If

    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_Config_Changed)
        Dim myAgent As DisplayAgent = Agent
        MyBase.HandleMessage(Message)

        ' Same split as for MSG_Save_Agent: this agent's own data and event, or another agent's
        ' filter entry.
        If Message.Agent.ID = ID Then
            Update_AgentData(myAgent)

            Try
                RaiseEvent my_AgentConfigChanged(Me, New AgentEventArgs With {.Agent = Agent})
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            ' When the profile forbids changing the suppress state, the mandatory setting is
            ' always applied. Otherwise the phone manager is called only if its current state
            ' differs from the agent's own setting.
            If Not Agent.EffectiveAgentProfile.AllowChangeOutgoingNumberSuppressState Then
                If Agent.EffectiveAgentProfile.MandatoryOutgoingNumberSuppressState Then
                    PhoneManager.SuppressOutgoingNumber()
                Else
                    PhoneManager.ShowOutgoingNumber()
                End If
            Else
                If Not PhoneManager.OutgoingNumberSuppressed = Message.Agent.SuppressOutgoingNumber Then
                    If Message.Agent.SuppressOutgoingNumber Then
                        PhoneManager.SuppressOutgoingNumber()
                    Else
                        PhoneManager.ShowOutgoingNumber()
                    End If
                End If
            End If
        Else
            Update_Agent_Filter(Agents.TryGetValue(Message.Agent.ID))
        End If
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_TraceSettings)
        ' The trace update and the event run on a task and finish after this method has returned,
        ' on that task's thread rather than the message thread.
        Task.Factory.StartNew(Sub()
                                  Update_TraceLevels(Message)
                                  RaiseEvent AgentTraceSettingsReceived(Me, New AgentTraceSettingsEventArgs With {.Client = Me, .Agent = Me.Agent, .Configuration = Message.TraceSettings})
                              End Sub)
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_WebChat_Message)
        Try
            If Message.AgentID = ID Then
                RaiseEvent my_AgentChatMessageReceived(Me, New AgentWebChatMessageReceivedEventArgs With {.Agent = Agent, .GUID = Message.GUID, .Message = Message.ChatMessage})
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_WebChat_Feed)
        Try
            If Message.AgentID = ID Then
                ' ConversationState falls back to Initialized when the GUID is not found in
                ' Conversations.
                RaiseEvent my_AgentChatFeedReceived(Me, New AgentWebChatFeedReceivedEventArgs With {.Agent = Agent, .GUID = Message.GUID, .Feed = Message.Messages, .Comments = Message.Comments, .ConversationState = If(Conversations.TryGetValue(Message.GUID)?.State, GeneralEnums.ConversationState.Initialized)})
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agents)
        Dim myAgent As DisplayAgent = Agent
        MyBase.HandleMessage(Message)
        ' After the base handler replaces the agent list, this agent's data and all agent filters
        ' are refreshed.
        Update_AgentData(myAgent)

        Update_Agent_Filters()

    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_LoggedinAgents)
        Dim myAgent As DisplayAgent = Agent
        MyBase.HandleMessage(Message)
        ' Same refresh as for MSG_Agents, applied after the logged-in agent list arrives.
        Update_AgentData(myAgent)

        Update_Agent_Filters()

    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Conversations)
        MyBase.HandleMessage(Message)
        ' Conversation filters are rebuilt after the base handler loads the conversation list.
        Update_Conversation_Filters()
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent)
        Dim myAgent As DisplayAgent = Agent
        MyBase.HandleMessage(Message)

        ' Same split as the other agent messages: this agent's own data and event, or another
        ' agent's filter entry.
        If Message.Agent.ID = ID Then
            Update_AgentData(myAgent)

            Try
                RaiseEvent my_AgentConfigChanged(Me, New AgentEventArgs With {.Agent = Agent})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Else
            Update_Agent_Filter(Agents.TryGetValue(Message.Agent.ID))
        End If

    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_WarnHandlingTime)
        Try
            If Message.AgentID = ID Then
                ' RemainingTime is read as seconds; for example, 90 becomes 00:01:30.
                RaiseEvent my_AgentWarnHandlingTimeReached(Me, New AgentWarnHandlingTimeEventArgs With {.Conversation = Conversations.TryGetValue(Message.GUID), .RemainingTime = New TimeSpan(0, 0, Message.RemainingTime)})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try


    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_HookOnLine)
        Try
            Dim Line As VellaTo.GeneralDefinitions.Line = Agent.Lines.TryGetValue(Message.LineID)
            ' Only a ClientLine carries a PBX line ID, so unknown IDs and other line types are
            ' ignored.
            If Line IsNot Nothing AndAlso TypeOf Line Is ClientLine Then
                PhoneManager.HookOnLine(CType(Line, ClientLine).PBXLineID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_MissedConversations)
        ' Delegates to the base handler only.
        MyBase.HandleMessage(Message)
    End Sub

    ''' <summary>
    ''' See HandleMessage(MSG_Agent_LineState Message) in ClientAPI
    ''' </summary>
    ''' <param name="Message"></param>
    Public Overloads Sub HandleMessage(Message As MSG_Agent_LineState)
        ' Line states of other agents are passed only to the base handler.
        If Message.AgentID = ID Then

            Dim Line As VellaTo.GeneralDefinitions.Line = Nothing

            ' An inactive line may no longer be in Agent.Lines after the base handler, so it is
            ' captured first. If the lookup afterwards finds nothing, this captured line is used
            ' for the state-changed event.
            If Message.Line.Linestate = ChannelState.Inactive Then
                Line = Agent.Lines.TryGetValue(Message.Line.ID)
            End If


            MyBase.HandleMessage(Message)

            Dim myLine As VellaTo.GeneralDefinitions.Line = Agent.Lines.TryGetValue(Message.Line.ID)

            If myLine IsNot Nothing Then

                ' Nothing happens unless the line state actually changed.
                If Not myLine.PreviousLinestate = myLine.Linestate Then     'Haben wir im Base LineState schon gesetzt
                    Select Case myLine.Linestate
                        Case ChannelState.Ringing
                            ' Automatic acceptance is considered only when no line is Active or
                            ' Muted. While a call is in progress, a ringing line is left for the
                            ' agent to handle.
                            If Agent.Lines.Any(Function(f As VellaTo.GeneralDefinitions.Line) f.Linestate = ChannelState.Active OrElse
                                               f.Linestate = ChannelState.Muted) Then
                                'Die anderen Kanäle handeln
                            Else
                                ' Takes the first phone conversation with no callback due time
                                ' whose phone channel is either missing, this ringing line, or on
                                ' another line and held or alerting.
                                Dim RelevantConversation As Struct_Conversation = (From C As Struct_Conversation In Conversations.Values
                                     Where (C.ChannelType = ChannelType.PhoneCall AndAlso C.CallBackStartTime = Date.MinValue AndAlso
                                     (Not Agent.Lines.Any(Function(L As VellaTo.GeneralDefinitions.Line) L.ConversationID = C.ConversationID) OrElse
                                      Agent.Lines.Any(Function(L As VellaTo.GeneralDefinitions.Line) L.ConversationID = C.ConversationID AndAlso
                                                                           (L Is myLine OrElse L.Linestate = ChannelState.OnHold OrElse
                                                                           L.Linestate = ChannelState.Alerting))))).FirstOrDefault
                                ' Acceptance is checked in order: conversation ForceFeed, its
                                ' ACD's ForceFeed, the profile's ForceFeed, then quick pick by
                                ' this agent. Example: conversation ForceFeed False and ACD
                                ' Nothing give a null result that If treats as False, so a profile
                                ' with ForceFeed True accepts the call.
                                If RelevantConversation IsNot Nothing Then
                                    If RelevantConversation.ForceFeed Then
                                        AcceptAlertingPhoneCall(myLine)
                                    ElseIf RelevantConversation?.ACD?.ForceFeed Then
                                        AcceptAlertingPhoneCall(myLine)
                                    ElseIf Agent.EffectiveAgentProfile.ForceFeed Then
                                        AcceptAlertingPhoneCall(myLine)
                                    ElseIf RelevantConversation.QuickPickedBy Is Agent Then
                                        AcceptAlertingPhoneCall(myLine)
                                    End If
                                End If
                            End If
                    End Select

                    ' The line event is raised for every real state change, whether or not the
                    ' call was accepted.
                    Try
                        RaiseEvent my_AgentLineStateChanged(Me, New AgentLineStateChangeEventArgs With {.Agent = Agent, .line = myLine})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If

            Else

                ' The line removed by the base handler is still reported to subscribers through
                ' the instance captured earlier.
                If Line IsNot Nothing Then
                    Try
                        RaiseEvent my_AgentLineStateChanged(Me, New AgentLineStateChangeEventArgs With {.Agent = Agent, .line = Line})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If
            End If

        Else
            ' Messages for other agents are handled by the base handler only.
            MyBase.HandleMessage(Message)
        End If


    End Sub

End Class
