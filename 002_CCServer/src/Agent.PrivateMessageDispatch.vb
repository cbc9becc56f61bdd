' Routes each message delivered to an agent to the code that acts on it, choosing the branch by
' the message's exact runtime type. Light work and lookups run inline. Most state-changing work
' (rejects, time extensions, classification, PBX changes, activity assignment, quick picks) is
' wrapped in a closure and queued on TaskQueueV2, labelled with this agent's delegateLabel plus a
' per-message task name, so it runs after this method returns and each closure traces its own
' errors. A conversation pick can end in a dial request through the PBX hook that matches
' LoggedOnPBX. Chat messages are resolved against ManagedByAdmins, ManagedByAgents and the
' ActiveAgents and ActiveAdmins maps.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraScheduler
Imports wellevex.Collections
Imports wellevex.Messaging
Imports VellaTo.AgentMessaging
Imports VellaTo.ChatMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports System.Threading
Imports RentaRen

Partial Public Class Agent
    Inherits Struct_Agent
    Implements wellevex.Messaging.IHandleMessage


    ''' <summary>
    ''' Select Case on a Type compares by equality, so a message whose class derives from a listed
    ''' type goes to Case Else and is only traced as unknown. The outer Try covers only the
    ''' synchronous part of each case, which is why the queued closures carry their own Try blocks.
    ''' </summary>
    Private Sub HandleMessage(ByVal message As MessageBase)
        Try
            Select Case message.GetType
                Case GetType(MSG_Agent_PickConversation)
                    Dim newMessage As MSG_Agent_PickConversation = message
                    ' Document conversations are looked up through DocumentConversationAdminTasks
                    ' and every other type through ConversationAdminTasks. ifUUIDTryParse applies
                    ' the lookup to the message GUID, and a Nothing result means no conversation
                    ' was found.
                    Select Case newMessage.ConversationType
                        Case VellaTo.ConversationType.Document
                            Dim documentConversation = ifUUIDTryParse(Of DocumentConversation)(newMessage.GUID, AddressOf DocumentConversationAdminTasks.GetDocumentConversationWithGUID)
                            ' When no conversation matches, nothing is picked. The trace names the
                            ' agent channel if the client sent one, otherwise the unmatched GUID.
                            If documentConversation Is Nothing Then
                                If newMessage.AgentChannelID = "" Then
                                    GlobalElements.AgentMapTrace.Info({Me.ID, " Request to pick conversation ", newMessage.GUID, " but ConversationID unknown"})
                                Else
                                    GlobalElements.AgentMapTrace.Info({Me.ID, " Request to pick conversation with ID ", newMessage.AgentChannelID})
                                End If
                            Else
                                GlobalElements.AgentMapTrace.Info({Me.ID, " Request to pick conversation with ID ", documentConversation.ID})
                                documentConversation.PickByAgent(Me)
                                ' PickReason is read after PickByAgent, so it reflects the outcome
                                ' of this pick. Only OnUser and OnAgent lead to a dial, and for
                                ' documents only on DialRelay and without a conversation ID.
                                If documentConversation.PickReason = PickReason.OnUser OrElse documentConversation.PickReason = PickReason.OnAgent Then
                                    If LoggedOnPBX = "DialRelay" Then CallHook.SendCall(newMessage.AgentChannelID, False)
                                End If
                            End If
                        Case Else
                            Dim conversation = ifUUIDTryParse(Of Conversation)(newMessage.GUID, AddressOf ConversationAdminTasks.GetConversationWithID)
                            If conversation Is Nothing Then
                                If newMessage.AgentChannelID = "" Then
                                    GlobalElements.AgentMapTrace.Info({Me.ID, " Request to pick conversation ", newMessage.GUID, " but ConversationID unknown"})
                                Else
                                    GlobalElements.AgentMapTrace.Info({Me.ID, " Request to pick conversation with ID ", newMessage.AgentChannelID})
                                End If
                            Else
                                GlobalElements.AgentMapTrace.Info({Me.ID, " Request to pick conversation with ID ", conversation.ID})
                                conversation.PickByAgent(Me)
                                ' This is the same flow as for documents, but the dial also
                                ' carries the conversation: DialRelay gets its ID and Swyx gets
                                ' the whole object. Any other LoggedOnPBX value places no call.
                                If conversation.PickReason = PickReason.OnUser OrElse conversation.PickReason = PickReason.OnAgent Then
                                    Select Case LoggedOnPBX
                                        Case "DialRelay"
                                            CallHook.SendCall(newMessage.AgentChannelID, False, conversation.ID)
                                        Case "Swyx"
                                            SwyxWareHook.Call(Me, newMessage.AgentChannelID, conversation)
                                    End Select
                                End If
                            End If
                    End Select
                Case GetType(MSG_Agent_StartPreviewDialerCallX)
                    Dim newMessage As MSG_Agent_StartPreviewDialerCallX = message
                    ' With UnifiedWork off, the request is dropped without a trace. With it on,
                    ' the message is turned into a Scheduled MSG_Agent_StartPreviewDialerCall
                    ' carrying the contact. That message is handed back to this agent's
                    ' HandleMessage through the async task provider with AddMode.Always.
                    If GlobalFeatures.UnifiedWork = GlobalFeatures.FeatureStates.Is_On Then
                        Dim init As New MSG_Agent_StartPreviewDialerCall(Me.ID, newMessage.PreviewID, enumDialType.Scheduled)
                        init.Contact = newMessage.ContactID
                        Dim label = "MSG_Agent_StartPreviewDialerCall_Agent_task"
                        ' Copying Me and the new message into locals gives the lambda fixed
                        ' references to capture.
                        Dim agent = Me
                        Dim handleMessage_St = init
                        Dim handleMessage = Sub() agent.HandleMessage(handleMessage_St)
                        wellevex.AsyncTasksProvider.EnqueueAsync(init, label, handleMessage, Nothing, wellevex.AsyncTasksProvider.AddMode.Always)
                    End If
                ' Outbound starts run directly on the calling thread, not through TaskQueueV2.
                Case GetType(MSG_Agent_StartOutboundConversation)
                    Dim newMessage As MSG_Agent_StartOutboundConversation = message
                    Me.StartOutboundConversation(newMessage)
                Case GetType(MSG_Agent_RejectConversation)
                    Dim newMessage As MSG_Agent_RejectConversation = message
                    ' The conversation is looked up by GUID among inbound conversations only. An
                    ' unknown GUID, or a RejectReason not tested below, leaves everything
                    ' unchanged.
                    TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_Agent_RejectConversation_task"}, Sub()
                        Try
                            Dim conversation = InboundConversationAdminTasks.GetConversationWithGUID(newMessage.GUID)
                            If Not conversation Is Nothing Then
                                Dim theCall As Channel
                                theCall = GetChannelWithConversation(conversation)
                                ' Abort resets both this conversation's DispatchToAgentCount and
                                ' the agent's RejectedConversations to zero before unregistering
                                ' with Aborted.
                                If newMessage.RejectReason = RejectReason.Abort Then
                                    conversation.DispatchToAgentCount = 0
                                    RejectedConversations = 0
                                    conversation.Unregister(UnregisterReason.Aborted)
                                ElseIf newMessage.RejectReason = RejectReason.ReadyButsomething Then
                                    ' The channel is forced to NotReady only when the conversation
                                    ' is not itself a call. The conversation is then unregistered
                                    ' with SameState.
                                    If Not theCall Is Nothing AndAlso Not conversation.IsCall Then theCall.SetState(ChannelState.NotReady, newMessage.RejectTime)
                                    conversation.Unregister(UnregisterReason.SameState)
                                ElseIf newMessage.RejectReason = RejectReason.LockedAgent Or newMessage.RejectReason = RejectReason.LockedConversation Then
                                    ' A locked reject of any type other than Task or OutOfSession
                                    ' moves the conversation to OnLine and back to Waiting, both
                                    ' stamped with RejectTime. For a non-call it also moves the
                                    ' channel to NotReady and then Wrap, and it counts the reject
                                    ' against the agent.
                                    If conversation.ConversationType <> VellaTo.ConversationType.Task AndAlso
                                       conversation.ConversationType <> VellaTo.ConversationType.OutOfSession Then
                                        conversation.SetState(ConversationState.OnLine, newMessage.RejectTime)
                                        If Not theCall Is Nothing AndAlso Not conversation.IsCall Then
                                            theCall.SetState(ChannelState.NotReady, newMessage.RejectTime)
                                            theCall.SetState(ChannelState.Wrap, newMessage.RejectTime)
                                        End If
                                        RejectedConversations += 1
                                        conversation.SetState(CType(ConversationState.Waiting, ConversationState), newMessage.RejectTime)
                                        ' A rejected chat also clears the agent's Marked flag
                                        ' before redistribution.
                                        If conversation.ConversationType = VellaTo.ConversationType.Chat Then Marked = False
                                        ' we need to try to distribute again since we spoiled it before
                                        InboundConversationDistribution.DistributeConversations()
                                    Else
                                        ' This branch is reached only for Task and OutOfSession
                                        ' conversations. Here a non-call channel goes only to
                                        ' NotReady, without Wrap.
                                        conversation.SetState(ConversationState.OnLine, newMessage.RejectTime)
                                        If Not theCall Is Nothing AndAlso Not conversation.IsCall Then theCall.SetState(ChannelState.NotReady, newMessage.RejectTime)
                                        RejectedConversations += 1
                                        Select Case conversation.ConversationType
                                            Case VellaTo.ConversationType.Task, VellaTo.ConversationType.OutOfSession
                                                ' For example, a count of 1 drops back to 0, so this
                                                ' agent's dispatch is no longer counted for the
                                                ' task.
                                                conversation.DispatchToAgentCount -= 1 ' We just rejected that thing from us
                                                Marked = False ' we might be marked for reservation and tasks should not be reserved....
                                                conversation.SetState(CType(ConversationState.Waiting, ConversationState), newMessage.RejectTime)
                                                Trace.Info("LastStateChangeDuration: ", LastStateChangeTimeSpan)
                                                ' we need to do a rediscovery right now, otherwise we will do it on next loop run
                                                InboundConversationDistribution.DistributeConversations()
                                            Case VellaTo.ConversationType.Preview
                                                Dim previewDialerSession = conversation.Campaign.PreviewDialerSessions.Values.Where(Function(C) C.PhoneCall Is conversation).FirstOrDefault
                                                If Not previewDialerSession Is Nothing Then
                                                    previewDialerSession.UpdateContact()
                                                End If
                                                conversation.Unregister(UnregisterReason.Rejected)
                                            Case Else
                                                conversation.Unregister(UnregisterReason.Rejected)
                                        End Select
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            ' The CallBackReminder, SupervisorChatStarted and SendAvailableActivities cases, and
            ' the Mail branch of SendMessage, do nothing. Matching them still keeps these messages
            ' out of the Unknown Message trace in Case Else.
            Case GetType(MSG_Agent_CallBackReminder)
                ' CallBack requires an State above assigned....

            Case GetType(MSG_Agent_ExtendConversationTime)
                Dim newMessage As MSG_Agent_ExtendConversationTime = message
                TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_Agent_ExtendConversationTime_task"}, Sub()
                    Try
                        ' The extension is applied by conversation GUID inside the queued task,
                        ' and any error is traced there.
                        ExtendMaxCallTime(newMessage.GUID, newMessage.ExtendBy)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)

            Case GetType(MSG_Agent_ClassifyConversation)
                Dim newMessage As MSG_Agent_ClassifyConversation = message
                TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_Agent_ClassifyConversation_task"}, Sub()
                    Try
                        ' The classification from the message is applied to the conversation named
                        ' by the GUID, inside the queued task.
                        SetClassificationOnCall(newMessage.Classification, newMessage.GUID)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)

            Case GetType(MSG_Agent_SendMessage)
                Dim newMessage As MSG_Agent_SendMessage = DirectCast(message, MSG_Agent_SendMessage)
                Select Case newMessage.Activity.Type
                    Case Activities.Mail
                        ' only replys are handled by scheduler

                End Select
            Case GetType(MSG_Agent_SendCall)
                Dim newMessage As MSG_Agent_SendCall = DirectCast(message, MSG_Agent_SendCall)
                ' A dial is sent only when the project's skill language value is one of the three
                ' listed, the campaign direction is Outbound or Preview, and the agent is on
                ' DialRelay. The activity ID travels with the call.
                Select Case newMessage.Project.Skill.Language.Value
                    Case "segovia", "aze", "aze_af_ghs"
                        If newMessage.Campaign.Direction = enumCallDirection.Outbound OrElse newMessage.Campaign.Direction = enumCallDirection.Preview Then
                            If LoggedOnPBX = "DialRelay" Then CallHook.SendCall(newMessage.Callee, False, newMessage.Activity.ID)
                        End If
                End Select

            Case GetType(MSG_SendAvailableActivities)
                Dim newMessage As MSG_SendAvailableActivities = message
                'moved to processing

            Case GetType(MSG_Agent_LogonPBX_Changed)
                Dim newMessage As MSG_Agent_LogonPBX_Changed = message
                TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_Agent_LogonPBX_Changed_task"}, Sub()
                    Try
                        ' The PBX switch is queued like the other state changes and uses the PBX
                        ' name carried by the message.
                        ChangeLoggedinPBX(newMessage.PBX)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)


            Case GetType(MSG_CloseManagerChat)
                Dim newMessage As MSG_CloseManagerChat = message
                ' Both branches do the same lookup, so whichever party closed the chat, this agent
                ' is removed from the chat of the manager named in the message. Nothing happens if
                ' that manager is not in ManagedByAdmins.
                If Me.ID = newMessage.Sender Then
                    Dim chatManager As Administration = ManagedByAdmins.Where(Function(MGR) MGR.ID = newMessage.Manager).FirstOrDefault
                    If Not chatManager Is Nothing Then
                        chatManager.RemoveChatAgent(Me)
                    End If
                Else
                    Dim chatManager As Administration = ManagedByAdmins.Where(Function(MGR) MGR.ID = newMessage.Manager).FirstOrDefault
                    If Not chatManager Is Nothing Then
                        chatManager.RemoveChatAgent(Me)
                    End If
                End If

            Case GetType(MSG_CloseSupervisorChat)
                Dim newMessage As MSG_CloseSupervisorChat = message
                ' When this agent closed the chat, the partner is found by the Supervisor field;
                ' when the other side closed it, by Sender. Either way, the partner found in
                ' ManagedByAgents drops this agent's Supervised chat, and nothing happens if no
                ' partner is found.
                If Me.ID = newMessage.Sender Then
                    Dim chatAgent As Agent = ManagedByAgents.Where(Function(AG) AG.ID = newMessage.Supervisor).FirstOrDefault
                    If Not chatAgent Is Nothing Then
                        chatAgent.RemoveNotifyChatAgent(Me, VellaTo.GeneralEnums.MCCChatType.Supervised)
                    End If
                Else
                    Dim chatAgent As Agent = ManagedByAgents.Where(Function(AG) AG.ID = newMessage.Sender).FirstOrDefault
                    If Not chatAgent Is Nothing Then
                        chatAgent.RemoveNotifyChatAgent(Me, VellaTo.GeneralEnums.MCCChatType.Supervised)
                    End If
                End If

            Case GetType(MSG_SendManagerChatMessage)
                Dim newMessage As MSG_SendManagerChatMessage = message
                ' The manager is searched only among ManagedByAdmins, by the message's Manager ID,
                ' and receives the whole message.
                Dim MGR As Administration = ManagedByAdmins.Where(Function(AG) AG.ID = newMessage.Manager).FirstOrDefault
                ' sender is always supervised / One2One
                MGR.SendChatMessage(newMessage)

                ' agent may have another supervisor aswell?
            Case GetType(MSG_SendSupervisorChatMessage)
                Dim newMessage As MSG_SendSupervisorChatMessage = message
                ' The supervisor is searched only among ManagedByAgents, by the Supervisor ID, and
                ' receives the whole message.
                Dim chatAgent As Agent = ManagedByAgents.Where(Function(AG) AG.ID = newMessage.Supervisor).FirstOrDefault
                chatAgent.SendChatMessage(newMessage)

            Case GetType(MSG_StartSupervisorChat)
                Dim newMessage As MSG_StartSupervisorChat = message
                ' When this agent sent the request, a supervised chat is started towards the
                ' second party. When this agent is the second party of a OneOnOne request, a
                ' one-on-one chat is opened back to the sender. Any other combination is ignored.
                If Me.ID = newMessage.SenderID Then
                    'agent can only start supervised chats
                    Dim chatAgent As Agent = ActiveAgents.Values.Where(Function(AG) AG.ID = newMessage.SecondPartyID).FirstOrDefault
                    If Not chatAgent Is Nothing Then
                        StartSupervisiorChatToAgent(chatAgent)
                    End If
                ElseIf Me.ID = newMessage.SecondPartyID AndAlso newMessage.ChatType = MCCChatType.OneOnOne Then
                    Dim chatAgent As Agent = ActiveAgents.Values.Where(Function(AG) AG.ID = newMessage.SenderID).FirstOrDefault
                    StartOneOnOneToAgent(chatAgent)
                End If

            Case GetType(MSG_SupervisorChatStarted)


            Case GetType(MSG_StartManagerChat)
                Dim newMessage As MSG_StartManagerChat = message
                ' Unlike the close and send cases, the manager is searched among all ActiveAdmins,
                ' not only those managing this agent.
                Dim chatManager As Administration = ActiveAdmins.Values.Where(Function(AG) AG.ID = newMessage.Manager).FirstOrDefault
                StartManagerChatToAgent(chatManager)

            Case GetType(MSG_AssignEMailActivity)
                Dim newMessage As MSG_AssignEMailActivity = message
                ' Assignment runs queued, with this agent as assignee and the assignment type
                ' taken from the message. The chat and cancel cases below follow the same pattern.
                TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_AssignEMailActivity_task"},
                                 Sub() newMessage.Activity.Assign(Me, newMessage.Type)
                                 )


            Case GetType(MSG_AssignChatActivity)
                Dim newMessage As MSG_AssignChatActivity = message
                TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_AssignChatActivity_task"},
                                      Sub() newMessage.Activity.Assign(Me, newMessage.Type)
                                      )

            Case GetType(MSG_Agent_CancelActivityAssignment)
                Dim newMessage As MSG_Agent_CancelActivityAssignment = message
                TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_Agent_CancelActivityAssignment_task"},
                 Sub() newMessage.Activity.Unassign()
                 )

                Case GetType(MSG_AvayaCallStateChanged)
                    Dim msg As MSG_AvayaCallStateChanged = message
                    ' Avaya state updates bypass TaskQueueV2 and start a new thread for each
                    ' message, running UpdateAvayaState.
                    Dim t = New Thread(AddressOf UpdateAvayaState)
                    t.Start()
                Case GetType(MSG_Conversation_QuickPick)
                    Dim newMessage As MSG_Conversation_QuickPick = message
                    ' A quick pick runs queued and takes only the conversation GUID. Errors are
                    ' traced inside the task.
                    TaskQueueV2.Enqueue({CType(delegateLabel, String), "MSG_Agent_QuickPick_task"}, Sub()
                        Try
                            QuickPick(newMessage.GUID)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)


                Case GetType(MSG_CancelMarked)
                    Dim newMessage As MSG_CancelMarked = message
                    ' Nothing happens only when the agent is not marked and CancelMarkedTill is
                    ' still in the future; every other case calls Unmark(False). For example,
                    ' Marked True unmarks regardless of the time, while Marked False with
                    ' CancelMarkedTill ten seconds ahead changes nothing.
                    If Not Marked AndAlso newMessage.CancelMarkedTill > wellevex.ServerTime.Now Then
                    Else
                        Unmark(False)
                    End If

            Case Else
                ' Only the type name is traced, and the message is otherwise dropped.
                Trace.Info("Unknown Message ", message.GetType)
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub


End Class
