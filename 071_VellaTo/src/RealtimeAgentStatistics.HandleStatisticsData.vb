' Feeds realtime per-agent action (activity and idle) and conversation records into histogram
' entries that are grouped by time slot and kept in two concurrent stores, and later ages those
' entries out. Idle records can be queued through AddAgentIdleStatisticsActionBlock. Each handler
' method resolves or creates the entry for the record's slot through GetActionStatisticsEntry or
' GetConversationStatisticsEntry, updates one histogram bin that it picks by duration, clears
' every cached result collection for the measures it touched, then raises an event and calls an
' overridable hook. The handlers and both RemoveEntry overloads take cloneLock, so an entry's bins
' are never updated while that entry is being removed. RemoveEntries drops entries whose slot lies
' before a cutoff, then reapplies the filter and marks the statistics as changed.
Imports MCCInterfaces
Imports System.Net.Mail
Imports VellaTo.JobProcessingStatusDefinitions
Imports System.Collections.Concurrent
Imports VellaTo.StatisticsGeneralDefinitions.Struct_Statistic
Imports VellaTo.StatisticsGeneralDefinitions
Imports System.IO.Compression

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Adds one activity record: it finds or creates the entry for the record's agent and the slot
    ''' containing data.Start, picks a bin by the activity duration, counts the record once and
    ''' folds its duration into the bin's total, max and min. For example, a bin holding max 30 s
    ''' and min 10 s that receives a 45 s activity ends with max 45 s and min 10 s, and its Activity
    ''' count rises by one.
    ''' </summary>
    Private Sub HandleActivityStatisticsData(data As RealtimeAgentActionStatisticsData)

        ' Shares cloneLock with both RemoveEntry overloads, so RemoveEntries cannot detach this
        ' entry's histogram halfway through the update below.
        SyncLock cloneLock

            Try
                Dim entry As RealtimeAgentActionStatisticsEntry = GetActionStatisticsEntry(data.Start, data.AgentId)

                If entry IsNot Nothing Then

                    GeneralTrace.Trace.Info("Add action statistics to bin ", entry.TimeStamp, " with ", ", Agent ", data.AgentId, ", StartTime ", data.Start, ", Stop ", data.Stop, ", Stats Class ", Me.GetType().ToString)

                    ' The histogram's default member maps a duration in seconds to a bin. Nothing
                    ' means no bin covers that duration, which the Else branch below handles.
                    Dim bin As RealtimeAgentActionHistogramEntry = entry.ActionHistogram(data.Duration.TotalSeconds)
                    If bin IsNot Nothing Then

                        bin.Activity += 1
                        bin.ActivityDuration += data.Duration
                        bin.MaxActivityDuration = New TimeSpan(Math.Max(bin.MaxActivityDuration.Ticks, data.Duration.Ticks))
                        bin.MinActivityDuration = New TimeSpan(Math.Min(bin.MinActivityDuration.Ticks, data.Duration.Ticks))

                        ' Flags the histogram as modified so that consumers of its change state
                        ' see the new counts.
                        entry.ActionHistogram.SetToChanged()

                        ' invalidates all
                        ActivityDurationResults.Clear()
                        ActivityResults.Clear()
                        MaxActivityDurationResults.Clear()
                        MaxActivityResults.Clear()
                        MinActivityDurationResults.Clear()
                        MinActivityResults.Clear()
                        AverageActivityDurationResults.Clear()
                        AverageActivityResults.Clear()

                        ' The event is raised before the overridable hook, and both run
                        ' synchronously while cloneLock is still held. A handler that waits for
                        ' another thread that needs cloneLock would block both threads.
                        RaiseEvent RealtimeAgentActivityStatisticsDataAdded(Me, New RealtimeAgentActivityStatisticsDataAddedEventArgs With {.Data = data})
                        OnRealtimeAgentActivityStatisticsDataAdded(data)

                    Else
                        ' Without a bin the record is dropped: no counter or cached result is
                        ' touched and no event is raised.
                        GeneralTrace.Trace.Info("Add call failed. No bin.")

                    End If

                Else
                    GeneralTrace.Trace.Info("Add call failed. No entry for call start time.")

                End If

            Catch ex As Exception
                ' Failures are logged and swallowed, so the caller never sees an exception from a
                ' malformed record.
                GeneralTrace.Trace.Error(ex)
            End Try

        End SyncLock

    End Sub

    ''' <summary>
    ''' Empty extension point for subclasses. It runs after the activity event, still inside
    ''' cloneLock, only for records that reached a bin.
    ''' </summary>
    Public Overridable Sub OnRealtimeAgentActivityStatisticsDataAdded(data As RealtimeAgentActionStatisticsData)
    End Sub

#Region "Idle"

    ''' <summary>
    ''' Builds an idle record from the agent's ID and the state's start and end times, then queues
    ''' it. Duration is not assigned here, and the handler reads it when it picks a bin. Errors
    ''' while building or posting are logged rather than thrown.
    ''' </summary>
    Public Sub EnqueueIdle(agent As GeneralDefinitions.Struct_Agent, stateStartTime As DateTime, stateEndTime As DateTime)
        Try
            Dim action As New RealtimeAgentActionStatisticsData
            With action
                .AgentId = agent.ID
                .Start = stateStartTime
                .Stop = stateEndTime
            End With
            ' Post queues the record and returns without waiting. The bin update happens later,
            ' when the block's consumer runs.
            AddAgentIdleStatisticsActionBlock.Post(action)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Queues a record built by the caller without changes. Unlike EnqueueIdle, this method has no
    ''' Try, so an exception from Post reaches the caller.
    ''' </summary>
    Public Sub AddOrUpdateIdleEntry(data As RealtimeAgentActionStatisticsData)
        AddAgentIdleStatisticsActionBlock.Post(data)
    End Sub

    ''' <summary>
    ''' Mirrors HandleActivityStatisticsData but updates the Idle counters and durations, clears
    ''' only the idle result caches and raises the idle event. The entry is still chosen by agent
    ''' and the slot of data.Start, so activity and idle records for the same agent and slot share
    ''' one entry and one bin layout.
    ''' </summary>
    Private Sub HandleIdleStatisticsData(data As RealtimeAgentActionStatisticsData)

        SyncLock cloneLock

            Try
                Dim entry As RealtimeAgentActionStatisticsEntry = GetActionStatisticsEntry(data.Start, data.AgentId)

                If entry IsNot Nothing Then

                    GeneralTrace.Trace.Info("Add action statistics to bin ", entry.TimeStamp, " with ", ", Agent ", data.AgentId, ", StartTime ", data.Start, ", Stop ", data.Stop, ", Stats Class ", Me.GetType().ToString)

                    ' Same lookup as for activity: the bin is chosen by the idle duration in
                    ' seconds, and it may be Nothing.
                    Dim bin As RealtimeAgentActionHistogramEntry = entry.ActionHistogram(data.Duration.TotalSeconds)
                    If bin IsNot Nothing Then

                        ' Counts one idle period per record, no matter how long it lasted.
                        bin.Idle += 1
                        bin.IdleDuration += data.Duration
                        bin.MaxIdleDuration = New TimeSpan(Math.Max(bin.MaxIdleDuration.Ticks, data.Duration.Ticks))
                        bin.MinIdleDuration = New TimeSpan(Math.Min(bin.MinIdleDuration.Ticks, data.Duration.Ticks))

                        ' Flags the histogram as modified, just as the activity path does.
                        entry.ActionHistogram.SetToChanged()

                        ' invalidates all
                        IdleDurationResults.Clear()
                        IdleResults.Clear()
                        MaxIdleDurationResults.Clear()
                        MaxIdleResults.Clear()
                        MinIdleDurationResults.Clear()
                        MinIdleResults.Clear()
                        AverageIdleDurationResults.Clear()
                        AverageIdleResults.Clear()

                        ' Raised inside cloneLock, before the overridable idle hook.
                        RaiseEvent RealtimeAgentIdleStatisticsDataAdded(Me, New RealtimeAgentIdleStatisticsDataAddedEventArgs With {.Data = data})
                        OnRealtimeAgentIdleStatisticsDataAdded(data)

                    Else
                        GeneralTrace.Trace.Info("Add call failed. No bin.")

                    End If

                Else
                    ' Reached when GetActionStatisticsEntry returned Nothing, which happens only
                    ' after it logged an exception.
                    GeneralTrace.Trace.Info("Add call failed. No entry for call start time.")

                End If

            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)
            End Try

        End SyncLock

    End Sub

    ''' <summary>
    ''' Empty extension point for subclasses, called after the idle event for each record that
    ''' reached a bin.
    ''' </summary>
    Public Overridable Sub OnRealtimeAgentIdleStatisticsDataAdded(data As RealtimeAgentActionStatisticsData)
    End Sub

#End Region

#Region "Conversation"

    ''' <summary>
    ''' A single conversation record can carry counts for several outcomes (connected, presented, on
    ''' hold, rejected, ignored, transferred, picked, quick picked, pushed). Each outcome with a
    ''' positive total is binned separately by its own duration, so one record can update several
    ''' bins of the same entry. Counts are added as given rather than by one, and total and unique
    ''' counts are kept apart. The entry is keyed by slot, agent, skill, language and conversation
    ''' type.
    ''' </summary>
    Private Sub HandleConversationStatisticsData(ByVal realtimeAgentStatisticsData As RealtimeAgentConversationStatisticsData)

        Dim data As RealtimeAgentConversationStatisticsData = realtimeAgentStatisticsData
        SyncLock cloneLock

            Try
                ' Used only in the trace messages. GetConversationStatisticsEntry computes the
                ' same slot again for its key.
                Dim currentActiveSlot As DateTime = StatisticsConfiguration.GetTimeStamp(data.StartTime)

                Dim entry As RealtimeAgentConversationStatisticsEntry = GetConversationStatisticsEntry(data.StartTime, data.Agent, data.Skill, data.Language, data.ConversationType)

                If entry IsNot Nothing Then

                    GeneralTrace.Trace.Info("Add conversation statistics with StartTime ", data.StartTime, " to bin ", currentActiveSlot, ", Language ", data.Language, ", Skill ", data.Skill, ", type ", data.ConversationType, ", WaitDuration ", data.PresentedDuration, ", ConnectedTime ", data.ConnectedDuration, ", OnHoldTime ", data.OnHoldDuration, ", Stats Class ", Me.GetType().ToString)

                    ' Only the connected outcome also updates LastConversationTermination.
                    If (data.TotalConnectedCount > 0) Then
                        ' Picks the bin by connected duration, so two outcomes of one record with
                        ' different durations can land in different bins.
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.ConnectedDuration.TotalSeconds)
                        Dim key As New LastConversationTerminationKey(data.ConversationType, data.Agent, data.Skill, data.Language)
                        ' Keeps the latest stop time per type, agent, skill and language. A new
                        ' key stores data.StopTime. Otherwise the larger value wins: with 10:05:00
                        ' stored and a record stopping at 10:03:00, 10:05:00 stays. The update
                        ' function has no side effects, so it gives the same result if the
                        ' dictionary calls it more than once.
                        LastConversationTermination.AddOrUpdate(key, data.StopTime, Function(currentKey As LastConversationTerminationKey, maxStopTime As DateTime)
                                                                                        If data.StopTime > maxStopTime Then
                                                                                            Return data.StopTime
                                                                                        Else
                                                                                            Return maxStopTime
                                                                                        End If
                                                                                    End Function)

                        GeneralTrace.Trace.Info("Add connected at TimeStamp ", currentActiveSlot)
                        ' Accumulates the record's own counts. For example, a bin at
                        ' TotalConnected 3 that receives a record with total 2 and unique 1 moves
                        ' to 5, and UniqueConnected rises by 1.
                        bin.TotalConnected += data.TotalConnectedCount
                        bin.UniqueConnected += data.UniqueConnectedCount
                        bin.ConnectedDuration += data.ConnectedDuration
                        ' Min and max compare ticks, so they track the shortest and longest
                        ' single-record connected duration in this bin.
                        bin.MinConnectedDuration = New TimeSpan(Math.Min(bin.MinConnectedDuration.Ticks, data.ConnectedDuration.Ticks))
                        bin.MaxConnectedDuration = New TimeSpan(Math.Max(bin.MaxConnectedDuration.Ticks, data.ConnectedDuration.Ticks))

                        ' invalidates all
                        ConnectedResults.Clear()
                        MinConnectedResults.Clear()
                        MaxConnectedResults.Clear()
                        AverageConnectedResults.Clear()
                        UniqueConnectedResults.Clear()
                        MinUniqueConnectedResults.Clear()
                        MaxUniqueConnectedResults.Clear()
                        AverageUniqueConnectedResults.Clear()

                        ConnectedDurationResults.Clear()
                        MinConnectedDurationResults.Clear()
                        MaxConnectedDurationResults.Clear()
                        AverageConnectedDurationResults.Clear()
                    End If

                    ' Presented counts are binned by PresentedDuration, which is independent of
                    ' the connected bin chosen above.
                    If (data.TotalPresentedCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.PresentedDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add presented at TimeStamp ", currentActiveSlot)
                        bin.TotalPresented += data.TotalPresentedCount
                        bin.UniquePresented += data.UniquePresentedCount
                        bin.PresentedDuration += data.PresentedDuration
                        bin.MinPresentedDuration = New TimeSpan(Math.Min(bin.MinPresentedDuration.Ticks, data.PresentedDuration.Ticks))
                        bin.MaxPresentedDuration = New TimeSpan(Math.Max(bin.MaxPresentedDuration.Ticks, data.PresentedDuration.Ticks))

                        ' invalidates all
                        PresentedResults.Clear()
                        MinPresentedResults.Clear()
                        MaxPresentedResults.Clear()
                        AveragePresentedResults.Clear()
                        UniquePresentedResults.Clear()
                        MinUniquePresentedResults.Clear()
                        MaxUniquePresentedResults.Clear()
                        AverageUniquePresentedResults.Clear()

                        PresentedDurationResults.Clear()
                        MinPresentedDurationResults.Clear()
                        MaxPresentedDurationResults.Clear()
                        AveragePresentedDurationResults.Clear()

                    End If

                    ' On-hold counts are binned by OnHoldDuration and clear only the on-hold
                    ' caches.
                    If (data.TotalOnHoldCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.OnHoldDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add onhold at TimeStamp ", currentActiveSlot)
                        bin.TotalOnHold += data.TotalOnHoldCount
                        bin.UniqueOnHold += data.UniqueOnHoldCount
                        bin.OnHoldDuration += data.OnHoldDuration
                        bin.MinOnHoldDuration = New TimeSpan(Math.Min(bin.MinOnHoldDuration.Ticks, data.OnHoldDuration.Ticks))
                        bin.MaxOnHoldDuration = New TimeSpan(Math.Max(bin.MaxOnHoldDuration.Ticks, data.OnHoldDuration.Ticks))

                        ' invalidates all
                        OnHoldResults.Clear()
                        MinOnHoldResults.Clear()
                        MaxOnHoldResults.Clear()
                        AverageOnHoldResults.Clear()
                        UniqueOnHoldResults.Clear()
                        MinUniqueOnHoldResults.Clear()
                        MaxUniqueOnHoldResults.Clear()
                        AverageUniqueOnHoldResults.Clear()

                        OnHoldDurationResults.Clear()
                        MinOnHoldDurationResults.Clear()
                        MaxOnHoldDurationResults.Clear()
                        AverageOnHoldDurationResults.Clear()
                    End If

                    ' Rejected counts are binned by RejectedDuration.
                    If (data.TotalRejectedCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.RejectedDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add rejected at TimeStamp ", currentActiveSlot)
                        bin.TotalRejected += data.TotalRejectedCount
                        bin.UniqueRejected += data.UniqueRejectedCount
                        bin.RejectedDuration += data.RejectedDuration
                        bin.MinRejectedDuration = New TimeSpan(Math.Min(bin.MinRejectedDuration.Ticks, data.RejectedDuration.Ticks))
                        bin.MaxRejectedDuration = New TimeSpan(Math.Max(bin.MaxRejectedDuration.Ticks, data.RejectedDuration.Ticks))

                        ' invalidates all
                        RejectedResults.Clear()
                        MinRejectedResults.Clear()
                        MaxRejectedResults.Clear()
                        AverageRejectedResults.Clear()
                        UniqueRejectedResults.Clear()
                        MinUniqueRejectedResults.Clear()
                        MaxUniqueRejectedResults.Clear()
                        AverageUniqueRejectedResults.Clear()

                        RejectedDurationResults.Clear()
                        MinRejectedDurationResults.Clear()
                        MaxRejectedDurationResults.Clear()
                        AverageRejectedDurationResults.Clear()

                    End If

                    ' Ignored counts always go to the bin for 0 seconds, whatever IgnoredDuration
                    ' is. The duration is still added to that bin's total, min and max.
                    If (data.TotalIgnoredCount > 0) Then
                        ' Fixed bin lookup for ignored conversations, independent of the record's
                        ' durations.
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(0.0)
                        GeneralTrace.Trace.Info("Add ignored at TimeStamp ", currentActiveSlot)
                        bin.TotalIgnored += data.TotalIgnoredCount
                        bin.UniqueIgnored += data.UniqueIgnoredCount
                        bin.IgnoredDuration += data.IgnoredDuration
                        bin.MinIgnoredDuration = New TimeSpan(Math.Min(bin.MinIgnoredDuration.Ticks, data.IgnoredDuration.Ticks))
                        bin.MaxIgnoredDuration = New TimeSpan(Math.Max(bin.MaxIgnoredDuration.Ticks, data.IgnoredDuration.Ticks))

                        ' invalidates all
                        IgnoredResults.Clear()
                        MinIgnoredResults.Clear()
                        MaxIgnoredResults.Clear()
                        AverageIgnoredResults.Clear()
                        UniqueIgnoredResults.Clear()
                        MinUniqueIgnoredResults.Clear()
                        MaxUniqueIgnoredResults.Clear()
                        AverageUniqueIgnoredResults.Clear()

                        IgnoredDurationResults.Clear()
                        MinIgnoredDurationResults.Clear()
                        MaxIgnoredDurationResults.Clear()
                        AverageIgnoredDurationResults.Clear()

                    End If

                    ' Transferred counts are binned by TransferredDuration.
                    If (data.TotalTransferredCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.TransferredDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add transferred at TimeStamp ", currentActiveSlot)
                        bin.TotalTransferred += data.TotalTransferredCount
                        bin.UniqueTransferred += data.UniqueTransferredCount
                        bin.TransferredDuration += data.TransferredDuration
                        bin.MinTransferredDuration = New TimeSpan(Math.Min(bin.MinTransferredDuration.Ticks, data.TransferredDuration.Ticks))
                        bin.MaxTransferredDuration = New TimeSpan(Math.Max(bin.MaxTransferredDuration.Ticks, data.TransferredDuration.Ticks))

                        ' invalidates all
                        TransferredResults.Clear()
                        MinTransferredResults.Clear()
                        MaxTransferredResults.Clear()
                        AverageTransferredResults.Clear()
                        UniqueTransferredResults.Clear()
                        MinUniqueTransferredResults.Clear()
                        MaxUniqueTransferredResults.Clear()
                        AverageUniqueTransferredResults.Clear()

                        TransferredDurationResults.Clear()
                        MinTransferredDurationResults.Clear()
                        MaxTransferredDurationResults.Clear()
                        AverageTransferredDurationResults.Clear()

                    End If

                    ' Picked counts are binned by PickedDuration.
                    If (data.TotalPickedCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.PickedDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add picked at TimeStamp ", currentActiveSlot)
                        bin.TotalPicked += data.TotalPickedCount
                        bin.UniquePicked += data.UniquePickedCount
                        bin.PickedDuration += data.PickedDuration
                        bin.MinPickedDuration = New TimeSpan(Math.Min(bin.MinPickedDuration.Ticks, data.PickedDuration.Ticks))
                        bin.MaxPickedDuration = New TimeSpan(Math.Max(bin.MaxPickedDuration.Ticks, data.PickedDuration.Ticks))

                        ' invalidates all
                        PickedResults.Clear()
                        MinPickedResults.Clear()
                        MaxPickedResults.Clear()
                        AveragePickedResults.Clear()
                        UniquePickedResults.Clear()
                        MinUniquePickedResults.Clear()
                        MaxUniquePickedResults.Clear()
                        AverageUniquePickedResults.Clear()

                        PickedDurationResults.Clear()
                        MinPickedDurationResults.Clear()
                        MaxPickedDurationResults.Clear()
                        AveragePickedDurationResults.Clear()

                    End If

                    ' Quick-picked counts are binned by QuickPickedDuration, separately from the
                    ' picked counts.
                    If (data.TotalQuickPickedCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.QuickPickedDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add QuickPicked at TimeStamp ", currentActiveSlot)
                        bin.TotalQuickPicked += data.TotalQuickPickedCount
                        bin.UniqueQuickPicked += data.UniqueQuickPickedCount
                        bin.QuickPickedDuration += data.QuickPickedDuration
                        bin.MinQuickPickedDuration = New TimeSpan(Math.Min(bin.MinQuickPickedDuration.Ticks, data.QuickPickedDuration.Ticks))
                        bin.MaxQuickPickedDuration = New TimeSpan(Math.Max(bin.MaxQuickPickedDuration.Ticks, data.QuickPickedDuration.Ticks))

                        ' invalidates all
                        QuickPickedResults.Clear()
                        MinQuickPickedResults.Clear()
                        MaxQuickPickedResults.Clear()
                        AverageQuickPickedResults.Clear()
                        UniqueQuickPickedResults.Clear()
                        MinUniqueQuickPickedResults.Clear()
                        MaxUniqueQuickPickedResults.Clear()
                        AverageUniqueQuickPickedResults.Clear()

                        QuickPickedDurationResults.Clear()
                        MinQuickPickedDurationResults.Clear()
                        MaxQuickPickedDurationResults.Clear()
                        AverageQuickPickedDurationResults.Clear()

                    End If

                    ' Pushed counts are binned by PushedDuration. This is the last outcome checked
                    ' before the event.
                    If (data.TotalPushedCount > 0) Then
                        Dim bin As RealtimeAgentConversationHistogramEntry = entry.ConversationHistogram(data.PushedDuration.TotalSeconds)
                        GeneralTrace.Trace.Info("Add Pushed at TimeStamp ", currentActiveSlot)
                        bin.TotalPushed += data.TotalPushedCount
                        bin.UniquePushed += data.UniquePushedCount
                        bin.PushedDuration += data.PushedDuration
                        bin.MinPushedDuration = New TimeSpan(Math.Min(bin.MinPushedDuration.Ticks, data.PushedDuration.Ticks))
                        bin.MaxPushedDuration = New TimeSpan(Math.Max(bin.MaxPushedDuration.Ticks, data.PushedDuration.Ticks))

                        ' invalidates all
                        PushedResults.Clear()
                        MinPushedResults.Clear()
                        MaxPushedResults.Clear()
                        AveragePushedResults.Clear()
                        UniquePushedResults.Clear()
                        MinUniquePushedResults.Clear()
                        MaxUniquePushedResults.Clear()
                        AverageUniquePushedResults.Clear()

                        PushedDurationResults.Clear()
                        MinPushedDurationResults.Clear()
                        MaxPushedDurationResults.Clear()
                        AveragePushedDurationResults.Clear()

                    End If

                    ' Raised once per record once an entry exists, even if no outcome had a
                    ' positive count and no bin changed.
                    RaiseEvent RealtimeAgentConversationStatisticsDataAdded(Me, New RealtimeAgentConversationStatisticsDataAddedEventArgs With {.Data = data})
                    OnRealtimeAgentConversationStatisticsDataAdded(data)
                Else
                    ' Reached when entry lookup or creation failed and was logged, so no counts or
                    ' events change.
                    GeneralTrace.Trace.Info("Add call failed. No entry for call start time.")

                End If

            Catch ex As Exception
                ' An exception partway through leaves the outcomes already applied in place and
                ' skips the rest and the event.
                GeneralTrace.Trace.Error("AddCall failed ", ex)
            End Try

        End SyncLock

    End Sub

    ''' <summary>
    ''' Empty extension point for subclasses, called after the conversation event, still inside
    ''' cloneLock.
    ''' </summary>
    Public Overridable Sub OnRealtimeAgentConversationStatisticsDataAdded(ByVal realtimeAgentStatisticsData As RealtimeAgentConversationStatisticsData)
    End Sub

#End Region

    ''' <summary>
    ''' Finds or creates the conversation entry for the slot containing startTime. The key combines
    ''' that slot with agent, type, skill and language, plus the fixed arguments 0 and
    ''' Integer.MaxValue. A new entry gets StatisticsConfiguration.HistogramBins bins. Its TimeStamp
    ''' is not set here, and RemoveEntries reads the slot from the key instead. Returns Nothing only
    ''' after logging an exception.
    ''' </summary>
    Protected Function GetConversationStatisticsEntry(startTime As DateTime, agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, type As ConversationType) As RealtimeAgentConversationStatisticsEntry
        Try
            Dim currentActiveSlot As DateTime = StatisticsConfiguration.GetTimeStamp(startTime)
            Dim entry As RealtimeAgentConversationStatisticsEntry = Nothing
            Dim key As New RealtimeAgentConversationStatisticsKey(currentActiveSlot, agent, type, Skill, Language, 0, Integer.MaxValue)

            If Not AgentConversationStatisticsStore.TryGetValue(key, entry) Then
                GeneralTrace.Trace.Info("No conversation statistics entry with time stamp ", currentActiveSlot)
                ' A failed TryGetValue leaves entry at its default of Nothing, so this branch runs
                ' whenever the key was missing.
                If entry Is Nothing Then
                    entry = New RealtimeAgentConversationStatisticsEntry(StatisticsConfiguration.HistogramBins)
                    ' The handlers in this file call this method while holding cloneLock, and the
                    ' new entry is inserted before it is returned to them.
                    AgentConversationStatisticsStore.TryAdd(key, entry)
                    ' Reapplies the current filter so that the newly added entry is included in
                    ' what the filter covers.
                    applyCurrentFilter()
                End If
            End If

            Return entry

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Finds or creates the action entry for the agent and the slot containing startTime. Activity
    ''' and idle records both come through here, so they share entries.
    ''' </summary>
    Protected Function GetActionStatisticsEntry(startTime As DateTime, agentId As Long) As RealtimeAgentActionStatisticsEntry
        Try
            Dim currentActiveSlot As DateTime = StatisticsConfiguration.GetTimeStamp(startTime)

            Dim entry As RealtimeAgentActionStatisticsEntry = Nothing
            Dim key As New RealtimeAgentActionStatisticsKey(currentActiveSlot, agentId)

            If Not AgentActionStatisticsStore.TryGetValue(key, entry) Then
                GeneralTrace.Trace.Info("No action statistics entry with time stamp ", currentActiveSlot)
                If entry Is Nothing Then
                    entry = New RealtimeAgentActionStatisticsEntry(StatisticsConfiguration.HistogramBins)
                    ' RemoveEntries ages action entries out by this TimeStamp, so a new entry must
                    ' carry its slot here.
                    entry.TimeStamp = currentActiveSlot
                    AgentActionStatisticsStore.TryAdd(key, entry)
                    ' As with conversation entries, the filter is reapplied after each new entry.
                    applyCurrentFilter()
                End If
            End If

            Return entry

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes every conversation and action entry whose slot is strictly earlier than removeTill.
    ''' An entry whose slot equals removeTill is kept. For example, with 15-minute slots and
    ''' removeTill at 10:15, the 10:00 slot goes and the 10:15 slot stays. ConcurrentDictionary
    ''' enumeration tolerates removals during the loop, and each removal takes cloneLock on its own.
    ''' </summary>
    Public Sub RemoveEntries(removeTill As DateTime)
        Try
            GeneralTrace.Trace.Info("Remove entries up to ", removeTill)
            Dim anyRemoved As Boolean = False

            For Each entry In AgentConversationStatisticsStore
                ' Conversation entries are aged out by the TimeStamp stored in their key.
                If DateTime.Compare(entry.Key.TimeStamp, removeTill) < 0 Then
                    RemoveEntry(entry.Key)
                    anyRemoved = True
                End If
            Next ' entry
            For Each entry In AgentActionStatisticsStore
                ' Action entries are aged out by the TimeStamp set on the entry when it was
                ' created.
                If DateTime.Compare(entry.Value.TimeStamp, removeTill) < 0 Then
                    RemoveEntry(entry.Key)
                    anyRemoved = True
                End If
            Next ' entry

            ' The filter is refreshed and the change flag set only when at least one entry was
            ' actually removed.
            If anyRemoved Then
                applyCurrentFilter()
                SetChanged()
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the entry under cloneLock, so it cannot happen in the middle of a handler's bin
    ''' update. The bins are cleared and the histogram detached, so any code still holding the entry
    ''' finds no histogram.
    ''' </summary>
    Private Sub RemoveEntry(key As RealtimeAgentConversationStatisticsKey)
        SyncLock cloneLock

            Try
                Dim entry As RealtimeAgentConversationStatisticsEntry = Nothing

                If AgentConversationStatisticsStore.TryRemove(key, entry) Then
                    entry.ConversationHistogram.Entries.Clear()
                    entry.ConversationHistogram = Nothing
                    entry = Nothing
                End If

            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)

            End Try

        End SyncLock
    End Sub

    ''' <summary>
    ''' Like the conversation overload, but it also marks the histogram as changed before detaching
    ''' it, so its last change state reflects the cleared bins.
    ''' </summary>
    Private Sub RemoveEntry(key As RealtimeAgentActionStatisticsKey)
        SyncLock cloneLock

            Try
                Dim entry As RealtimeAgentActionStatisticsEntry = Nothing

                If AgentActionStatisticsStore.TryRemove(key, entry) Then
                    entry.ActionHistogram.Entries.Clear()
                    entry.ActionHistogram.SetToChanged()
                    entry.ActionHistogram = Nothing
                    entry = Nothing
                End If

            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)

            End Try

        End SyncLock
    End Sub

    Public Overloads Function Clone() As RealtimeAgentStatistics
        ' CType makes Nothing an IEnumerable(Of Long), which selects that Clone overload rather
        ' than this one.
        Return Clone(CType(Nothing, IEnumerable(Of Long)))
    End Function

End Class
