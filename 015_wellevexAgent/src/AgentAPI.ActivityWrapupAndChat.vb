' Handles the signed-in agent's activity, wrapup, phone-unavailability, conversation-state and
' internal chat messages, and sends the matching requests. Most incoming handlers first call the
' base ClientAPI handler. They then check that the message concerns this agent, by its ID or by
' the conversation's Agent, and raise an event. Each RaiseEvent sits in a Try, so an exception
' from a subscriber is only traced. The activity and wrapup handlers also copy the agent's state
' into PBX rich presence through PhoneManager when the effective agent profile enables it.
' Permission requests share the activityRequested flag, which only Request_Activity clears.
Imports wellevex.System

Imports wellevex.Base
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated
Imports VellaTo.MessageTargets
Imports VellaTo.CallMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.ChatMessaging
Imports VellaTo.EMailMessaging
Imports System.Timers
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Localization

Partial Public Class AgentAPI
  Inherits ClientAPI

  ''' <summary>
  ''' The event takes activity type, start time and state from Agent after the base handler has run,
  ''' but takes ForceTerminate, MaxActivityTimeAllowed and the release flag from the message itself.
  ''' </summary>
  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Activity)
    MyBase.HandleMessage(Message)

    If Message.AgentID = ID Then

      Try
        RaiseEvent my_AgentActivityChanged(Me, New ActivityEventArgs With {.Agent = Agent, .ActivityType = Agent.ActivityType, .StartTime = Agent.ActivityStartTime,
                                                                    .ForceTerminate = Message.ForceTerminate, .MaxActivityTimeAllowed = Message.MaxActivityTimeAllowed, .AgentReleaseAtActivityToLong = Message.ReleaseAgentAtActivityToLong, .State = Agent.Activity})
      Catch ex As Exception
        Trace.Error(ex)
      End Try

      ' An activity whose type has ID >= 0 sets Available if the type allows calls and Away
      ' otherwise, using the type's name and duration. An activity with no type sets Available
      ' with the localized "Activity" text and zero duration. A type with a negative ID leaves
      ' presence unchanged.
      If Me.Agent.EffectiveAgentProfile.UsePBXRichPresenceOnActivity Then
        If Me.Agent.Activity Then
          If Me.Agent.ActivityType IsNot Nothing AndAlso Me.Agent.ActivityType.ID >= 0 Then
            If Me.Agent.ActivityType.AllowCalls Then
              PhoneManager.SetRichPresence(RichPresenceState.Available, Me.Agent.ActivityType.Name, Me.Agent.ActivityType.DurationTimeSpan)
            Else
              PhoneManager.SetRichPresence(RichPresenceState.Away, Me.Agent.ActivityType.Name, Me.Agent.ActivityType.DurationTimeSpan)
            End If
          ElseIf Me.Agent.ActivityType Is Nothing Then
            PhoneManager.SetRichPresence(RichPresenceState.Available, Localizer.Localize("Activity"), TimeSpan.Zero)
          End If
        Else
          ' Ending an activity resets presence only outside wrapup, so the Away state set for
          ' wrapup is not overwritten.
          If Not Me.Agent.Wrapup Then
            PhoneManager.SetRichPresence(RichPresenceState.Available, String.Empty, TimeSpan.Zero)
          End If
        End If
      End If

      ' If ActivityType is Nothing, the ?. comparison yields Nothing, which If treats as False, so
      ' no error event is raised. The error event does not depend on ActivityState.
      If Message?.ActivityType?.ID = SpecialActivity.AgentError Then
        Try
          RaiseEvent my_AgentErrorReceived(Me, New AgentErrorEventArgs With {.Agent = Me.Agent, .ErrorType = Message.ActivityType.ErrorType})
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If

    End If

  End Sub

  ''' <summary>
  ''' Sends for the agent passed in, which may be another agent, unlike Request_Activity, which
  ''' always uses this client's ID; send errors are traced, not thrown.
  ''' </summary>
  Public Sub Request_Agent_SendActivity(ByVal Agent As Struct_Agent, ByVal Activity As Struct_Activity, ByVal State As Boolean)
    Try
      Dim msgActivity As New MSG_Agent_Activity With {.AgentID = Agent.ID, .ActivityType = Activity, .ActivityState = State}
      MyBase.SendMessage(msgActivity)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Raised for every such message without an agent-ID check; Agent and Activity come straight from
  ''' the message.
  ''' </summary>
  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Request_Activity_Permission)
    Try
      RaiseEvent ActivityPermissionRequested(Me, New ActivityPermissionRequestEventArgs With {.Agent = Message.Agent, .Activity = Message.Activity})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Wrapup)
    MyBase.HandleMessage(Message)

    If Message.AgentID = ID Then

      Try
        ' StartTime and MaxWrapupTime come from the message, not from Agent.
        RaiseEvent my_AgentWrapupChanged(Me, New AgentWrapupEventArgs With {.Agent = Agent, .State = Message.WrapupState, .MaxWrapupTime = Message.MaxWrapupTime, .StartTime = Message.StartTime})
      Catch ex As Exception
        Trace.Error(ex)
      End Try

      ' Presence becomes Available when wrapup ends only if no activity is running, which mirrors
      ' the activity handler so that neither handler clears the other's presence.
      If Me.Agent.EffectiveAgentProfile.UsePBXRichPresenceOnWrapup Then
        If Me.Agent.Wrapup Then
          PhoneManager.SetRichPresence(RichPresenceState.Away, Localizer.Localize("Wrapup"), TimeSpan.Zero)
        ElseIf Not Me.Agent.Activity Then
          PhoneManager.SetRichPresence(RichPresenceState.Available, String.Empty, TimeSpan.Zero)
        End If
      End If
    End If

  End Sub


  Public Sub Request_Agent_SendWrapup(ByVal Agent As Struct_Agent, ByVal State As Boolean)
    Try
      Dim msgWrapup As New MSG_Agent_Wrapup With {.AgentID = Agent.ID, .WrapupState = State}
      MyBase.SendMessage(msgWrapup)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_WrapupDuration)
    MyBase.HandleMessage(Message)

    If Message.AgentID = ID Then
      ' A duration of zero or less leaves the timer untouched, so an earlier countdown keeps
      ' running; the event below is still raised.
      If Message.Duration > TimeSpan.Zero Then
        ' One-shot timer. Stopping it before the new Interval restarts the countdown from now. For
        ' example, a 90-second duration gives an Interval of 90000 ms.
        MaxWrapupTimeTimer.AutoReset = False
        MaxWrapupTimeTimer.Stop()
        MaxWrapupTimeTimer.Interval = Message.Duration.TotalMilliseconds
        MaxWrapupTimeTimer.Start()
      End If
      Try
        ' WrapupUntil is read from Agent, after the base handler has processed this message.
        RaiseEvent my_AgentWrapupDurationReceived(Me, New AgentWrapupDurationEventArgs With {.Agent = Agent, .WrapupUntil = Agent.WrapupUntil})
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End If
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Request_Wrapup_Permission)
    Try
      RaiseEvent WrapupPermissionRequested(Me, New WrapupPermissionRequestEventArgs With {.Agent = Message.Agent})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Only the event is raised here; the wrapup timer is not stopped by this handler.
  ''' </summary>
  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_TerminateDynamicWrapup)
    MyBase.HandleMessage(Message)

    If Message.AgentID = ID Then
      Try
        RaiseEvent my_AgentWrapupTerminated(Me, New AgentWrapupTerminatedEventArgs With {.Agent = Agent})
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End If
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_UnavailableForPhoneCallDuration)
    MyBase.HandleMessage(Message)

    If Message.AgentID = ID Then
      ' The duration is multiplied by 1000 before it reaches the timer helper, so 30 becomes
      ' 30000; zero or negative values start no timer.
      If Message.Duration > 0 Then
        StartUnavailableForPhoneCallTimer(Message.Duration * 1000)
      End If
      Try
        RaiseEvent my_AgentUnavailableForPhoneCallUntilChanged(Me, New AgentUnavailableForPhoneCallUntilEventArgs With {.Agent = Agent, .UnavailableUntil = Agent.UnavailableForPhoneCallUntil})
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' The administrator overload sends a manager-chat close, and the supervisor overload below sends
  ''' a supervisor-chat close; both give this client's ID as Sender.
  ''' </summary>
  Public Sub Request_CloseInternalChat(ByVal Administrator As VellaTo.GeneralDefinitions.Struct_Administrator)
    Try
      Dim msgCloseChat As New MSG_CloseManagerChat With {.Sender = ID, .Manager = Administrator.ID}
      MyBase.SendMessage(msgCloseChat)
      Trace.Verbose("REQUEST: CloseManagerChat")
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub Request_CloseInternalChat(ByVal Supervisor As DisplayAgent)
    Try
      Dim msgCloseChat As New MSG_CloseSupervisorChat With {.Sender = ID, .Supervisor = Supervisor.ID}
      MyBase.SendMessage(msgCloseChat)
      Trace.Verbose("REQUEST: CloseSupervisorChat")
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Unlike the close requests, the send overloads have no Try, so exceptions from SendMessage
  ''' reach the caller.
  ''' </summary>
  Public Sub Request_SendChat(ByVal Supervisor As DisplayAgent, ByVal Message As String)
    Dim msgChat As New MSG_SendSupervisorChatMessage With {.Message = Message, .Sender = ID, .Supervisor = Supervisor.ID}
    MyBase.SendMessage(msgChat)
  End Sub

  Public Sub Request_SendChat(ByVal Administrator As VellaTo.GeneralDefinitions.Struct_Administrator, ByVal Message As String)
    Dim msgChat As New MSG_SendManagerChatMessage With {.Message = Message, .Sender = ID, .Manager = Administrator.ID}
    MyBase.SendMessage(msgChat)
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_IsSupervised)
    MyBase.HandleMessage(Message)

    ' An unknown GUID, or a conversation owned by another agent, is ignored silently. State is
    ' read from the cached conversation, not from the message.
    Dim conversation As Struct_Conversation = Conversations.TryGetValue(Message.GUID)
    If conversation IsNot Nothing Then
      If conversation.Agent = Agent Then
        Dim e As New ConversationIsSupervisedEventArgs With {.Conversation = conversation, .State = conversation.IsSupervised}
        Try
          RaiseEvent my_ConversationIsSupervisedChanged(Me, e)
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If
    End If
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_InSupervisorReview)
    MyBase.HandleMessage(Message)

    Dim conversation As Struct_Conversation = Conversations.TryGetValue(Message.GUID)
    If conversation IsNot Nothing Then
      If conversation.Agent = Agent Then
        Dim e As New ConversationInSupervisorReviewEventArgs With {.Conversation = conversation, .State = conversation.InSupervisorReview}
        Try
          RaiseEvent my_ConversationInSupervisorReviewChanged(Me, e)
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If
    End If
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_RecordingState)
    MyBase.HandleMessage(Message)

    Dim Con As Struct_Conversation = Conversations.TryGetValue(Message.GUID)
    If Con IsNot Nothing Then
      If Con.Agent = Agent Then
        Try
          ' Unlike the supervision handlers, IsRecording is taken from the message rather than
          ' from the cached conversation.
          RaiseEvent my_ConversationRecordingChanged(Me, New ConversationRecordingEventArgs With {.Agent = Agent, .Conversation = Con, .IsRecording = Message.IsRecording})
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If
    End If
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Register)
    ' Converts the old register message into MSG_Conversation_Register2 and dispatches it to that
    ' overload, which then does all the work.
    HandleMessage(New MSG_Conversation_Register2 With {.Conversation = Message.GetStructConversation})
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_InboundCall_Recording_Permission)
    MyBase.HandleMessage(Message)

    Dim Con As Struct_Conversation = Conversations.TryGetValue(Message.GUID)
    If Con IsNot Nothing Then
      If Con.Agent = Agent Then
        Try
          ' Permitted is read from the cached conversation after the base handler has run.
          RaiseEvent my_ConversationRecordingPermissionReceived(Me, New ConversationRecordingPermissionEventArgs With {.Conversation = Con, .Permitted = Con.RecordingPermitted})
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If
    End If
  End Sub

  Public Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Skill)
    ' PreviousSkill is captured before the base handler runs and Skill is read from the same Con
    ' reference afterwards. The new value therefore shows only if the base handler updates that
    ' object in place. e is non-Nothing whenever Con is.
    Dim Con As Struct_Conversation = Conversations.TryGetValue(Message.GUID)
    Dim e As ConversationSkillChangedEventArgs = Nothing
    If Con IsNot Nothing Then
      e = New ConversationSkillChangedEventArgs With {.Conversation = Con, .PreviousSkill = Con.Skill}
    End If
    MyBase.HandleMessage(Message)
    ' The filter is refreshed after every skill change, including for other agents' conversations;
    ' a fresh lookup is passed, which may be Nothing.
    Update_Conversation_Filter(Conversations.TryGetValue(Message.GUID))
    If Con IsNot Nothing Then
      If Con.Agent = Agent Then
        e.Skill = Con.Skill
        Try
          RaiseEvent my_ConversationSkillChanged(Me, e)
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If
    End If
  End Sub

  ''' <summary>
  ''' When handling time runs out, a call goes through the phone termination or post-call path, and
  ''' any other conversation has its channel asked to move to Released. Any exception, including one
  ''' from the channel lookup, is traced and not rethrown.
  ''' </summary>
  Public Sub Conversation_MaxHandlingTimeReached(ByVal ConversationID As String)
    Try
      Dim c As Struct_Conversation = Conversations.TryGetValue(ConversationID)
      If c IsNot Nothing Then
        If c.IsCall = True Then
          TerminateOrPostCallActivePhoneCall(c)
        Else 'IM, Email, Inbound Chat
          Dim Chan As ClientChannel = GetChannelWithConversation(c)
          Chan.RequestChannelStateChange(ChannelState.Released)
        End If
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
  ''' <summary>
  ''' MSG_CloseChat and MSG_CloseManagerChat both report the Manager field as the peer, while the
  ''' supervisor close reports Sender. None of the three checks the agent ID.
  ''' </summary>
  Public Overloads Sub HandleMessage(ByVal Message As MSG_CloseChat)
    Try
      RaiseEvent my_AgentInternalChatClosed(Me, New AgentInternalChatCloseEventArgs With {.Agent = Agent, .Peer = Message.Manager})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
  Public Overloads Sub HandleMessage(ByVal Message As MSG_CloseManagerChat)
    Try
      RaiseEvent my_AgentInternalChatClosed(Me, New AgentInternalChatCloseEventArgs With {.Agent = Agent, .Peer = Message.Manager})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
  Public Overloads Sub HandleMessage(ByVal Message As MSG_CloseSupervisorChat)
    Try
      RaiseEvent my_AgentInternalChatClosed(Me, New AgentInternalChatCloseEventArgs With {.Agent = Agent, .Peer = Message.Sender})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
  Public Overloads Sub HandleMessage(ByVal Message As MSG_SendManagerChatMessage)
    Try
      ' The peer is the message's Sender; this handler does not call the base handler.
      RaiseEvent my_AgentInternalChatMessageReceived(Me, New AgentInternalChatMessageEventArgs With {.Agent = Agent, .Message = Message.Message, .Peer = Message.Sender})
    Catch ex As Exception
      Trace.Error(ex)
    End Try

  End Sub


  Public Overloads Sub HandleMessage(ByVal Message As MSG_Conversation_Language)
    MyBase.HandleMessage(Message)
    ' The filter is refreshed before the event, using the language the base handler has just
    ' stored.
    Update_Conversation_Filter(Conversations.TryGetValue(Message.GUID))
    Dim Con As Struct_Conversation = Conversations.TryGetValue(Message.GUID)
    If Con IsNot Nothing Then
      If Con.Agent = Agent Then
        Try
          RaiseEvent my_ConversationLanguageChanged(Me, New ConversationLanguageEventArgs With {.Conversation = Con, .Language = Con.Language})
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      End If
    End If
  End Sub

  ''' <summary>
  ''' Asks for the mail or fax that corresponds to entry ID of a conversation; the answer comes as MSG_CorrespondingMailFaxContent.
  ''' </summary>
  Public Sub Request_CorrespondingConversationContent(ByVal conversationGUID As String, ByVal ID As Integer)
    ' The ID parameter shadows the class's ID here, so the conversation entry ID is sent, not the
    ' agent's.
    MyBase.SendMessage(New wellevex.Tickets.Messages.MSG_Request_CorrespondingConversationContent With {.ConversationGUID = conversationGUID, .ID = ID})
  End Sub

  Public Sub Request_ConversationState(ByVal conversation As Struct_Conversation, ByVal state As ConversationState)
    ' No Try here; the conversation's ID is sent as its GUID.
    Dim msg As New MSG_Conversation_State With {.GUID = conversation.ID, .State = state}
    MyBase.SendMessage(msg)
  End Sub

  Public Sub Request_Activity(ByVal State As Boolean, ByVal Activity As Struct_Activity, ByVal Agent As Struct_Agent)
    ' Clearing the flag lets the next permission request go out. The Agent argument is ignored,
    ' and AgentID is always this client's ID.
    activityRequested = False
    Dim msgActivity As New MSG_Agent_Activity With {.ActivityState = State, .ActivityType = Activity, .AgentID = ID}
    MyBase.SendMessage(msgActivity)
  End Sub

  Public Sub Request_Activity(ByVal State As Boolean, ByVal Activity As Struct_Activity)
    Request_Activity(State, Activity, Agent)
  End Sub

  Public Sub Request_Activity_Permission(ByVal Agent As Struct_Agent, ByVal Activity As Struct_Activity)
    ' Only one permission request is sent until Request_Activity clears the flag; further calls in
    ' between send nothing. The Agent argument is unused, and this client's ID is sent.
    If Not activityRequested Then
      activityRequested = True
      Dim msgActivityRequest As New MSG_Agent_Activity_Permission With {.AgentID = ID, .ActivityType = Activity}
      MyBase.SendMessage(msgActivityRequest)
    End If
  End Sub

  Public Sub Request_Activity_Permission(ByVal Agent As Struct_Agent)
    If Not activityRequested Then
      activityRequested = True
      ' Same gate as the overload above, but the request carries no activity type.
      Dim msgActivityRequest As New MSG_Agent_Activity_Permission With {.AgentID = ID}
      MyBase.SendMessage(msgActivityRequest)
    End If
  End Sub
End Class
