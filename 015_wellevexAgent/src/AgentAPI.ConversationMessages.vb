' Applies incoming conversation and agent messages to this client's own agent and raises
' agent-specific events for them, alongside two requests for activity and wrap-up permission. Most
' handlers call the base handler first, which updates the shared Conversations store, then read
' the conversation back. They raise an event only if the conversation belongs to Agent, or in some
' cases was previously held by Agent. Several handlers capture a value before the base handler
' runs, so their events can report both the old and the new value. Exceptions thrown by event
' subscribers are caught and written to Trace rather than passed back to the message dispatcher.
Imports wellevex.Messaging.Mappings
Imports wellevex.Client

Imports VellaTo.AgentMessaging
Imports VellaTo.CallMessaging
Imports VellaTo.ChatMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.MessagingParameters
Imports VellaTo.EmailMessaging
Imports VellaTo.SwyxWareRelated

Partial Public Class AgentAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Sends an activity permission request with no fields set; the reply comes back through the
    ''' MSG_Agent_Activity_Permission handler below.
    ''' </summary>
    Public Sub Request_Activity_Permission()
        Dim Request As New MSG_Agent_Activity_Permission
        MyBase.SendMessage(Request)
    End Sub

    ''' <summary>
    ''' Sends at most one request while wrapupRequested is true, so repeated calls are dropped until
    ''' something else resets the flag. The request carries this client's ID rather than a value
    ''' read from the Agent argument.
    ''' </summary>
    Public Sub Request_Wrapup_Permission(ByVal Agent As Struct_Agent)
        If Not wrapupRequested Then
            wrapupRequested = True
            Dim Request As New MSG_Agent_Wrapup_Permission With {.AgentID = ID}
            MyBase.SendMessage(Request)
        End If
    End Sub

#Region " Handle Incoming Messages "
    ''' <summary>
    ''' Not passed to the base handler. The event is raised before activityRequested is touched, so
    ''' subscribers still see the flag as it was.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Activity_Permission)
        Try
            RaiseEvent my_AgentActivityPermissionReceived(Me, New AgentActivityPermissionEventArgs() With {.Agent = Agent, .ConstraintReason = Message.ConstraintReason, .ActivityType = Message.ActivityType})

            ' Only a nonzero Permission clears activityRequested; a zero value leaves it
            ' unchanged.
            If Message.ConstraintReason.Permission <> 0 Then activityRequested = False
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base handler runs first, and the event carries the element from the message itself
    ''' rather than one read back from the conversation.
    ''' </summary>
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_AddConversationAttachedData)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing OrElse Not (C.Agent = Agent) Then
            Return
        End If
        Try
            RaiseEvent my_ConversationAttachedDataElementAdded(Me, New ConversationAttachedDataElementAddEventArgs With {.Element = Message.Data, .Conversation = C})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' The element is read before the base handler runs, so the event can still report the element
    ''' being removed. Elem stays Nothing if the conversation, its attached data or the key is
    ''' absent, and the event is still raised with a Nothing element.
    ''' </summary>
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_ConversationAttachedData_RemoveKey)
        Dim Conversation = Conversations.TryGetValue(Message.GUID)

        Dim Elem As ContactDataElement = Nothing
        If Not Conversation Is Nothing AndAlso Not Conversation.AttachedData Is Nothing AndAlso Conversation.AttachedData.ContainsKey(Message.Key) Then
            Elem = Conversation.AttachedData.DataElement(Message.Key)
        End If

        MyBase.HandleMessage(Message)
        If Conversation Is Nothing OrElse Not (Conversation.Agent = Agent) Then Return
        Try
            RaiseEvent my_ConversationAttachedDataElementRemoved(Me, New ConversationAttachedDataElementRemoveEventArgs() With {.Conversation = Conversation, .Element = Elem})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Change_ConversationID)
        ' If the GUID is not yet known, the null-conditional gives Nothing, and the later lookup
        ' returns before any event is raised.
        Dim PreviousContactID = Conversations.TryGetValue(Message.GUID)?.ConversationID
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' PreviousContactID is read from the conversation before the base handler has run.
            RaiseEvent my_ConversationContactIDChanged(Me, New ConversationContactIDEventArgs() With {.Conversation = C, .PreviousContactID = PreviousContactID, .ContactID = Message.NewConversationID})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_PBX)
        Dim Conversation = Conversations.TryGetValue(Message.GUID)
        ' E is built only when the conversation already existed before the base handler ran. The
        ' check on Conversation below uses that same earlier lookup, so E is never Nothing when
        ' PBXClusterMember is set on it.
        Dim E As ConversationPBXClusterMemberEventArgs = Nothing
        If Not Conversation Is Nothing Then
            E = New ConversationPBXClusterMemberEventArgs With {.Conversation = Conversation, .PreviousPBXClusterMember = Conversation.PBXClusterMember}
        End If

        ' Between this call and the next line, Conversation.PBXClusterMember is expected to hold
        ' the new value, while E already holds the old one.
        MyBase.HandleMessage(Message)
        If Conversation Is Nothing Then Return
        If Not (Conversation.Agent = Agent) Then Return
        E.PBXClusterMember = Conversation.PBXClusterMember
        Try
            RaiseEvent my_ConversationPBXClusterMemberChanged(Me, E)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_ConversationType)
        Dim Conversation = Conversations.TryGetValue(Message.GUID)
        Dim E As ConversationTypeEventArgs = Nothing
        If Not Conversation Is Nothing Then
            ' Same pattern as the PBX handler: the old type is copied now, and the new type is
            ' filled in after the base handler has applied the message.
            E = New ConversationTypeEventArgs With {.Conversation = Conversation, .PreviousType = Conversation.ConversationType}
        End If

        MyBase.HandleMessage(Message)
        If Conversation Is Nothing Then Return
        If Not (Conversation.Agent = Agent) Then Return
        E.Type = Conversation.ConversationType
        Try
            RaiseEvent my_ConversationTypeChanged(Me, E)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_StartTime)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' StartTime is read from the conversation after the base handler has applied the
            ' message, not from the message itself.
            RaiseEvent my_ConversationStartTimeChanged(Me, New ConversationStartTimeEventArgs() With {.Conversation = C, .StartTime = C.StartTime})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_QueueTime)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' As with start time, the event reports the stored QueueTime after the base update.
            RaiseEvent my_ConversationQueueTimeChanged(Me, New ConversationQueueTimeEventArgs() With {.Conversation = C, .QueueTime = C.QueueTime})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Not passed to the base handler. Sender is converted with CStr to fill Peer, and Agent is
    ''' this client's agent, not the sender.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As MSG_SendSupervisorChatMessage)
        Try
            RaiseEvent my_AgentInternalChatMessageReceived(Me, New AgentInternalChatMessageEventArgs() With {.Agent = Agent, .Message = Message.Message, .Peer = CStr(Message.Sender)})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Position)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' Position comes from the conversation after the base handler has updated it.
            RaiseEvent my_ConversationPositionChanged(Me, New ConversationPositionEventArgs() With {.Conversation = C, .Position = C.Position})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_ConversationClass)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            RaiseEvent my_ConversationContactClassChanged(Me, New ConversationContactClassEventArgs() With {.Conversation = C, .[Class] = C.ConversationClass})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Agent)
        Dim C As Struct_Conversation

        ' When the conversation is assigned to another agent, its entry in
        ' CommentedCorrespondingMimeMessages is dropped before the base handler applies the new
        ' owner.
        If Message.AgentID <> Agent.ID Then CommentedCorrespondingMimeMessages.TryRemove(Message.GUID, Nothing)

        MyBase.HandleMessage(Message)
        C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        ' Both the new and the previous owner pass this check, so an agent losing the conversation
        ' also gets the event. In that case the event's Agent field is the new owner.
        If Not (C.Agent = Agent OrElse C.PreviousAgent = Agent) Then Return
        Try
            RaiseEvent my_ConversationAgentChanged(Me, New ConversationAgentEventArgs() With {.Conversation = C, .Agent = C.Agent})

            ' The visibility flag is recomputed after the event is raised. If a subscriber throws,
            ' this step is skipped for that message.
            C.MatchesLocalVisibilityFilter = ShowConversation(C)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_VIPClass)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' VIPClass is read after the base update.
            RaiseEvent my_ConversationVIPClassChanged(Me, New ConversationVIPClassEventArgs() With {.Conversation = C, .[Class] = C.VIPClass})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Sender)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' Sender reflects the stored value after the base handler has run.
            RaiseEvent my_ConversationSenderChanged(Me, New ConversationSenderEventArgs() With {.Conversation = C, .Sender = C.Sender})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Recipient)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        If Not (C.Agent = Agent) Then Return
        Try
            ' Recipient reflects the stored value after the base handler has run.
            RaiseEvent my_ConversationRecipientChanged(Me, New ConversationRecipientEventArgs() With {.Conversation = C, .Recipient = C.Recipient})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Unregister)
        ' A null or empty GUID skips everything, including the base handler.
        If Not String.IsNullOrEmpty(Message.GUID) Then

            CommentedCorrespondingMimeMessages.TryRemove(Message.GUID, Nothing)
            ' C is captured before the base handler runs, so the event still has the conversation
            ' object whatever the base does with the store. The previous owner is also notified.
            Dim C = Conversations.TryGetValue(Message.GUID)

            MyBase.HandleMessage(Message)
            If C Is Nothing Then Return
            If Not (C.Agent = Agent OrElse C.PreviousAgent = Agent) Then Return
            Try
                RaiseEvent my_ConversationUnregistered(Me, New ConversationEventArgs() With {.Conversation = C})
            Catch ex As Exception
                Trace.[Error](ex)
            End Try

        End If
    End Sub
    Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_PickedBy)
        MyBase.HandleMessage(Message)
        Dim C = Conversations.TryGetValue(Message.GUID)
        If C Is Nothing Then Return
        ' Compares by reference with Is, unlike the other handlers, so only the agent that
        ' quick-picked the conversation gets the event.
        If Not (C.QuickPickedBy Is Agent) Then Return
        Try
            RaiseEvent my_ConversationQuickPicked(Me, New ConversationQuickPickEventArgs() With {.Conversation = C, .PickingAgent = C.QuickPickedBy})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal message As MSG_Conversation_Register2)
        MyBase.HandleMessage(message)
        Dim conversation = Conversations.TryGetValue(message.Conversation.ID)
        If Not conversation Is Nothing Then
            ' The filter is updated for every registered conversation, before the ownership check,
            ' so conversations of other agents are filtered too.
            Update_Conversation_Filter(conversation)
            If Not (conversation.Agent = Agent) Then Return
            ' Separate Try blocks mean a failing Registered subscriber does not stop the
            ' SkillChanged event.
            Try
                RaiseEvent my_ConversationRegistered(Me, New ConversationEventArgs() With {.Conversation = conversation})
            Catch ex As Exception
                Trace.[Error](ex)
            End Try
            Try
                ' PreviousSkill is Nothing because a newly registered conversation has no earlier
                ' skill to report.
                RaiseEvent my_ConversationSkillChanged(Me, New ConversationSkillChangedEventArgs() With {.Conversation = conversation, .PreviousSkill = Nothing, .Skill = conversation.Skill})
            Catch ex As Exception
                Trace.[Error](ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Acts only on preview-dialable calls that have reached Alerting. It calls HookOnLine on the
    ''' first line found in Busy state, and does nothing if no line is Busy. Other states pass
    ''' through the Select Case untouched.
    ''' </summary>
    Private Sub OnConversationStateChanged(ByVal conversation As Struct_Conversation)
        Try
            If (Not conversation Is Nothing AndAlso conversation.IsPreviewDialableCall) Then
                Select Case conversation.State
                    Case ConversationState.Alerting
                        Dim line = PhoneManager.GetLinesInState(ChannelState.Busy).FirstOrDefault
                        If Not line Is Nothing Then
                            line.HookOnLine()
                            Trace.Info("OnConversationStateChanged - Knocking ", conversation.ConversationType, " hook on line ", line.ID, ".")
                        End If
                End Select
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Overloads Sub HandleMessage(ByVal message As MSG_Conversation_State)
        ' The outer Try covers the lookup and the base handler; the inner Try covers the local
        ' handling and the event.
        Try 'CR24853 - we make a test, if there are more exceptions.
            ' The conversation is looked up before the base handler, so it can still be used here
            ' after the state update.
            Dim Conversation = Conversations.TryGetValue(message.GUID)
            MyBase.HandleMessage(message)
            If Conversation Is Nothing Then Return


            ' The owner always passes. The previous owner passes only for message states 0, -1 and
            ' 2000; any other state for a former owner returns here.
            If Conversation.Agent = Agent OrElse ((message.State = 0 OrElse message.State = -1 OrElse message.State = 2000) AndAlso Conversation.PreviousAgent = Agent) Then

            Else
                Return
            End If
            Try
                ' The local line handling runs before subscribers see the state change. An
                ' exception in it also skips the event.
                OnConversationStateChanged(Conversation)
                RaiseEvent my_ConversationStateChanged(Me, New ConversationStateChangedEventArgs() With {.Conversation = Conversation, .PreviousState = Conversation.PreviousState, .State = Conversation.State})
                ' Visibility is recomputed only on entering Alerting; other states leave
                ' MatchesLocalVisibilityFilter as it was.
                If Conversation.State = ConversationState.Alerting Then Conversation.MatchesLocalVisibilityFilter = ShowConversation(Conversation)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region


End Class
