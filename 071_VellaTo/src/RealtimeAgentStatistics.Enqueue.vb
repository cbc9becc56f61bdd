' Turns a conversation's past states and an agent's state intervals into statistics records and
' posts them to dataflow action blocks for later processing. EnqueueConversationStatistics builds
' conversation records from the conversation's past states. EnqueueWrapup and EnqueueActivity wrap
' an agent ID and a start/stop interval. The AddOrUpdate methods post records that the caller has
' already built to the same blocks. HandleWrapupStatisticsData applies one wrapup record under
' cloneLock: it finds the statistics entry, updates a histogram bin, clears the cached wrapup
' results, then raises an event and calls an overridable hook.
Imports System.Collections.Concurrent
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Native
Imports wellevex.DataFlow

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Adds statistics for the past states of a given conversation
    ''' </summary>
    ''' <param name="conversation"></param>
    Public Sub EnqueueConversationStatistics(conversation As GeneralDefinitions.Struct_Conversation)

        ' The nested loops post one record per agent, skill and language combination found in the
        ' past states. For example, one agent with one skill and two languages produces two
        ' records.
        For Each agent In conversation.pastStates.Agents
            For Each skill In conversation.pastStates.Skills(agent)
                For Each language In conversation.pastStates.Languages(agent, skill)
                    Dim data As New RealtimeAgentConversationStatisticsData()
                    With data
                        ' StartTime and StopTime span every state of the combination, whatever its
                        ' type: the earliest start and the latest end.
                        .StartTime = conversation.pastStates.All(agent, skill, language).Min(Function(Cycle) Cycle.StartTime)
                        .StopTime = conversation.pastStates.All(agent, skill, language).Max(Function(Cycle) Cycle.EndTime)
                        .ConversationType = conversation.ConversationType
                        .Agent = agent
                        .Language = language
                        .Skill = skill
                        If conversation.pastStates.Any(GeneralEnums.ConversationState.PBXPick, agent, skill, language) Then
                            ' For pick and push states the duration is taken from the Last
                            ' matching entry rather than summed, so it depends on the order All
                            ' returns. The total count counts entries, while the unique count
                            ' counts distinct ConversationIDs. For example, three PBXPick entries
                            ' with the same ID give a total of 3 and a unique count of 1.
                            .PickedDuration = conversation.pastStates.All(GeneralEnums.ConversationState.PBXPick, agent, skill, language).Last.Duration
                            .TotalPickedCount = conversation.pastStates.All(GeneralEnums.ConversationState.PBXPick, agent, skill, language).Count
                            .UniquePickedCount = conversation.pastStates.All(GeneralEnums.ConversationState.PBXPick, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                        End If
                        If conversation.pastStates.Any(GeneralEnums.ConversationState.CCPick, agent, skill, language) Then
                            .QuickPickedDuration = conversation.pastStates.All(GeneralEnums.ConversationState.CCPick, agent, skill, language).Last.Duration
                            .TotalQuickPickedCount = conversation.pastStates.All(GeneralEnums.ConversationState.CCPick, agent, skill, language).Count
                            .UniqueQuickPickedCount = conversation.pastStates.All(GeneralEnums.ConversationState.CCPick, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                        End If
                        If conversation.pastStates.Any(GeneralEnums.ConversationState.PBXPush, agent, skill, language) Then
                            .PushedDuration = conversation.pastStates.All(GeneralEnums.ConversationState.PBXPush, agent, skill, language).Last.Duration
                            .TotalPushedCount = conversation.pastStates.All(GeneralEnums.ConversationState.PBXPush, agent, skill, language).Count
                            .UniquePushedCount = conversation.pastStates.All(GeneralEnums.ConversationState.PBXPush, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                        End If
                        If conversation.pastStates.Any(GeneralEnums.ConversationState.Alerting, agent, skill, language) Then
                            ' Alerting, hold, connected and transferred durations sum the ticks of
                            ' every matching entry. A negative sum is clamped to zero: entries of
                            ' 10 s and -15 s sum to -5 s, which becomes zero.
                            .PresentedDuration = New TimeSpan(conversation.pastStates.All(GeneralEnums.ConversationState.Alerting, agent, skill, language).Sum(Function(C) C.Duration.Ticks))
                            .TotalPresentedCount = conversation.pastStates.All(GeneralEnums.ConversationState.Alerting, agent, skill, language).Count
                            .UniquePresentedCount = conversation.pastStates.All(GeneralEnums.ConversationState.Alerting, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                            If .PresentedDuration < TimeSpan.Zero Then
                                .PresentedDuration = TimeSpan.Zero
                            End If
                        End If
                        If conversation.pastStates.Any(GeneralEnums.ConversationState.OnHold, agent, skill, language) Then
                            .OnHoldDuration = New TimeSpan(conversation.pastStates.All(GeneralEnums.ConversationState.OnHold, agent, skill, language).Sum(Function(C) C.Duration.Ticks))
                            .TotalOnHoldCount = conversation.pastStates.All(GeneralEnums.ConversationState.OnHold, agent, skill, language).Count
                            .UniqueOnHoldCount = conversation.pastStates.All(GeneralEnums.ConversationState.OnHold, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                            If .OnHoldDuration < TimeSpan.Zero Then
                                .OnHoldDuration = TimeSpan.Zero
                            End If
                        End If
                        If conversation.pastStates.Any(GeneralEnums.ConversationState.Connected, agent, skill, language) Then
                            .ConnectedDuration = New TimeSpan(conversation.pastStates.All(GeneralEnums.ConversationState.Connected, agent, skill, language).Sum(Function(C) C.Duration.Ticks))
                            .TotalConnectedCount = conversation.pastStates.All(GeneralEnums.ConversationState.Connected, agent, skill, language).Count
                            .UniqueConnectedCount = conversation.pastStates.All(GeneralEnums.ConversationState.Connected, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                            If .ConnectedDuration < TimeSpan.Zero Then
                                .ConnectedDuration = TimeSpan.Zero
                            End If
                        End If
                        ' The combination is counted as ignored only when it was never rejected,
                        ' never connected and the conversation was not abandoned. Its ignored
                        ' counts are then its alerting counts, so two Alerting entries with no
                        ' Rejected or Connected entry give TotalIgnoredCount 2.
                        If Not conversation.pastStates.Any(GeneralEnums.ConversationState.Rejected, agent, skill, language) Then
                            If Not conversation.pastStates.Any(GeneralEnums.ConversationState.Connected, agent, skill, language) Then
                                If Not conversation.Abandoned Then
                                    .TotalIgnoredCount = conversation.pastStates.All(GeneralEnums.ConversationState.Alerting, agent, skill, language).Count
                                    .UniqueIgnoredCount = conversation.pastStates.All(GeneralEnums.ConversationState.Alerting, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                                End If
                            End If
                        Else
                            ' RejectedDuration is the longest single Alerting duration among all
                            ' the combination's states, with other states counting as zero.
                            ' Alerting entries of 4 s and 9 s give 9 s.
                            .RejectedDuration = New TimeSpan(conversation.pastStates.All(agent, skill, language).Max(Function(C) If(C.State = GeneralEnums.ConversationState.Alerting, C.Duration, TimeSpan.Zero)).Ticks)
                            .TotalRejectedCount = conversation.pastStates.All(GeneralEnums.ConversationState.Rejected, agent, skill, language).Count
                            .UniqueRejectedCount = conversation.pastStates.All(GeneralEnums.ConversationState.Rejected, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                            If .RejectedDuration < TimeSpan.Zero Then
                                .RejectedDuration = TimeSpan.Zero
                            End If
                        End If

                        If conversation.pastStates.Any(GeneralEnums.ConversationState.Transferred, agent, skill, language) Then
                            .TransferredDuration = New TimeSpan(conversation.pastStates.All(GeneralEnums.ConversationState.Transferred, agent, skill, language).Sum(Function(Entry) Entry.Duration.Ticks))
                            .TotalTransferredCount = conversation.pastStates.All(GeneralEnums.ConversationState.Transferred, agent, skill, language).Count
                            .UniqueTransferredCount = conversation.pastStates.All(GeneralEnums.ConversationState.Transferred, agent, skill, language).Select(Function(C) C.ConversationID).Distinct().Count
                            If .TransferredDuration < TimeSpan.Zero Then
                                .TransferredDuration = TimeSpan.Zero
                            End If
                        End If
                    End With
                    ' Post only queues the record; the loop continues without waiting for the
                    ' block to process it.
                    AddAgentConversationStatisticsActionBlock.Post(data)
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Posts a record the caller has already built onto the same block as
    ''' EnqueueConversationStatistics, so both paths share one processing route.
    ''' </summary>
    Public Sub AddOrUpdateEntry(data As RealtimeAgentConversationStatisticsData)
        AddAgentConversationStatisticsActionBlock.Post(data)
    End Sub

    ''' <summary>
    ''' Packages the agent ID and state interval as a wrapup record. Any exception while building or
    ''' posting it is traced and swallowed, so the caller carries on.
    ''' </summary>
    Public Sub EnqueueWrapup(agent As GeneralDefinitions.Struct_Agent, stateStartTime As DateTime, stateEndTime As DateTime)
        Try
            Dim data As New RealtimeAgentActionStatisticsData()
            With data
                .AgentId = agent.ID
                .Start = stateStartTime
                .Stop = stateEndTime
            End With
            AddAgentWrapupStatisticsActionBlock.Post(data)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Posts a prebuilt wrapup record onto the same block that EnqueueWrapup uses.
    ''' </summary>
    Public Sub AddOrUpdateWrapupEntry(data As RealtimeAgentActionStatisticsData)
        AddAgentWrapupStatisticsActionBlock.Post(data)
    End Sub

    ''' <summary>
    ''' Applies one wrapup record to the statistics entry for its start time and agent. If no entry
    ''' or no bin is found, the record is traced and dropped.
    ''' </summary>
    Private Sub HandleWrapupStatisticsData(data As RealtimeAgentActionStatisticsData)
        ' Holding cloneLock makes the bin update, the cache clearing and the event notifications
        ' one step for any other code that takes the same lock.
        SyncLock cloneLock
            Try
                ' The entry is chosen by the record's start time alone, so the whole wrapup is
                ' credited to the entry where it began.
                Dim statsEntry = GetActionStatisticsEntry(data.Start, data.AgentId)
                If statsEntry IsNot Nothing Then
                    GeneralTrace.Trace.Info("Add action statistics to bin ", statsEntry.TimeStamp, " with ", ", Agent ", data.AgentId, ", StartTime ", data.Start, ", Stop ", data.Stop, ", Stats Class ", Me.GetType().ToString)

                    ' The bin is chosen from the histogram by the record's duration in seconds,
                    ' for example 45.0 for a 45-second wrapup.
                    Dim bin = statsEntry.ActionHistogram(data.Duration.TotalSeconds)
                    If bin IsNot Nothing Then
                        bin.Wrapup += 1
                        bin.WrapupDuration += data.Duration
                        ' Max and min are compared on ticks because Math.Max and Math.Min have no
                        ' TimeSpan overloads. The result is then wrapped back into a TimeSpan.
                        bin.MaxWrapupDuration = New TimeSpan(Math.Max(bin.MaxWrapupDuration.Ticks, data.Duration.Ticks))
                        bin.MinWrapupDuration = New TimeSpan(Math.Min(bin.MinWrapupDuration.Ticks, data.Duration.Ticks))
                        ' Marks the histogram as changed after its bin fields are updated.
                        statsEntry.ActionHistogram.SetToChanged()

                        'invalidate result caches
                        wrapupDurationResults.Clear()
                        wrapupResults.Clear()
                        MaxWrapupDurationResults.Clear()
                        MaxWrapupResults.Clear()
                        MinWrapupDurationResults.Clear()
                        MinWrapupResults.Clear()
                        AverageWrapupDurationResults.Clear()
                        AverageWrapupResults.Clear()

                        ' The event is raised after the caches are cleared and while the lock is
                        ' still held. Handlers therefore see the updated bin, and any result they
                        ' request is recomputed rather than served from a stale cache.
                        RaiseEvent RealtimeAgentWrapupStatisticsDataAdded(Me, New RealtimeAgentWrapupStatisticsDataAddedEventArgs With {
                                                                              .Data = data
                                                                          })
                        ' The overridable hook runs after the event, still inside the lock, and
                        ' receives the same record.
                        OnRealtimeAgentWrapupStatisticsDataAdded(data)
                    Else
                        ' The histogram returned Nothing for this duration, so the record is
                        ' traced and not counted.
                        GeneralTrace.Trace.Info("Add call failed. No bin.")
                    End If
                Else
                    GeneralTrace.Trace.Info("Add call failed. No entry for call start time.")
                End If
            Catch add As Exception
                ' Any failure during the update is traced, and SyncLock still releases cloneLock
                ' when the block exits. Fields already changed before the failure stay changed.
                GeneralTrace.Trace.Error(add)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Does nothing by default. A derived class can override it to react to each applied wrapup
    ''' record, and it is called while cloneLock is held.
    ''' </summary>
    Public Overridable Sub OnRealtimeAgentWrapupStatisticsDataAdded(data As RealtimeAgentActionStatisticsData)

    End Sub

    ''' <summary>
    ''' Builds the same kind of record as EnqueueWrapup but posts it to the activity block. Errors
    ''' are likewise traced and swallowed.
    ''' </summary>
    Public Sub EnqueueActivity(agent As GeneralDefinitions.Struct_Agent, stateStartTime As DateTime, stateEndTime As DateTime)
        Try
            Dim data As New RealtimeAgentActionStatisticsData()
            With data
                .AgentId = agent.ID
                .Start = stateStartTime
                .Stop = stateEndTime
            End With
            AddAgentActivityStatisticsActionBlock.Post(data)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Posts a prebuilt activity record onto the same block that EnqueueActivity uses.
    ''' </summary>
    Public Sub AddOrUpdateActivityEntry(data As RealtimeAgentActionStatisticsData)
        AddAgentActivityStatisticsActionBlock.Post(data)
    End Sub

End Class
