' Turns agent channel actions and agent actions into AgentTrackingEntry records and passes each
' one to a shared AgentTrackingStatementCreator, which writes the tracking detail. Both writers
' trace through StatisticsTrace and skip input that has no agent, logging a warning. They trace
' exceptions to ServerTrace instead of rethrowing. A shared helper closes rows in the
' AgentTrackingDetails table by stamping server time, and a private helper rounds a time down to a
' five-minute boundary.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums


Public Class AgentActionsWriter
    ''' <summary>
    ''' One creator instance, built with False, serves every write made through this writer.
    ''' </summary>
    Private _agentTrackingStatementCreator As AgentTrackingStatementCreator = New AgentTrackingStatementCreator(False)

    ''' <summary>
    ''' A skill or language ID of zero or less is replaced by the private skill or language ID on
    ''' channelAction itself. The caller therefore sees these defaults after the call.
    ''' </summary>
    Public Sub WriteChannelAction(ByRef channelAction As ChannelAction)
        Try
            If Not channelAction.Agent Is Nothing Then

                GlobalElements.StatisticsTrace.Info("Write channel action for ", channelAction.Agent, ", Channel ", channelAction.ChannelID, ", ", channelAction.State)

                If channelAction.SkillID <= 0 Then
                    channelAction.SkillID = SkillAdminTasks.PrivateSkillID
                End If

                Dim statementAgentTrack As New AgentTrackingEntry
                With statementAgentTrack
                    If Not channelAction.Agent.EffectiveAgentProfile Is Nothing Then
                        .isSupervisor = channelAction.Agent.EffectiveAgentProfile.IsSupervisor
                    Else
                        .isSupervisor = False
                    End If

                    ' The language default must be in place before LanguageQualification is looked
                    ' up below, and the skill default before SkillQualification. Both
                    ' qualifications are read for the IDs as finally stored.
                    If channelAction.LanguageID <= 0 Then
                        channelAction.LanguageID = LanguageAdminTasks.PrivateLanguageID
                    End If

                    .Action = channelAction.State.ToString
                    .Activator = channelAction.Activator.ToString
                    .AgentID = channelAction.Agent.ID
                    .AgentName = channelAction.Agent.Name
                    .ChannelType = channelAction.ChannelType.ToString
                    .ConversationID = channelAction.ConversationID
                    .ConversationType = channelAction.ConversationType.ToString
                    .DisconnectReason = channelAction.DisconnectReason.ToString
                    .EndTime = channelAction.StopTime
                    ' A DisconnectByCaller with no value is written as False.
                    .isDisconnectByCaller = If(channelAction.DisconnectByCaller.HasValue, channelAction.DisconnectByCaller.Value, False)
                    .LanguageID = channelAction.LanguageID
                    .LanguageQualification = channelAction.Agent.GetLanguageQualification(channelAction.LanguageID)
                    .isManuallyCreated = channelAction.ManuallyCreated
                    .PBX = channelAction.Agent.LoggedOnPBX
                    .PickedBy = channelAction.TargetName
                    .PickMode = channelAction.PickMode.ToString
                    .Recipient = channelAction.CalledExtension
                    .RecipientName = channelAction.CalledName
                    .SkillID = channelAction.SkillID
                    ' The qualification is looked up for the skill ID together with a
                    ' qualification type derived from the conversation type.
                    .SkillQualification = channelAction.Agent.GetSkillQualification(channelAction.SkillID, Struct_Conversation.GetSkillQualificationType(channelAction.ConversationType))
                    .StartTime = channelAction.StartTime
                    .TargetName = channelAction.TargetName
                    ' Channel rows carry no pause data: the busy-time flag is False, the reason is
                    ' empty and the requested duration is 0.
                    .isPauseBusyTime = False
                    .PauseReason = String.Empty
                    .RequestedDuration = 0
                    .isFirstOccurrance = channelAction.IsFirstOccurrance

                End With
                _agentTrackingStatementCreator.writeAgentTrackingDetail(statementAgentTrack)

            Else
                GlobalElements.StatisticsTrace.Warning("Channel action ", channelAction.State, " on Channel ", channelAction.ChannelID, " not written. Missing agent")
            End If

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the AgentTrackingDetails rows selected by the EndTime condition (given Nothing),
    ''' setting EndTime to server now, Duration to 0 and Activator to ByServer. The AgentID
    ''' condition is added only when an agent is passed, so a call without one updates matching rows
    ''' of every agent.
    ''' </summary>
    Public Shared Sub AddMissingStopTimes(Optional agent As Struct_Agent = Nothing)
        Dim SQL As New SQLBuilder("AgentTrackingDetails", SQLBuilder.SQLType.Update)
        With SQL
            .Add("EndTime", wellevex.ServerTime.Now)
            .Add("Duration", 0.0)
            .Add("Activator", "ByServer")
            If Not agent Is Nothing Then
                .AddWhere("AgentID", agent.ID, SQLBuilder.SQLLogic.SQL_AND)
            End If
            .AddWhere("EndTime", Nothing, SQLBuilder.SQLLogic.SQL_AND)
            .Run()
        End With
    End Sub

    ''' <summary>
    ''' Unlike channel actions, skill and language IDs are written as given, both qualifications are
    ''' 0 and isFirstOccurrance is always True. The pause fields come from the action.
    ''' </summary>
    Public Sub WriteAgentAction(newAgentAction As AgentAction)
        Try
            If Not newAgentAction.Agent Is Nothing Then

                GlobalElements.StatisticsTrace.Info("Write AgentAction for ", newAgentAction.Agent,
                                          ", Start ", newAgentAction.StartTime,
                                          ", Stop ", newAgentAction.StopTime,
                                          ", Action ", newAgentAction.Action,
                                          ", Activator ", newAgentAction.Activator,
                                          ", SkillID ", newAgentAction.SkillID,
                                          ", LanguageID ", newAgentAction.LanguageID,
                                          ", Activator", newAgentAction.Activator,
                                          ", Action ", newAgentAction.Action,
                                          ", ConversationID ", newAgentAction.Conversation?.ID
                                          )

                Dim statementAgentTrack As New AgentTrackingEntry
                With statementAgentTrack
                    If Not newAgentAction.Agent.EffectiveAgentProfile Is Nothing Then
                        .isSupervisor = newAgentAction.Agent.EffectiveAgentProfile.IsSupervisor
                    Else
                        .isSupervisor = False
                    End If
                    .Action = newAgentAction.Action.ToString
                    .Activator = newAgentAction.Activator.ToString
                    .AgentID = newAgentAction.Agent.ID
                    .AgentName = newAgentAction.Agent.Name
                    .EndTime = newAgentAction.StopTime
                    .isPauseBusyTime = newAgentAction.PauseIsBusyTime

                    .LanguageID = newAgentAction.LanguageID
                    .LanguageQualification = 0
                    .isManuallyCreated = newAgentAction.ManuallyCreated
                    .PauseReason = newAgentAction.Reason
                    .PBX = newAgentAction.Agent.LoggedOnPBX
                    .RequestedDuration = newAgentAction.RequestedDuration
                    .SkillID = newAgentAction.SkillID
                    .SkillQualification = 0
                    .StartTime = newAgentAction.StartTime
                    .isFirstOccurrance = True
                    ' Conversation details are filled only for agent-activated actions. With no
                    ' conversation, Conversation?. yields Nothing, which the If treats as not
                    ' EMail, so ConversationID ends up Nothing. An email conversation is recorded
                    ' by its ConversationID rather than its ID.
                    If newAgentAction.Activator = ActionActivator.ByAgent Then
                        .TargetName = newAgentAction.Conversation?.Sender
                        .ConversationID = If(newAgentAction.Conversation?.ChannelType = ChannelType.EMail, newAgentAction.Conversation?.ConversationID, newAgentAction.Conversation?.ID)
                        .ConversationType = newAgentAction.Conversation?.ConversationType.ToString
                    End If
                End With
                _agentTrackingStatementCreator.writeAgentTrackingDetail(statementAgentTrack)
            Else
                GlobalElements.StatisticsTrace.Warning("AgentAction with ", ", Start ", newAgentAction.StartTime,
                                          ", Stop ", newAgentAction.StopTime,
                                          ", Action ", newAgentAction.Action,
                                          ", Activator ", newAgentAction.Activator,
                                          ", SkillID ", newAgentAction.SkillID,
                                          ", LanguageID ", newAgentAction.LanguageID,
                                          " not written. Missing agent"
                                          )
            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rounds a time down to its five-minute boundary, using server now when given the default Date
    ''' value. It first truncates to the full hour, then steps forward 5 minutes while the candidate
    ''' is at least 5 minutes before the time. For example, 10:17:30 steps 10:00, 10:05, 10:10,
    ''' 10:15 and stops because 10:15 is after 10:12:30, returning 10:15. A time of 10:00:00 stays
    ''' 10:00.
    ''' </summary>
    Private Function GetCleanDateTime(time As Date) As Date
        If time = #12:00:00 AM# Then time = wellevex.ServerTime.Now
        Dim intervalEnd As Date = time
        intervalEnd = intervalEnd.AddMinutes(-intervalEnd.Minute)
        intervalEnd = intervalEnd.AddSeconds(-intervalEnd.Second)
        intervalEnd = intervalEnd.AddMilliseconds(-intervalEnd.Millisecond)
        While intervalEnd <= time.AddMinutes(-5)
            intervalEnd = intervalEnd.AddMinutes(5)
        End While
        Return intervalEnd
    End Function
End Class
