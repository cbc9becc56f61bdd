' Handles server messages about agent logoff, realtime statistics, server data, control layouts
' and call recording, and turns each into a local event or state change for the agent client. It
' also sends logoff and recording requests back to the server. Most handlers call the base handler
' first, then raise an event inside Try/Catch, so a failing subscriber is only traced and message
' handling goes on. Recording works across the phone manager's lines: a start message writes the
' file name and conversation GUID to every line before start events are raised. The permission,
' state and stop checks take their answer from the agent's active conversations, their ACD or
' campaign settings and the profile's AllowCallRecording flag.
Imports System.Collections.Concurrent
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.CallbackMessaging
Imports VellaTo.CampaignMessaging
Imports VellaTo.ChatMessaging
Imports VellaTo.CRMMessaging
Imports VellaTo.EMailMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralInterfaces
Imports VellaTo.GeneralMessaging
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.PhoneManager

Partial Public Class AgentAPI
    Inherits ClientAPI


    ''' <summary>
    ''' Only forwards the transfer data to subscribers; unlike most handlers here, it neither calls
    ''' the base handler nor checks the agent ID.
    ''' </summary>
    Public Overloads Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_TransferConversationToSkillLanguage)
        Try
            RaiseEvent my_AgentFinishTransferConversationToSkillLanguage(Me, New AgentTransferConversationEventArgs() With {.Agent = Agent, .TransferData = Message})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Server_RejectOutboundCallOnPreviewTimeout)
        ' Stores the server's setting on the client as is; no event is raised for it.
        RejectOutboundCallOnPreviewTimeout = Message.State
    End Sub

    Public Overloads Sub HandleMessage(message As MSG_RealtimeStatistics)
        MyBase.HandleMessage(message)
        ' The agents and conversations count into the statistics received, as the server's do into its own.
        Struct_Agent.RealtimeAgentStatistics = RealtimeAgentStatistics
        ' These assignments run after the base handler, so both types get the statistics objects
        ' that the base handler has just taken from the message.
        Struct_Conversation.RealtimeAgentStatistics = RealtimeAgentStatistics
        Struct_Conversation.RealtimeConversationStatistics = RealtimeConversationStatistics

        ' Both events depend only on the agent part of the message being present; the conversation
        ' event passes whatever the message holds for conversations.
        If message.RealtimeAgentStatistics IsNot Nothing Then
            'Raise event first for agent realtime statistics
            Try
                Dim rt As New RealtimeAgentStatisticsEventArgs() With {.RealtimeAgentStatistics = message.RealtimeAgentStatistics}
                RaiseEvent my_RealtimeAgentStatisticsReceived(Me, rt)
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            'Raise event for conversation realtime statistic
            Try
                ' The conversation statistics go into the event args property named
                ' RealtimeAgentStatistics.
                Dim convStatEventArgs As New RealtimeConversationStatisticsEventArgs() With {.RealtimeAgentStatistics = message.RealtimeConversationStatistics}
                RaiseEvent my_RealtimeConversationStatisticsReceived(Me, convStatEventArgs)
            Catch exc As Exception
                Trace.Error(exc)
            End Try
        End If
    End Sub

    Public Overloads Sub HandleMessage(message As MSG_Server_Data)
        MyBase.HandleMessage(message)

        ' Filters are refreshed after the base handler has applied the new server data, and the
        ' visibility event follows, so listeners see the updated filters.
        Update_Conversation_Filters()

        RaiseEvent ConversationsVisibilityChanged(Me, New EventArgs)

        ' The follow-up requests run on a background task, so the handler returns without waiting
        ' and their exceptions are only traced. Dictionaries are cleared before they are requested
        ' again without contents, and report designs and reports are requested only for supervisor
        ' profiles.
        Task.Factory.StartNew(Sub()
                                  Try

                                      Request_GreetingFiles()

                                      ClearSpellCheckerDictionaries()
                                      Request_SpellCheckerDictionariesWithoutContents()

                                      If Agent.EffectiveAgentProfile.IsSupervisor Then
                                          Request_ReportDesigns()
                                          Request_Reports()
                                      End If
                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    Public Overloads Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_ControlLayouts)
        MyBase.HandleMessage(Message)
        ' The base handler sees every layout message, but only layouts addressed to this agent's
        ' ID are raised locally, together with the ForceUpdate flag.
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentControlLayoutsReceived(Me, New AgentControlLayoutEventArgs() With {.Agent = Agent, .Layout = Message.ControlLayouts, .ForceUpdate = Message.ForceUpdate})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    Public Overloads Sub HandleMessage(Message As VellaTo.AgentMessaging.MSG_Agent_Logoff)
        MyBase.HandleMessage(Message)

        ' The agent filter is updated for any agent that logs off, using the agent found in Agents
        ' by the message's ID; the local logoff event is raised only when that agent is this one.
        Update_Agent_Filter(Agents.TryGetValue(Message.AgentID))

        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentLoggedOff(Me, New AgentLogoffEventArgs() With {.Agent = Agent, .Reason = Message.Reason, .Activator = Message.Activator})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_Request_Logoff_Permission)
        Try
            ' Raised for every request whatever the agent; the agent taken from the message tells
            ' subscribers whose logoff needs permission.
            RaiseEvent LogoffPermissionRequested(Me, New LogoffPermissionRequestEventArgs() With {.Agent = Message.Agent})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_Logoff_Permission)
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentLogoffPermissionReceived(Me, New AgentLogoffPermissionEventArgs() With {.Agent = Agent, .ConstraintReason = Message.ConstraintReason})

                ' A non-zero Permission clears the pending logoff flag, and zero leaves it as it
                ' was; the event is raised first, so subscribers still see the earlier flag.
                If Not Message.ConstraintReason.Permission = 0 Then logoffRequested = False

            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Sends a logoff for the given agent with activator 1; TriState.True chooses reason 1, and any
    ''' other state, UseDefault included, chooses reason 25. The pending logoff flag is cleared
    ''' before sending.
    ''' </summary>
    Public Sub Request_Agent_Logoff(Agent As Struct_Agent, State As TriState)
        Try

            logoffRequested = False
            If State = TriState.True Then
                Dim msg As New MSG_Agent_Logoff() With {
                    .AgentID = Agent.ID,
                    .Activator = 1,
                    .Reason = 1}
                SendMessage(msg)
            Else
                Dim msg As New MSG_Agent_Logoff() With {
                    .AgentID = Agent.ID,
                    .Activator = 1,
                    .Reason = 25}
                SendMessage(msg)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_StartCallRecording)
        ' The file name and GUID are written to the lines before the start event, so subscribers
        ' can read them from the line they receive.
        UpdateRecordingData(Message.GUID, Message.FileName)
        RaiseStartRecordingEvent(message.GUID)
    End Sub

    Public Overloads Sub HandleMessage(Message As MSG_Agent_StopCallRecording)
        ' Nothing in the message is read; whether stop events fire depends only on the phone
        ' manager's recording state.
        RaiseStopRecordingEvent()
    End Sub

    Public Sub StartCallRecording(phoneLine As BasePhoneManagerLine)
        Try
            Trace.Info("Start call recording")
            ' With a given line, only that line starts recording; without one, every active or
            ' partner-available line starts, and the started message is sent without a line.
            If phoneLine IsNot Nothing Then
                phoneLine.StartRecording()
                SendRecordingStartedMessage(phoneLine)
            Else
                StartRecordingOnPhoneLine()
                SendRecordingStartedMessage()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub StopCallRecording()
        Try
            Trace.Info("Stop call recording")

            ' Each recording line is stopped only if both checks pass; the checks run again for
            ' each line but do not depend on it, so they give the same answer for all lines.
            For Each line As BasePhoneManagerLine In PhoneManager.PhoneLines.Values.Where(Function(l) l.IsRecording)
                If GetRecordingPermission() = RecordingState.RecordingPossible AndAlso CanStopCallRecording() Then
                    line.StopRecording()
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The loop returns on its first pass, so only the first active conversation decides; with no
    ''' active conversation, or on an exception, the result is RecordingImpossible.
    ''' </summary>
    Public Function GetRecordingPermission() As RecordingState
        Try
            ' The active line is the first whose channel is partner-available or active, and it
            ' may be Nothing.
            Dim activeLine As BasePhoneManagerLine = PhoneManager.PhoneLines.Where(Function(l) l.ChannelState = SwyxWareRelated.ChannelState.PARTNER_AVAILABLE Or l.ChannelState = SwyxWareRelated.ChannelState.Active).FirstOrDefault
            Trace.Verbose("Get recording permission for active line: ", activeLine?.ID)

            For Each conv As Struct_Conversation In GetAgentActiveConversations()
                Dim canRecord As Boolean = False
                ' A dummy ACD depends only on the profile flag. Any other ACD conversation must be
                ' permitted or manually created, and then needs manual or automatic recording on
                ' the ACD plus the profile flag. For example, a permitted conversation whose ACD
                ' has only AutomaticRecording, with a profile that allows recording, gives
                ' RecordingPossible.
                If conv.ACD IsNot Nothing Then
                    If conv.ACD.IsDummy Then
                        canRecord = Agent.EffectiveAgentProfile.AllowCallRecording
                    Else
                        If conv.RecordingPermitted Or conv.IsManuallyCreated Then
                            canRecord = (conv.ACD.AllowManualRecordings OrElse conv.ACD.AutomaticRecording) AndAlso Agent.EffectiveAgentProfile.AllowCallRecording
                        End If
                    End If
                ElseIf conv.Campaign IsNot Nothing Then
                    ' When the active line has StoreInFile set, which UpdateRecordingData does
                    ' when the server supplies a file name, a campaign conversation needs only the
                    ' profile flag. With no active line the null-conditional gives Nothing, which
                    ' If treats as False, so the campaign settings decide.
                    If activeLine?.StoreInFile Then
                        canRecord = Agent.EffectiveAgentProfile.AllowCallRecording
                    Else
                        canRecord = (conv.Campaign.AllowManualRecordings OrElse conv.Campaign.AutomaticRecording) AndAlso Agent.EffectiveAgentProfile.AllowCallRecording
                    End If
                End If
                ' A conversation with neither an ACD nor a campaign keeps canRecord False.
                If canRecord Then
                    Trace.Verbose("Recording: possible")
                    Return RecordingState.RecordingPossible
                Else
                    Trace.Verbose("Recording: impossible")
                    Return RecordingState.RecordingImpossible
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return RecordingState.RecordingImpossible
    End Function

    ''' <summary>
    ''' Returns IsRecording if the first active conversation is being recorded, and otherwise
    ''' applies the permission rules only when an active line exists. Unlike GetRecordingPermission,
    ''' a campaign conversation whose active line has StoreInFile set counts as recordable without
    ''' the profile flag.
    ''' </summary>
    Public Function GetRecordingState() As RecordingState
        Try
            Dim activeLine As BasePhoneManagerLine = PhoneManager.PhoneLines.Where(Function(l) l.ChannelState = SwyxWareRelated.ChannelState.PARTNER_AVAILABLE Or l.ChannelState = SwyxWareRelated.ChannelState.Active).FirstOrDefault
            Trace.Verbose("Get recording state for Active line ", activeLine?.ConversationGuid)
            For Each conv As Struct_Conversation In GetAgentActiveConversations()
                If conv.IsRecording Then
                    Trace.Verbose("Conversation is being recorded")
                    Return RecordingState.IsRecording
                ElseIf activeLine Is Nothing Then
                    Return RecordingState.RecordingImpossible
                Else
                    Dim canRecord As Boolean = False
                    If conv.ACD IsNot Nothing Then
                        If conv.ACD.IsDummy Then
                            canRecord = Agent.EffectiveAgentProfile.AllowCallRecording
                        Else
                            If conv.RecordingPermitted Or conv.IsManuallyCreated Then
                                canRecord = (conv.ACD.AllowManualRecordings OrElse conv.ACD.AutomaticRecording) AndAlso Agent.EffectiveAgentProfile.AllowCallRecording
                            End If
                        End If
                    ElseIf conv.Campaign IsNot Nothing Then
                        If activeLine.StoreInFile Then
                            canRecord = True
                        Else
                            canRecord = (conv.Campaign.AllowManualRecordings OrElse conv.Campaign.AutomaticRecording) AndAlso Agent.EffectiveAgentProfile.AllowCallRecording
                        End If
                    End If
                    If canRecord Then
                        Trace.Verbose("Recording: Possible")
                        Return RecordingState.RecordingPossible
                    Else
                        Trace.Verbose("Recording: Impossible")
                        Return RecordingState.RecordingImpossible
                    End If
                End If
            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return RecordingState.RecordingImpossible
    End Function

    Private Sub RaiseStopRecordingEvent()
        Try
            Trace.Info("Raise stop recording event")
            ' The condition checks the phone manager's overall IsRecording rather than each line,
            ' so either every line gets the stop event or none does.
            For Each line As BasePhoneManagerLine In PhoneManager.PhoneLines
                If PhoneManager.IsRecording Then
                    RaiseEvent OnStopRecording(Me, line)
                Else
                    Trace.Info("Recording is not running")
                End If
            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub RaiseStartRecordingEvent(conversationGuid As String)
        Try
            Trace.Info("Raise start recording event ")
            For Each line As BasePhoneManagerLine In PhoneManager.PhoneLines
                ' Lines already recording are skipped, so a repeated start message does not raise
                ' the event for them again; the GUID is only traced.
                If Not line.IsRecording Then
                    Trace.Verbose("Raise start recording event for conversation with Guid: ", conversationGuid)

                    RaiseEvent OnStartRecording(Me, line)
                Else
                    Trace.Info("Recording is already running")
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub UpdateRecordingData(conversationGuid As String, fileName As String)
        Try
            For Each line As BasePhoneManagerLine In PhoneManager.PhoneLines
                ' With no file name from the server, each line gets a name built from the template
                ' for the conversation with this GUID. With a file name, every line takes it and
                ' StoreInFile is set, which changes the campaign rules in the permission and state
                ' checks. StoreInFile is left as it was in the first branch, and every line gets
                ' the GUID either way.
                If String.IsNullOrEmpty(fileName) Then
                    ' If no conversation has this GUID, reading its members raises an exception
                    ' that ends the loop in the Catch, so later lines keep their earlier data.
                    Dim conv As Struct_Conversation = Conversations.Values.Where(Function(c) c.GUID = conversationGuid).FirstOrDefault
                    line.RecordingFileName = GetRecordingFileName(conv)
                Else
                    line.RecordingFileName = fileName
                    line.StoreInFile = True
                End If
                line.ConversationGuid = conversationGuid
                Trace.Info("Recording FileName: ", fileName)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Function GetRecordingFileName(conversation As Struct_Conversation) As String
        Trace.Info("Get recording file name ", conversation)
        ' The timestamp uses local time in the form year_month_day_hour_minute_second with a
        ' 24-hour clock, so a time of 14:05:09 ends in _14_05_09. The server's template combines
        ' it with the skill name, the language name and the agent name.
        Return _fileSystemWriter.CreateFileNameFromTemplate(ServerSettings.RecordingFileNameTemplate, Now.ToString("yyyy_MM_dd_HH_mm_ss"), conversation.SkillName, conversation.Language.Name, Agent.Name)
    End Function

    Private Sub StartRecordingOnPhoneLine()
        Trace.Info("Start recording on PhoneLine")
        ' Only active or partner-available lines start. A line without a file name takes the GUID
        ' and a template name from the conversation with the same ConversationID; if none matches,
        ' it starts recording with no file name set here.
        For Each line In PhoneManager.PhoneLines.Values.Where(Function(phoneline) phoneline.ChannelState = SwyxWareRelated.ChannelState.Active OrElse phoneline.ChannelState = SwyxWareRelated.ChannelState.PARTNER_AVAILABLE)
            If String.IsNullOrEmpty(line.RecordingFileName) Then
                Dim conv As Struct_Conversation = Conversations.Values.Where(Function(c) c.ConversationID = line.ConversationID).FirstOrDefault
                If conv IsNot Nothing Then
                    line.ConversationGuid = conv.GUID
                    line.RecordingFileName = GetRecordingFileName(conv)
                End If
            End If
            line.StartRecording()
            Trace.Verbose("phone line start recording")
        Next
    End Sub

    ''' <summary>
    ''' This walks all active conversations, and the last one that sets canStop decides; with none,
    ''' the answer is False. Only manual recordings count, so an ACD or campaign with only
    ''' AutomaticRecording cannot be stopped. The exceptions are dummy ACDs and outbound calls from
    ''' a Nipo contact datasource, which need only the profile flag.
    ''' </summary>
    Private Function CanStopCallRecording() As Boolean
        Trace.Verbose("Check stop recording permission ")
        Dim canStop As Boolean = False
        For Each conv As Struct_Conversation In GetAgentActiveConversations()
            If conv.ACD IsNot Nothing Then
                If conv.ACD.IsDummy Then
                    canStop = Agent.EffectiveAgentProfile.AllowCallRecording
                Else
                    If conv.RecordingPermitted Or conv.IsManuallyCreated Then
                        canStop = conv.ACD.AllowManualRecordings AndAlso Agent.EffectiveAgentProfile.AllowCallRecording
                    End If
                End If

            ElseIf conv.Campaign IsNot Nothing Then
                If conv.ConversationType = ConversationType.OutboundCall AndAlso conv.Campaign.ContactDatasourceType = ContactDatasourceType.Nipo Then
                    canStop = Agent.EffectiveAgentProfile.AllowCallRecording
                Else
                    canStop = conv.Campaign.AllowManualRecordings AndAlso Agent.EffectiveAgentProfile.AllowCallRecording
                End If
            End If
        Next

        Trace.Verbose("Agent can stop call recording ", canStop)
        Return canStop
    End Function

End Class
