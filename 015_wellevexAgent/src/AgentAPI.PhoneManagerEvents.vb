' Extends the agent-side API with a registry-stored theme setting, a refresh of local visibility
' and responsibility flags on other agents, and handlers for phone manager events. Most handlers
' turn a line, recording, CTI, mute, number suppression or rich presence change into a message
' sent through SendMessage, usually after finding the matching conversation in Conversations. Line
' state changes drive hooking on failed calls, resetting the recording flag, playing a greeting
' after hold, and post call transfer. issuePostCallTransferIfRequired carries out that transfer by
' requesting cancellation of this agent's connected or post-call conversation. Most members catch
' and trace their own exceptions instead of passing them to the caller or event source.
Option Explicit On
Imports Microsoft.Win32
Imports VellaTo.KeyValue
Imports OEMSettings.ProjectSpecifics
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ConversationMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.SwyxWareRelated
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions

Partial Public Class AgentAPI
    Inherits ClientAPI

    Public Property Theme As String
        Get
            ' Default returned when the Options key does not exist or reading it throws.
            Dim themeName As String = "Whiteprint"
            Try
                Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(String.Format("Software\{0}\Agent\Current\Options", ProjectConstants.OEMPath()))
                If key IsNot Nothing Then
                    ' A missing value comes back as Nothing, so CStr gives no usable name and the
                    ' check below falls back to the default.
                    themeName = CStr(key.GetValue("Theme"))
                    key.Close()
                    key = Nothing
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            ' Covers both a missing and an empty stored value, so the getter always returns a
            ' non-empty theme name.
            If String.IsNullOrEmpty(themeName) Then
                Return "Whiteprint"
            Else
                Return themeName
            End If
        End Get
        Set(value As String)
            Try
                ' CreateSubKey opens the key or creates it with write access, so the first save
                ' works even when the key never existed.
                Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\wellevex Limited\myContactCenter\Agent\Current\Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
                If key IsNot Nothing Then
                    ' A null or empty value leaves the previously stored theme in place instead of
                    ' clearing it.
                    If Not String.IsNullOrEmpty(value) Then
                        key.SetValue("Theme", value, RegistryValueKind.String)
                    End If
                    key.Close()
                    key = Nothing
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Private Sub Update_Agent_Filters()
        ' Update_Agent_Filter traps its own errors, so this outer handler only sees failures from
        ' enumerating Agents itself.
        Try
            For Each a In Agents.Values
                Update_Agent_Filter(a)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes both filter flags for one agent and raises the matching event only when a stored
    ''' flag actually changes, so calling it again with nothing changed raises no events.
    ''' </summary>
    Private Sub Update_Agent_Filter(Agent As DisplayAgent)
        Try
            If Agent IsNot Nothing Then
                Dim VisibilityFilter As Boolean = ShowAgent(Agent)
                If Agent.MatchesLocalVisibilityFilter <> VisibilityFilter Then
                    Agent.MatchesLocalVisibilityFilter = VisibilityFilter
                    ' Each event is raised inside its own Try, so a failing visibility subscriber
                    ' does not stop the responsibility flag from being updated.
                    Try
                        RaiseEvent my_VisibilityChanged(Me, New AgentEventArgs With {
                            .Agent = Agent})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If

                ' Inside this method the parameter shadows the class member, so Me.Agent is needed
                ' to test reachability against this client's own agent.
                Dim ResponsabilityFilter As Boolean = Agent.IsReachableForAgent(Me.Agent)
                If Agent.MatchesLocalResponsibilityFilter <> ResponsabilityFilter Then
                    Agent.MatchesLocalResponsibilityFilter = ResponsabilityFilter
                    Try
                        RaiseEvent my_ResponsabilityChanged(Me, New AgentEventArgs With {
                            .Agent = Agent})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Matches by conversation GUID string and returns the first such channel; returns Nothing when
    ''' none matches or the lookup throws.
    ''' </summary>
    Public Function GetChannelWithConversation(ContactGUID As String) As ClientChannel
        Try
            Dim chan As Struct_Channel = Agent.Channels.Values.OfType(Of ClientChannel).Where(
                Function(c) c.Conversation IsNot Nothing AndAlso c.Conversation.GUID = ContactGUID
            ).FirstOrDefault()
            Return chan
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Matches by object identity (Is), not by GUID, so only a channel holding this very
    ''' conversation instance is found.
    ''' </summary>
    Public Function GetChannelWithConversation(conversation As Struct_Conversation) As ClientChannel
        Try
            If conversation Is Nothing Then
                Return Nothing
            End If
            Dim chan As Struct_Channel = Agent.Channels.Values.OfType(Of ClientChannel).Where(
                Function(c) c.Conversation Is conversation
            ).FirstOrDefault()
            Return chan
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Private Sub _PhoneManager_OnLineStateChanged(sender As Object, e As wellevex.PhoneManager.BasePhoneManagerLine) Handles _PhoneManager.LineStateChanged
        Try
            ' Each phone line state change is dispatched on the state the line has just entered.
            Select Case e.ChannelState
                Case ChannelState.ready
                    'line is hooked off and over
                    Select Case e.DisconnectReason
                        ' These outcomes mean the call could not be completed, so the line is
                        ' hooked on; the other listed reasons and any unlisted one take no action.
                        Case DisconnectReason.BUSY,
                            DisconnectReason.NetworkCongestion,
                            DisconnectReason.CallRoutingFailed,
                            DisconnectReason.Unreachable,
                            DisconnectReason.INCOMPATIBLEDESTINATION,
                            DisconnectReason.PermissionDenied,
                            DisconnectReason.NumberChanged
                            Trace.Verbose("Hookon line due to unhandlable call. Outcome is: ", e.DisconnectReason)
                            e.HookOnLine()
                        Case DisconnectReason.RELEASEDBYMANAGER
                        Case DisconnectReason.NoAnswer
                        Case DisconnectReason.NOANSWER
                        Case DisconnectReason.Normal
                    End Select
                Case ChannelState.Invalid
                    Try
                        ' Only a normal disconnect checks for post call transfer; the recording
                        ' flag below is reset for every disconnect whose conversation is found.
                        If e.DisconnectReason = DisconnectReason.Normal Then
                            If issuePostCallTransferIfRequired() Then
                                Trace.Info("Post call transfer executed")
                            End If
                        End If
                        Dim conv As Struct_Conversation = Conversations(e.ConversationID)
                        If conv IsNot Nothing Then
                            ' Tells the server recording has ended for this conversation, since
                            ' the line is gone.
                            Dim stateMessage As New MSG_Conversation_RecordingState With {
                                .IsRecording = False,
                                .GUID = conv.ID
                            }
                            SendMessage(stateMessage)
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Case ChannelState.Ringing
                    ' Picks the first conversation assigned to this agent, compared by agent ID.
                    Dim conv As Struct_Conversation = Conversations.Values.Where(
                        Function(findConversation)
                            Return findConversation.Agent IsNot Nothing AndAlso
                            findConversation.Agent.ID = ID
                        End Function
                    ).FirstOrDefault()

                    ' When the ringing state comes from hold, play the greeting
                    If e.PreviousState = ChannelState.OnHold AndAlso conv IsNot Nothing Then
                        ' The ACD's skill takes precedence; the campaign's skill is only used when
                        ' the conversation has no ACD.
                        Dim Skill As Struct_Skill = Nothing
                        If conv.ACD IsNot Nothing Then
                            Skill = Skills.TryGetValue(conv.ACD.ID.ToString())
                            ' An ACD does not need a campaign
                        ElseIf conv.Campaign IsNot Nothing Then
                            Skill = Skills.TryGetValue(conv.Campaign.ID.ToString())
                        End If

                        If Skill IsNot Nothing AndAlso conv.Language IsNot Nothing Then
                            ' For a skill named Sales and a language named en the file is
                            ' Sales_en_Greeting.wav in GreetingFilesPath; nothing plays if skill
                            ' or language is missing.
                            _PhoneManager.PlaySoundFile(GreetingFilesPath, String.Format("{0}_{1}_Greeting.wav", Skill.Name, conv.Language.Name))
                        End If
                    End If

                Case ChannelState.Active
                    ' Reaching Active also triggers the check; its result is not used here.
                    issuePostCallTransferIfRequired()
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a cancel request was issued; looks at the first conversation of this
    ''' agent that is in PostCallHandling or Connected state.
    ''' </summary>
    Private Function issuePostCallTransferIfRequired() As Boolean
        Try
            Dim conv As Struct_Conversation = Conversations.Values.Where(
                Function(findConversation)
                    Return findConversation.Agent IsNot Nothing AndAlso
                        findConversation.Agent.ID = ID AndAlso
                        (findConversation.State = ConversationState.PostCallHandling Or
                        findConversation.State = ConversationState.Connected)
                End Function
            ).FirstOrDefault()

            Dim checkPostCallTransfer As Boolean = False

            If conv IsNot Nothing Then
                ' An ACD without a post call transfer falls through to the campaign check, because
                ' the ElseIf tests the campaign independently.
                If conv.ACD IsNot Nothing AndAlso
                Not String.IsNullOrEmpty(conv.ACD.PostCallTransfer) Then
                    'ACD PostCallTransfer is configured
                    checkPostCallTransfer = True
                ElseIf conv.Campaign IsNot Nothing AndAlso
                 Not String.IsNullOrEmpty(conv.Campaign.PostCallTransfer) Then
                    'Campaign PostCallTransfer is configured
                    'check type of campaign
                    If conv.Campaign.ConversationType = VellaTo.ConversationType.PreviewDialer AndAlso conv.Campaign.MediastreamMode = MediastreamMode.MEDIASTREAM_DIAL_PREVIEW Then
                        'for dial preview agents are expected to use the complete or similar button
                        'present the call result (incl. COMPLETE) to the agent for him to decide by which action he will end the call. 
                        'since the activity isnt still set properly, execution of postcalltransfer would cause issues
                        checkPostCallTransfer = False
                    Else
                        ' Any other campaign type, or a preview dialer campaign in another
                        ' mediastream mode, uses the campaign's post call transfer.
                        checkPostCallTransfer = True
                    End If
                End If
                If checkPostCallTransfer Then
                    ' The transfer is expressed as a request to move the conversation to the
                    ' canceled state.
                    Request_ConversationState(conv, ConversationState.CONVERSATION_STATE_CANCELED)
                    Return True
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Private Sub _PhoneManager_RecordingError(sender As Object, e As wellevex.PhoneManager.PhoneCallRecordingErrorEventArgs) Handles _PhoneManager.RecordingErrorOccurred
        Try
            ' Unlike the started and stopped handlers, this one finds the conversation through the
            ' line that reported the error.
            Dim conv As Struct_Conversation = Conversations(e.Line.ConversationID)
            If conv IsNot Nothing Then
                Dim stateMessage As New MSG_Conversation_RecordingState With {
                    .IsRecording = False,
                    .GUID = conv.ID
                }
                SendMessage(stateMessage)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub _PhoneManager_RecordingStarted(sender As Object, e As wellevex.PhoneManager.PhoneCallRecordingEventArgs) Handles _PhoneManager.RecordingStarted
        Try
            ' The conversation is found as the first phone call whose Agent is the same object as
            ' Me.Agent; if several qualify, only that first one gets the message.
            Dim conv As Struct_Conversation = Conversations.Values.Where(Function(Conversation As Struct_Conversation)
                                                                             Return Conversation.Agent Is Me.Agent AndAlso
                                                                            Conversation.ChannelType = ChannelType.PhoneCall
                                                                         End Function).FirstOrDefault
            If conv IsNot Nothing Then
                Dim stateMessage As New MSG_Conversation_RecordingState With {
                    .IsRecording = True,
                    .GUID = conv.ID
                }
                SendMessage(stateMessage)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the started handler, reporting IsRecording False for the same conversation choice.
    ''' </summary>
    Private Sub _PhoneManager_RecordingStopped(sender As Object, e As wellevex.PhoneManager.PhoneCallRecordingEventArgs) Handles _PhoneManager.RecordingStopped
        Try
            Dim conv As Struct_Conversation = Conversations.Values.Where(Function(Conversation As Struct_Conversation)
                                                                             Return Conversation.Agent Is Me.Agent AndAlso
                                                                            Conversation.ChannelType = ChannelType.PhoneCall
                                                                         End Function).FirstOrDefault
            If conv IsNot Nothing Then
                Dim stateMessage As New MSG_Conversation_RecordingState With {
                    .IsRecording = False,
                    .GUID = conv.ID
                }
                SendMessage(stateMessage)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub _PhoneManager_OutgoingNumberSuppressStateChanged(sender As Object, e As wellevex.PhoneManager.OutgoingNumberSuppressStateEventArgs) Handles _PhoneManager.OutgoingNumberSuppressStateChanged
        Try
            ' Forwards the phone manager's suppression state unchanged, tagged with this agent's
            ' ID.
            Dim s As New MSG_Agent_OutgoingNumberSuppressState With {
                .AgentID = Me.ID,
                .OutgoingNumberSuppressState = e.SuppressOutgoingNumberState
            }
            SendMessage(s)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Linear scan over the phone lines comparing conversation IDs; Nothing for a null conversation
    ''' or no match. It has no Try, so errors reach the caller.
    ''' </summary>
    Private Function GetLineWithConversation(conversation As Struct_Conversation) As wellevex.PhoneManager.BasePhoneManagerLine
        If conversation IsNot Nothing Then
            For Each t As wellevex.PhoneManager.BasePhoneManagerLine In Me.PhoneManager.PhoneLines
                If t.ConversationID = conversation.ConversationID Then
                    'Agent is busy with same conversation id
                    Return t
                End If
            Next
        End If
        Return Nothing
    End Function

    Private Sub _PhoneManager_CTIStateChanged(sender As Object, e As CTIState) Handles _PhoneManager.CTIStateChanged
        Try
            ' Forwards the new CTI state unchanged, tagged with this agent's ID.
            Dim c As New MSG_Agent_CTIState With {
            .AgentID = Me.ID,
            .CTIState = e
        }
            SendMessage(c)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub PhoneManager_LineCreated(sender As Object, e As wellevex.PhoneManager.PhoneManagerLineCreateEventArgs) Handles _PhoneManager.LineCreated
        Try
            ' Lines created before Agent or its Lines collection exists are not mirrored; the
            ' null-conditional makes a missing Agent skip the block.
            If Agent?.Lines IsNot Nothing Then
                Trace.Info("Create ClientLine for ID ", e.Line.ID)
                Dim newline As New ClientLine(Me, e.Line) With {
                    .PeerName = e.Line.PeerName,
                    .PeerNumber = e.Line.PeerNumber
                }
                ' The line is stored first and then given its initial state, stamped with server
                ' time rather than the local clock.
                Agent.Lines.AddOrUpdate(newline)
                newline.SetState(e.Line.ChannelState, ServerTime.Now)
                Trace.Info("Created ClientLine for ID ", newline.ID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub DialPreviewConversation(conversation As Struct_Conversation)
        Try
            If conversation IsNot Nothing Then
                ' Here the client line is built from the conversation instead of from a phone
                ' manager line.
                Agent.Lines.AddOrUpdate(New ClientLine(Me, conversation))
            Else
                Trace.Error("Dial preview conversation is empty.")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' No Try here, so an exception from SendMessage reaches the phone manager that raised the
    ''' event.
    ''' </summary>
    Private Sub _PhoneManager_MicrophoneMuteChanged(sender As Object, e As Boolean) Handles _PhoneManager.MicrophoneMuteChanged
        Dim m As New MSG_Agent_MicrophoneState With {
            .AgentID = Me.ID,
            .Muted = e
        }

        SendMessage(m)
    End Sub

    Private Sub PhoneManager_OnRichPresenceChanged(sender As Object, e As wellevex.PhoneManager.RichPresenceStateChangeEventArgs) Handles _PhoneManager.RichPresenceChanged
        Try
            ' No handling needed if the state change comes from a request
            If e.IsStateChangeRequestAnswere Then
                Return
            End If

            ' An unchanged state or a missing agent produces no activity or wrapup request.
            If Me.Agent Is Nothing OrElse e.State = e.PreviousState Then
                Return
            End If

            Select Case e.State
                Case RichPresenceState.Away
                    ' AndAlso binds tighter than OrElse: Away is allowed outside wrapup when there
                    ' is no activity, or when the activity is a rich presence special activity
                    ' other than Away. An agent already in RichPresence_Away is refused and
                    ' logged.
                    If Me.Agent.EffectiveAgentProfile.UseAway Then
                        ' Only change to away if the Agent is IDLE or in special activities
                        If Not Me.Agent.Wrapup AndAlso (Not Me.Agent.Activity OrElse Me.Agent.ActivityTypeIsRichPresenceSpecialActivity() AndAlso Not Me.Agent.ActivityType.ID = SpecialActivity.RichPresence_Away) Then
                            ' The requested Away activity refuses calls and counts as busy time.
                            SendMessage(New MSG_Agent_Activity With {
                                .ActivityState = True, .ActivityType = New Struct_Activity With {
                                    .AllowCalls = False,
                                    .ID = SpecialActivity.RichPresence_Away,
                                    .IsBusyTime = True
                                },
                                .AgentID = Me.ID
                            })
                        Else
                            Trace.Info(e.State, " is NOT allowed to be set." &
                                " Activity ", Me.Agent.Activity, ", ActivityType ", Me.Agent.ActivityType, ", with ID: ", If(Me.Agent.ActivityType IsNot Nothing, Me.Agent.ActivityType.ID.ToString(), "-"))
                        End If
                    End If
                Case RichPresenceState.DoNotDisturb
                    ' Same rule as for Away: allowed outside wrapup with no activity, or a rich
                    ' presence special activity other than DoNotDisturb.
                    If Me.Agent.EffectiveAgentProfile.UseDoNotDisturb Then
                        ' Only change to do not disturb if the Agent is IDLE or in special activities
                        If Not Me.Agent.Wrapup AndAlso (Not Me.Agent.Activity OrElse Me.Agent.ActivityTypeIsRichPresenceSpecialActivity() AndAlso Not Me.Agent.ActivityType.ID = SpecialActivity.RichPresence_DoNotDisturb) Then
                            SendMessage(New MSG_Agent_Activity With {
                                    .ActivityState = True, .ActivityType = New Struct_Activity With {
                                    .AllowCalls = False,
                                    .ID = SpecialActivity.RichPresence_DoNotDisturb,
                                    .IsBusyTime = True
                                },
                                    .AgentID = Me.ID
                                })
                        Else
                            Trace.Info(e.State, " is NOT allowed to be set." &
                                " Activity ", Me.Agent.Activity, ", ActivityType ", Me.Agent.ActivityType, ", with ID: ", If(Me.Agent.ActivityType IsNot Nothing, Me.Agent.ActivityType.ID.ToString(), "-"))
                        End If
                    End If
                Case Else
                    ' Any other presence state ends the current activity, of whatever type, when
                    ' the profile uses PBX presence on activity or wrapup; this is checked first,
                    ' so an agent in both activity and wrapup only has the activity ended.
                    If Me.Agent.Activity AndAlso (Me.Agent.EffectiveAgentProfile.UsePBXRichPresenceOnActivity OrElse Me.Agent.EffectiveAgentProfile.UsePBXRichPresenceOnWrapup) Then
                        ' Only change to available if the Agent is in availab and not in wrapup
                        SendMessage(New MSG_Agent_Activity With {
                            .ActivityState = False,
                            .ActivityType = Nothing,
                            .AgentID = Me.ID
                        })
                    ElseIf Me.Agent.Wrapup AndAlso (Me.Agent.EffectiveAgentProfile.UseAway OrElse Me.Agent.EffectiveAgentProfile.UseDoNotDisturb) Then
                        ' Otherwise wrapup is ended when the agent is in wrapup and the profile
                        ' uses Away or DoNotDisturb; all remaining cases are only logged.
                        SendMessage(New MSG_Agent_Wrapup With {.AgentID = Me.ID, .WrapupState = False})
                    Else
                        Trace.Info(e.State, " is NOT allowed to be set." &
                             " Activity ", Me.Agent.Activity, ", ActivityType ", Me.Agent.ActivityType, ", with ID: ", If(Me.Agent.ActivityType IsNot Nothing, Me.Agent.ActivityType.ID.ToString(), "-"))
                    End If
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
