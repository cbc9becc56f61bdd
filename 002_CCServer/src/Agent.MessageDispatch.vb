' Routes each incoming message addressed to an agent to the handler for its concrete type, and
' handles an agent rejecting a conversation it was offered. Handle_Message matches the message's
' exact runtime type. It forwards most types to HandleMessage overloads on this agent. Dispatch,
' recording and queue-position requests go to GlobalElements, and report-design saves go to
' GlobalMessageHandlers. The time spent on each message is logged. The rejection handler works on
' the shared conversation registry in ConversationAdminTasks and suspends distribution of an
' inbound conversation while it frees the agent and channel. It then starts a fresh distribution
' run.
Option Strict Off
Imports wellevex.CoreLib
Imports VellaTo.GeneralMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ActivityMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralEnums
Imports VellaTo.ReportMessaging
Imports VellaTo.SpellCheckerDictionaryMessages
Imports VellaTo.BoilerPlateMessages
Imports VellaTo.ChatMessaging


Partial Public Class Agent
    Inherits Struct_Agent
    Implements wellevex.Messaging.IHandleMessage

    ''' <summary>
    ''' Entry point of the messaging interface for this agent. The result is always Nothing, whether
    ''' the message was handled, unknown, empty or threw. localOnly reaches only the handlers that
    ''' take it: agent data, config changes, logoff permission, control layouts and report-design
    ''' saves; every other branch drops it.
    ''' </summary>
    Public Function Handle_Message(message As wellevex.Messaging.MessageBase, Optional localOnly As Boolean = False) As Object Implements wellevex.Messaging.IHandleMessage.HandleMessage
        ' An exception from any handler is caught below and only traced, so it never reaches the
        ' caller and later messages keep being processed.
        Try
            ' A null message only produces an "Empty Message" trace; no handler runs and no timing
            ' is logged.
            If message IsNot Nothing Then
                ' The message is traced before dispatch, so if a handler throws, the log shows
                ' which message was in progress.
                Trace.Info("Handling Agent Message: ", message.TraceString)

                ' The timer starts just before dispatch and is read after the Select. A handler
                ' that throws skips that timing line, and only its exception is traced.
                Dim sw = Stopwatch.StartNew
                ' Matching uses Type equality, not inheritance. A subclass of a listed message
                ' type is not routed to its base type's handler and falls into Case Else. Cases
                ' are tested top to bottom and only the first match runs. Each branch casts to the
                ' listed type so that the compiler picks the HandleMessage overload for exactly
                ' that type.
                Select Case message.GetType
                    Case GetType(MSG_Conversation_ConversationAttachedData)
                        Me.HandleMessage(CType(message, MSG_Conversation_ConversationAttachedData))
                    Case GetType(MSG_WebChat_Comment)
                        Me.HandleMessage(CType(message, MSG_WebChat_Comment))
                    Case GetType(MSG_WebChat_Comments)
                        Me.HandleMessage(CType(message, MSG_WebChat_Comments))
                    Case GetType(MSG_Agent_Chat_Intrusion)
                        Me.HandleMessage(CType(message, MSG_Agent_Chat_Intrusion))
                    Case GetType(MSG_Agent_Chat_Intrusion_End)
                        Me.HandleMessage(CType(message, MSG_Agent_Chat_Intrusion_End))
                    Case GetType(wellevex.EMail.Messages.MSG_Supervise_EMails)
                        Me.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_Supervise_EMails))
                    Case GetType(MSG_Agent_Set_IsEMailSupervised)
                        Me.HandleMessage(CType(message, MSG_Agent_Set_IsEMailSupervised))
                    Case GetType(wellevex.Tickets.Messages.MSG_Find_TicketsByTicketString)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_Find_TicketsByTicketString))
                    Case GetType(wellevex.Tickets.Messages.MSG_Find_Tickets)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_Find_Tickets))
                    Case GetType(MSG_ReportDesigns)
                        Me.HandleMessage(CType(message, MSG_ReportDesigns))
                    Case GetType(MSG_Conversation_DispatchToLanguage)
                        ' Dispatch-to-language and the recording start and stop requests are
                        ' handled by the shared GlobalElements overloads rather than by this
                        ' agent's own methods.
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_DispatchToLanguage))
                    Case GetType(MSG_Conversation_StartRecording)
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_StartRecording))
                    Case GetType(MSG_Conversation_StopRecording)
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_StopRecording))
                    Case GetType(MSG_Agent_Request_GreetingFiles)
                        Me.HandleMessage(CType(message, MSG_Agent_Request_GreetingFiles))
                    Case GetType(MSG_Agent_Request_Logoff_Permission)
                        Me.HandleMessage(CType(message, MSG_Agent_Request_Logoff_Permission))
                    Case GetType(MSG_Conversation_RecordingState)
                        Me.HandleMessage(CType(message, MSG_Conversation_RecordingState))
                    Case GetType(MSG_Conversation_RecordingStarted)
                        Me.HandleMessage(CType(message, MSG_Conversation_RecordingStarted))
                    Case GetType(MSG_Agent_MicrophoneState)
                        Me.HandleMessage(CType(message, MSG_Agent_MicrophoneState))
                    Case GetType(MSG_Agent_OutgoingNumberSuppressState)
                        Me.HandleMessage(CType(message, MSG_Agent_OutgoingNumberSuppressState))
                    Case GetType(MSG_Agent_CTIState)
                        Me.HandleMessage(CType(message, MSG_Agent_CTIState))
                    Case GetType(MSG_Agent_PBXLoginMode)
                        Me.HandleMessage(CType(message, MSG_Agent_PBXLoginMode))
                    Case GetType(MSG_Conversation_State)
                        Me.HandleMessage(CType(message, MSG_Conversation_State))
                    Case GetType(MSG_Conversation_Register2)
                        Me.HandleMessage(CType(message, MSG_Conversation_Register2))
                    Case GetType(MSG_WebChat_Feed)
                        Me.HandleMessage(CType(message, MSG_WebChat_Feed))
                    Case GetType(MSG_WebChat_Message)
                        Me.HandleMessage(CType(message, MSG_WebChat_Message))
                    Case GetType(MSG_SpellCheckerDictionaries_WithoutContents)
                        Me.HandleMessage(CType(message, MSG_SpellCheckerDictionaries_WithoutContents))
                    Case GetType(MSG_SpellCheckerDictionary_By_ID)
                        Me.HandleMessage(CType(message, MSG_SpellCheckerDictionary_By_ID))
                    Case GetType(MSG_BoilerPlates_WithoutContents)
                        Me.HandleMessage(CType(message, MSG_BoilerPlates_WithoutContents))
                    Case GetType(MSG_BoilerPlate)
                        Me.HandleMessage(CType(message, MSG_BoilerPlate))
                    Case GetType(MSG_BoilerPlate_By_Language)
                        Me.HandleMessage(CType(message, MSG_BoilerPlate_By_Language))
                    Case GetType(MSG_BoilerPlate_By_ID)
                        Me.HandleMessage(CType(message, MSG_BoilerPlate_By_ID))
                    Case GetType(MSG_Agent_TransferConversationToSkillLanguage)
                        Me.HandleMessage(CType(message, MSG_Agent_TransferConversationToSkillLanguage))
                    Case GetType(MSG_Agent_QueueConversationPrivate)
                        Me.HandleMessage(CType(message, MSG_Agent_QueueConversationPrivate))
                    Case GetType(MSG_Agent_GreetingFiles)
                        Me.HandleMessage(CType(message, MSG_Agent_GreetingFiles))
                    Case GetType(MSG_Agents)
                        Me.HandleMessage(CType(message, MSG_Agents))
                    Case GetType(MSG_CrystalReports)
                        Me.HandleMessage(CType(message, MSG_CrystalReports))
                    Case GetType(MSG_Conversation_DispatchToArbitraryTarget)
                        ' Dispatch to an arbitrary target is also delegated to GlobalElements,
                        ' with no pick mode.
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_DispatchToArbitraryTarget))
                    Case GetType(MSG_Agent_RejectConversation)
                        Me.HandleMessage(CType(message, MSG_Agent_RejectConversation))
                    Case GetType(MSG_Conversation_DefaultTemplate)
                        Me.HandleMessage(CType(message, MSG_Conversation_DefaultTemplate))
                    Case GetType(wellevex.Tickets.Messages.MSG_EMail_MimeMessage)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_EMail_MimeMessage))
                    Case GetType(wellevex.Tickets.Messages.MSG_EMail_GetOriginal_MimeMessage)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_EMail_GetOriginal_MimeMessage))
                    Case GetType(MSG_Agent_TryCreateManualConversation)
                        Me.HandleMessage(CType(message, MSG_Agent_TryCreateManualConversation))
                    Case GetType(MSG_Conversation_MoveToPosition)
                        ' Moving a conversation to a queue position and dispatching it to a queue
                        ' are likewise handed to GlobalElements.
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_MoveToPosition))
                    Case GetType(MSG_Conversation_DispatchToQueue)
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_DispatchToQueue))
                    Case GetType(MSG_Conversation_DispatchToAgent)
                        ' Dispatch to an agent is the only GlobalElements call here that also
                        ' passes a pick mode, AgentDispatch; the other dispatch requests pass
                        ' none.
                        GlobalElements.HandleMessage(CType(message, MSG_Conversation_DispatchToAgent), VellaTo.GeneralEnums.PickMode.AgentDispatch)
                    Case GetType(MSG_Conversation_Terminate)
                        Me.HandleMessage(CType(message, MSG_Conversation_Terminate))
                    Case GetType(MSG_Request_Server_Time)
                        Me.HandleMessage(CType(message, MSG_Request_Server_Time))
                    Case GetType(MSG_Agent_ExtendConversationTime)
                        Me.HandleMessage(CType(message, MSG_Agent_ExtendConversationTime))
                    Case GetType(MSG_Agent_ClassifyConversation)
                        Me.HandleMessage(CType(message, MSG_Agent_ClassifyConversation))
                    Case GetType(MSG_Conversation_QuickPick)
                        Me.HandleMessage(CType(message, MSG_Conversation_QuickPick))
                    Case GetType(MSG_Agent)
                        ' Agent data and configuration changes pass localOnly on to their
                        ' overloads together with the message.
                        Me.HandleMessage(CType(message, MSG_Agent), localOnly)
                    Case GetType(MSG_Agent_Config_Changed)
                        Me.HandleMessage(CType(message, MSG_Agent_Config_Changed), localOnly)
                    Case GetType(MSG_Agent_Activity_Permission)
                        Me.HandleMessage(CType(message, MSG_Agent_Activity_Permission))
                    Case GetType(MSG_Agent_Activity)
                        Me.HandleMessage(CType(message, MSG_Agent_Activity))
                    Case GetType(MSG_Agent_LogonPBX_Changed)
                        Me.HandleMessage(CType(message, MSG_Agent_LogonPBX_Changed))
                    Case GetType(MSG_Agent_Logoff_Permission)
                        ' Logoff permission replies are forwarded with localOnly as well.
                        Me.HandleMessage(CType(message, MSG_Agent_Logoff_Permission), localOnly)
                    Case GetType(MSG_Agent_Logoff)
                        Me.HandleMessage(CType(message, MSG_Agent_Logoff))
                    Case GetType(MSG_Agent_RegisterCompleted)
                        Me.HandleMessage(CType(message, MSG_Agent_RegisterCompleted))
                    Case GetType(MSG_Agent_Wrapup)
                        Me.HandleMessage(CType(message, MSG_Agent_Wrapup))
                    Case GetType(MSG_Agent_Wrapup_Permission)
                        Me.HandleMessage(CType(message, MSG_Agent_Wrapup_Permission))
                    Case GetType(MSG_Agent_TerminateDynamicWrapup)
                        Me.HandleMessage(CType(message, MSG_Agent_TerminateDynamicWrapup))
                    Case GetType(MSG_Agent_Request_Activity_Permission)
                        Me.HandleMessage(CType(message, MSG_Agent_Request_Activity_Permission))
                    Case GetType(MSG_Agent_Request_Wrapup_Permission)
                        Me.HandleMessage(CType(message, MSG_Agent_Request_Wrapup_Permission))
                    Case GetType(MSG_Agent_Logoff_Permission)
                        Me.HandleMessage(CType(message, MSG_Agent_Logoff_Permission))
                    Case GetType(MSG_Agent_LineState)
                        Me.HandleMessage(CType(message, MSG_Agent_LineState))
                    Case GetType(MSG_Agent_Channelstate)
                        Me.HandleMessage(CType(message, MSG_Agent_Channelstate))
                    Case GetType(MSG_LoggedinAgents)
                        Me.HandleMessage(CType(message, MSG_LoggedinAgents))
                    Case GetType(MSG_Conversations)
                        Me.HandleMessage(CType(message, MSG_Conversations))
                    Case GetType(MSG_Agent_Language_Change_Allowed)
                        Me.HandleMessage(CType(message, MSG_Agent_Language_Change_Allowed))
                    Case GetType(MSG_Agent_EffectiveLanguages)
                        Me.HandleMessage(CType(message, MSG_Agent_EffectiveLanguages))
                    Case GetType(MSG_Agent_Skill_Change_Allowed)
                        Me.HandleMessage(CType(message, MSG_Agent_Skill_Change_Allowed))
                    Case GetType(MSG_Agent_EffectiveSkills)
                        Me.HandleMessage(CType(message, MSG_Agent_EffectiveSkills))
                    Case GetType(MSG_Agent_ControlLayouts)
                        ' Control layouts also receive localOnly.
                        Me.HandleMessage(CType(message, MSG_Agent_ControlLayouts), localOnly)
                    Case GetType(MSG_CloseChat)
                        Me.HandleMessage(CType(message, MSG_CloseChat))
                    Case GetType(MSG_CloseManagerChat)
                        Me.HandleMessage(CType(message, MSG_CloseManagerChat))
                    Case GetType(MSG_CloseSupervisorChat)
                        Me.HandleMessage(CType(message, MSG_CloseSupervisorChat))
                    Case GetType(MSG_SendManagerChatMessage)
                        Me.HandleMessage(CType(message, MSG_SendManagerChatMessage))
                    Case GetType(MSG_SendSupervisorChatMessage)
                        Me.HandleMessage(CType(message, MSG_SendSupervisorChatMessage))
                    Case GetType(wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage)
                        Me.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage))
                    Case GetType(wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage)
                        Me.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage))
                    Case GetType(wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage)
                        Me.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage))
                    Case GetType(wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage)
                        Me.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage))
                    Case GetType(wellevex.Tickets.Messages.MSG_GetMimeMessage)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_GetMimeMessage))
                    Case GetType(MSG_Change_ConversationID)
                        Me.HandleMessage(CType(message, MSG_Change_ConversationID))
                    Case GetType(MSG_Agent_AssignConversationToLine)
                        Me.HandleMessage(CType(message, MSG_Agent_AssignConversationToLine))
                    Case GetType(MSG_Conversation_RequestMailFaxRecipients)
                        Me.HandleMessage(CType(message, MSG_Conversation_RequestMailFaxRecipients))
                    Case GetType(MSG_Conversation_RetrySendInboundMailFaxAnswerWithChangedRecipients)
                        Me.HandleMessage(CType(message, MSG_Conversation_RetrySendInboundMailFaxAnswerWithChangedRecipients))
                    Case GetType(MSG_Conversation_RetrySendOutboundMailFaxWithChangedRecipients)
                        Me.HandleMessage(CType(message, MSG_Conversation_RetrySendOutboundMailFaxWithChangedRecipients))
                    Case GetType(wellevex.Tickets.Messages.MSG_Request_ConversationContent)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_Request_ConversationContent))
                    Case GetType(wellevex.Tickets.Messages.MSG_Request_CorrespondingConversationContent)
                        Me.HandleMessage(CType(message, wellevex.Tickets.Messages.MSG_Request_CorrespondingConversationContent))
                    Case GetType(MSG_Save_ReportDesign)
                        ' Saving a report design is the single case sent to GlobalMessageHandlers,
                        ' and it too carries localOnly.
                        GlobalMessageHandlers.HandleMessage(CType(message, MSG_Save_ReportDesign), localOnly)
                    Case Else
                        ' Unrecognised types are only traced by their type. Nothing is raised, and
                        ' the return value is Nothing as for handled messages, so the sender
                        ' cannot tell the message was dropped.
                        Trace.Info("Unknown Message ", message.GetType)
                End Select
                ' Logged for handled and unknown messages alike, with the time the dispatch took.
                Trace.Info("Message ", message, " was handled in ", sw.Elapsed)
            Else
                Trace.Info("Empty Message")
            End If
        Catch ex As Exception
            ' The exception is swallowed after tracing. Any partial work the handler did before
            ' throwing is not undone here.
            Trace.Error(ex)
        End Try

        ' Callers always receive Nothing, so no handler's outcome is reported through this return
        ' value.
        Return Nothing
    End Function

    ''' <summary>
    ''' The agent rejected a conversation offered to it: the conversation records the rejection
    ''' and the agent's rejection count (with its no-pick pause/logout threshold) rises. It leaves
    ''' the agent and its channel (the distribution leaves it alone meanwhile, as in Park); closed
    ''' unanswered, it ends.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_RejectConversation)
        Try
            Dim conversation As Conversation = Nothing
            ' The GUID is checked first so the registry lookup never runs with a null key. If the
            ' conversation is not registered, the handler does nothing: no trace, no counter
            ' change and no distribution run.
            If Message.GUID IsNot Nothing AndAlso ConversationAdminTasks.Conversations.TryGetValue(Message.GUID, conversation) Then
                Trace.Info("Conversation ", conversation, " rejected: ", Message.RejectReason)
                ' The distribution flag exists only on InboundConversation. For any other kind of
                ' conversation, inbound stays Nothing and no flag is touched.
                Dim inbound = TryCast(conversation, InboundConversation)
                ' Set before the channel, state and agent are changed, and cleared again just
                ' before distribution is triggered explicitly below.
                If inbound IsNot Nothing Then inbound.DistributionSuspended = True
                ' The channel is looked up from the inbound conversation, which is Nothing for
                ' other kinds. If no channel is found, the channel step is skipped.
                Dim channel As Channel = GetChannelWithInboundConversation(inbound)
                ' The channel's Inactive state and the conversation's Rejected state both use
                ' RejectTime from the message, so their timestamps match the rejection itself
                ' rather than the time the server processed it.
                If channel IsNot Nothing Then channel.SetState(VellaTo.SwyxWareRelated.ChannelState.Inactive, Message.RejectTime)
                ' SetState runs while the conversation still points to this agent; the link is
                ' cleared only afterwards.
                conversation.SetState(ConversationState.Rejected, Message.RejectTime)
                ' The counter rises once per rejection for every reason, including
                ' CloseUnanswered.
                RejectedConversations += 1
                ' With the agent cleared, the conversation has no owner when distribution runs
                ' below.
                conversation.Agent = Nothing
                ' Example: a reject with reason CloseUnanswered ends the conversation here through
                ' Unregister. Any other reason leaves it registered, in Rejected state and without
                ' an agent, for the distribution run below.
                If Message.RejectReason = RejectReason.CloseUnanswered Then
                    ' A mail or fax closed as answered is marked answered in its ticket, so it is not picked up again.
                    If conversation.IsEmail Or conversation.IsFax Then CType(conversation, EMailBase).setMessageAsAnswered()
                    ' Unregister is given the CloseAsAnsweredByAgent reason for this close.
                    conversation.Unregister(wellevex.UnregisterReason.CloseAsAnsweredByAgent)
                End If
                ' Cleared on both paths, after a close and after a plain reject, once all changes
                ' to the conversation are done.
                If inbound IsNot Nothing Then inbound.DistributionSuspended = False
                ' Starts a distribution pass right away, so waiting conversations, including this
                ' one if it is still registered, are considered again without waiting for another
                ' trigger.
                InboundConversationDistribution.DistributeConversations()
            End If
        Catch ex As Exception
            ' As in Handle_Message, failures are traced and not rethrown.
            Trace.Error(ex)
        End Try
    End Sub

End Class
