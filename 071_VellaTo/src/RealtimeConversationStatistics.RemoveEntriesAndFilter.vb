' Keeps a time-binned store of conversation statistics, keyed by bin timestamp, conversation type,
' skill and language, and a filtered view of that store. EnqueueAdd splits each conversation into
' one record per skill and language pair and posts it to AddStatisticsActionBlock.
' HandleConversationStatistics, which takes the same record type, finds or creates the bin through
' GetEntry and raises the outcome histogram counters. Any change to the store empties the cached
' result collections through SetChanged and re-runs the applied filter, which rebuilds Data and
' the filtered min and max timestamps. cloneLock keeps removal, adding and deep cloning from
' overlapping.
#Region " Imports "

Imports System.Data.SqlClient
Imports VellaTo.databaseServerAccess
Imports wellevex.CoreLib
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.Serializer
Imports ProtoBuf
Imports wellevex.DataFlow
Imports <xmlns:ns="http://www.messaging.example/XSD/JournalData_V1.xsd">
Imports DevExpress.XtraScheduler.Native
Imports System.ComponentModel

#End Region

Partial Public Class RealtimeConversationStatistics
#Region " Public Members "

    ''' <summary>
    ''' Empties the cached result collections listed below, for each outcome and for the overall and
    ''' duration groups. Call it after any change to the store or the filter so that no collection
    ''' keeps values computed from the earlier data.
    ''' </summary>
    Public Sub SetChanged()
        AbandonedRateResults.Clear()
        AbandonedResults.Clear()

        AverageAbandonedRateResults.Clear()
        averageAbandonedResults.Clear()

        MaxAbandonedRateResults.Clear()
        MaxAbandonedResults.Clear()

        MinAbandonedRateResults.Clear()
        MinAbandonedResults.Clear()

        TotalRateResults.Clear()
        TotalResults.Clear()

        AverageTotalRateResults.Clear()
        averageTotalResults.Clear()

        MaxTotalRateResults.Clear()
        MaxTotalResults.Clear()

        MinTotalRateResults.Clear()
        MinTotalResults.Clear()

        ConnectedRateResults.Clear()
        ConnectedResults.Clear()

        AverageConnectedRateResults.Clear()
        averageConnectedResults.Clear()

        MaxConnectedRateResults.Clear()
        MaxConnectedResults.Clear()

        MinConnectedRateResults.Clear()
        MinConnectedResults.Clear()

        ReceivedRateResults.Clear()
        ReceivedResults.Clear()

        AverageReceivedRateResults.Clear()
        averageReceivedResults.Clear()

        MaxReceivedRateResults.Clear()
        MaxReceivedResults.Clear()

        MinReceivedRateResults.Clear()
        MinReceivedResults.Clear()

        TransferredRateResults.Clear()
        TransferredResults.Clear()

        AverageTransferredRateResults.Clear()
        averageTransferredResults.Clear()

        MaxTransferredRateResults.Clear()
        MaxTransferredResults.Clear()

        MinTransferredRateResults.Clear()
        MinTransferredResults.Clear()

        PushedRateResults.Clear()
        PushedResults.Clear()

        AveragePushedRateResults.Clear()
        averagePushedResults.Clear()

        MaxPushedRateResults.Clear()
        MaxPushedResults.Clear()

        MinPushedRateResults.Clear()
        MinPushedResults.Clear()

        PickedRateResults.Clear()
        PickedResults.Clear()

        AveragePickedRateResults.Clear()
        averagePickedResults.Clear()

        MaxPickedRateResults.Clear()
        MaxPickedResults.Clear()

        MinPickedRateResults.Clear()
        MinPickedResults.Clear()

        UnhandledRateResults.Clear()
        UnhandledResults.Clear()

        averageUnhandledRateResults.Clear()
        averageUnhandledResults.Clear()

        MaxUnhandledRateResults.Clear()
        MaxUnhandledResults.Clear()

        MinUnhandledRateResults.Clear()
        MinUnhandledResults.Clear()

        RejectedRateResults.Clear()
        RejectedResults.Clear()

        averageRejectedRateResults.Clear()
        averageRejectedResults.Clear()

        MaxRejectedRateResults.Clear()
        MaxRejectedResults.Clear()

        MinRejectedRateResults.Clear()
        MinRejectedResults.Clear()

        RateResults.Clear()
        Results.Clear()

        AverageRateResults.Clear()
        averageResults.Clear()

        MaxRateResults.Clear()
        MaxResults.Clear()

        MinRateResults.Clear()
        MinResults.Clear()

        ' Unlike the outcome groups above, the duration results have no separate rate collections.
        durationResults.Clear()
        AverageDurationResults.Clear()
        maxDurationResults.Clear()
        minDurationResults.Clear()
    End Sub

    ''' <summary>
    ''' Removes every bin whose key timestamp is strictly earlier than removeTill. For example, with
    ''' removeTill 10:00 a 09:45 bin is removed and a 10:00 bin is kept. Errors are logged and not
    ''' rethrown.
    ''' </summary>
    Public Sub RemoveEntries(ByVal removeTill As DateTime)
        Try
            Dim changed As Boolean = False
            GeneralTrace.Trace.Info("Remove entries up to ", removeTill)
            For Each item In ConversationStatisticsStore
                If item.Key.TimeStamp < removeTill Then
                    RemoveEntry(item.Key)
                    changed = True
                End If
            Next
            ' The filter and caches are refreshed once after the loop, and only if at least one
            ' bin was removed, so a purge that finds nothing leaves the cached results as they
            ' are.
            If changed Then
                applyCurrentFilter()
                SetChanged()
            End If

        Catch ex As Exception
            GeneralTrace.Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds cloneLock so that a removal cannot interleave with a clone or a histogram update. If
    ''' the key is not present, TryRemove fails and nothing else happens.
    ''' </summary>
    Private Sub RemoveEntry(key As RealtimeConversationStatisticsKey)
        SyncLock cloneLock
            Try
                Dim removed As RealtimeConversationStatisticsEntry = Nothing
                If ConversationStatisticsStore.TryRemove(key, removed) Then
                    ' The removed entry's histogram lists are emptied and the histogram references
                    ' set to Nothing, so the entry no longer refers to its bin data.
                    removed.OutcomeHistogram.Entries.Clear()
                    removed.OutcomeHistogram = Nothing
                    removed.StateHistogram.Entries.Clear()
                    removed.StateHistogram = Nothing
                    removed = Nothing
                End If
            Catch ex As Exception
                GeneralTrace.Trace.[Error](ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Posts one record for every combination of past skill and past language. For example, 2
    ''' skills and 3 languages give 6 records. If either list is empty, nothing is posted. A
    ''' conversation that is Nothing or of Undefined type is only logged.
    ''' </summary>
    Public Sub EnqueueAdd(ByVal conversation As Struct_Conversation)
        Try
            If conversation IsNot Nothing AndAlso conversation.ConversationType <> ConversationType.Undefined Then
                For Each skill In conversation.pastStates.Skills
                    For Each language In conversation.pastStates.Languages
                        ' Picked is set for MyCCPick or PBXPick dispatch. Pushed is set for
                        ' PBXPush dispatch, or whenever a pushing agent is present, whatever the
                        ' dispatch mode. Transferred is checked separately for each skill and
                        ' language pair, so one conversation can count as transferred under only
                        ' some pairs.
                        Dim nextStep = New RealtimeConversationStatisticsData With {
                                                    .Language = language,
                                                    .Skill = skill,
                                                    .ConversationType = conversation.ConversationType,
                                                    .TimeUntilConnect = conversation.PickTime,
                                                    .StartTime = conversation.StartTime,
                                                    .StopTime = conversation.StateChangeTime,
                                                    .ConnectedTime = conversation.TotalActiveTime,
                                                    .Abandoned = conversation.Abandoned,
                                                    .Unhandled = conversation.Unhandled,
                                                    .Connected = conversation.WasConnected,
                                                    .Rejected = conversation.Rejected,
                                                    .Picked = conversation.DispatchMode = PickMode.MyCCPick Or conversation.DispatchMode = PickMode.PBXPick,
                                                    .QuickPicked = conversation.WasQuickPicked,
                                                    .Pushed = (conversation.DispatchMode = PickMode.PBXPush) Or (conversation.PushingAgent IsNot Nothing),
                                                    .Transferred = conversation.pastStates.Any(ConversationState.Transferred, skill, language)
                                                }
                        ' Posting only queues the record; the histogram counters change when the
                        ' record is processed, not here.
                        AddStatisticsActionBlock.Post(nextStep)
                        GeneralTrace.Trace.Info("Conversation statistics enqueued: ", AddStatisticsActionBlock.Count)
                    Next

                Next
            Else
                ' CObj gives both branches of If the type Object, so the trace can log Nothing
                ' when there is no conversation.
                GeneralTrace.Trace.Info("Ignore entry for Change[", If(conversation Is Nothing, Nothing, CObj(conversation.StateChangeTime)), "]")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.[Error](ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs under cloneLock. It adds one record to the histogram of its bin, which is chosen by
    ''' StartTime, skill, language and type. If no entry can be obtained, the record is dropped with
    ''' a trace line.
    ''' </summary>
    Private Sub HandleConversationStatistics(ByVal conversationStatisticsData As RealtimeConversationStatisticsData)
        SyncLock cloneLock
            Try

                ' This bin timestamp is only used in the trace output; GetEntry computes the bin
                ' again itself.
                Dim Timestamp As DateTime = StatisticsConfiguration.GetTimeStamp(conversationStatisticsData.StartTime)
                Dim conversationStatisticsEntry As RealtimeConversationStatisticsEntry

                conversationStatisticsEntry = GetEntry(conversationStatisticsData.StartTime, conversationStatisticsData.Skill, conversationStatisticsData.Language, conversationStatisticsData.ConversationType)

                If conversationStatisticsEntry IsNot Nothing Then
                    GeneralTrace.Trace.Info("Add conversation statistics with StartTime ", conversationStatisticsData.StartTime, " to bin ", Timestamp, ", Language ", conversationStatisticsData.Language, ", Skill ", conversationStatisticsData.Skill, ", type ", conversationStatisticsData.ConversationType, ", ActiveTime ", conversationStatisticsData.ConnectedTime, ", ConnectedTime ", conversationStatisticsData.TimeUntilConnect, ", Stats Class ", Me.[GetType].ToString())

                    ' Total duration runs from start to the last state change. If StopTime is
                    ' earlier than StartTime, the negative value is clamped to zero, so the
                    ' outcome falls in the histogram slot for 0 seconds.
                    Dim TotalTime As TimeSpan = conversationStatisticsData.StopTime - conversationStatisticsData.StartTime

                    If TotalTime < TimeSpan.Zero Then
                        TotalTime = TimeSpan.Zero
                    End If

                    If conversationStatisticsData.Connected Then
                        GeneralTrace.Trace.Info("Add connected at TimeStamp ", Timestamp)
                        ' Connected is the only outcome placed by time until connect; the others
                        ' use total duration. For example, a call that started at 10:00:00,
                        ' connected after 20 s and stopped at 10:01:30 adds Connected at 20 s and
                        ' Received at 90 s.
                        conversationStatisticsEntry.OutcomeHistogram(conversationStatisticsData.TimeUntilConnect.TotalSeconds).Connected += 1
                    End If

                    If conversationStatisticsData.Abandoned Then
                        GeneralTrace.Trace.Info("Add abandoned at TimeStamp ", Timestamp)
                        conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Abandoned += 1
                    End If

                    If conversationStatisticsData.Unhandled Then
                        GeneralTrace.Trace.Info("Add unhandled at TimeStamp ", Timestamp)
                        conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Unhandled += 1
                    End If

                    If conversationStatisticsData.Rejected Then
                        GeneralTrace.Trace.Info("Add Rejected at TimeStamp ", Timestamp)
                        conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Rejected += 1
                    End If

                    If conversationStatisticsData.Picked Then
                        conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Picked += 1
                    End If

                    If conversationStatisticsData.Transferred Then
                        conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Transferred += 1
                    End If

                    If conversationStatisticsData.Pushed Then
                        conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Pushed += 1
                    End If

                    ' Received is raised for every record, so one record can raise several
                    ' counters, such as Abandoned, Rejected and Received together.
                    conversationStatisticsEntry.OutcomeHistogram(TotalTime.TotalSeconds).Received += 1
                    ' The caches are emptied after each record. The event and the overridable hook
                    ' then run while cloneLock is still held.
                    SetChanged()
                    RaiseEvent RealtimeConversationStatisticsDataAdded(Me, New RealtimeConversationStatisticsDataAddedEventArgs() With {
                                                           .Data = conversationStatisticsData
                    })
                    OnRealtimeConversationStatisticsDataAdded(conversationStatisticsData)
                Else

                    GeneralTrace.Trace.Info("Add call failed. No entry for call start time.")
                End If
            Catch ex As Exception
                GeneralTrace.Trace.[Error]("AddCall failed ", ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Empty by default. A derived class can override it to react to each added record; it is
    ''' called after the event has been raised.
    ''' </summary>
    Public Overridable Sub OnRealtimeConversationStatisticsDataAdded(ByVal conversationStatisticsData As RealtimeConversationStatisticsData)
    End Sub

    ''' <summary>
    ''' Get a specific statistic.
    ''' </summary>
    Friend Function GetEntry(ByVal key As RealtimeConversationStatisticsKey) As RealtimeConversationStatisticsEntry
        ' Returns the stored entry for the key, or creates an empty one with the configured
        ' HistogramBins and adds it. After adding, it re-applies the current filter so that the
        ' new bin shows up in the filtered Data. It returns Nothing only if an exception occurs.
        Try
            Dim timestamp As DateTime = StatisticsConfiguration.GetTimeStamp(key.TimeStamp)
            Dim conversationStatisticsEntry As RealtimeConversationStatisticsEntry = Nothing

            If Not ConversationStatisticsStore.TryGetValue(key, conversationStatisticsEntry) Then
                GeneralTrace.Trace.Info("No entry with time stamp ", timestamp)
                If conversationStatisticsEntry Is Nothing Then
                    conversationStatisticsEntry = New RealtimeConversationStatisticsEntry(StatisticsConfiguration.HistogramBins)
                    ConversationStatisticsStore.TryAdd(key, conversationStatisticsEntry)
                    applyCurrentFilter()
                End If
            End If

            Return conversationStatisticsEntry
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Get a specific statistic.
    ''' </summary>
    Friend Function GetEntry(ByVal startTime As DateTime, ByVal Skill As Struct_Skill, ByVal Language As Struct_Language, ByVal conversationType As ConversationType) As RealtimeConversationStatisticsEntry
        Try
            ' The start time is snapped to its bin by GetTimeStamp, so conversations starting in
            ' the same bin with the same type, skill and language share one entry.
            Dim Key As New RealtimeConversationStatisticsKey(StatisticsConfiguration.GetTimeStamp(startTime), conversationType, Skill, Language)
            Return GetEntry(Key)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function

#End Region


#Region " Private Members "

    ''' <summary>
    ''' Lazily filters Data, which is the filtered view when a filter is applied, to keys that match
    ''' the cache key and lie within its bounds. The query runs again each time the result is
    ''' enumerated.
    ''' </summary>
    Friend Function getResultData(ByVal key As CacheKeyWithBounds) As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))
        Return Data.Where(Function(E) CacheKey.MatchesFilterAndIsInBounds(key, E.Key))
    End Function

    ''' <summary>
    ''' Same as the bounded overload, but only the cache key's filter is checked, with no bounds.
    ''' </summary>
    Friend Function getResultData(ByVal key As CacheKey) As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))
        Return Data.Where(Function(E) CacheKey.MatchesFilter(key, E.Key))
    End Function

#End Region

    ''' <summary>
    ''' ApplyFilter compares this with a new filter by reference, not by content.
    ''' </summary>
    Private Property AppliedFilter As MCCFilter
    Public Property FilteredMinTimeStamp As DateTime
    Public Property FilteredMaxTimeStamp As DateTime

    ''' <summary>
    ''' While _Data is Nothing, Data is the whole store. ApplyFilter and applyCurrentFilter replace
    ''' it with the filtered selection, and ResetFilter returns it to the whole store.
    ''' </summary>
    Public ReadOnly Property Data As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))
        Get
            If _Data Is Nothing Then
                _Data = ConversationStatisticsStore
            End If
            Return _Data
        End Get
    End Property
    Private ReadOnly Property Filtered As Boolean
        Get
            Return _Filtered
        End Get
    End Property

    ''' <summary>
    ''' Ignores Nothing and the filter instance already applied; a different instance with equal
    ''' criteria is still recomputed. The selection is stored without ToList, so Data runs against
    ''' the live store, while the min and max timestamps are fixed when this runs. If nothing
    ''' matches, min stays DateTime.MaxValue and max stays DateTime.MinValue.
    ''' </summary>
    Public Sub ApplyFilter(ByVal filter As MCCFilter)
        Try
            If filter IsNot Nothing AndAlso filter IsNot AppliedFilter Then
                SetChanged()
                Dim selection = ConversationStatisticsStore.Where(Function(Entry) Entry.Key.MatchesFilter(filter))
                Dim maxTimeStamp As DateTime = DateTime.MinValue
                Dim minTimeStamp As DateTime = DateTime.MaxValue
                For Each item In selection
                    If item.Key.TimeStamp > maxTimeStamp Then maxTimeStamp = item.Key.TimeStamp
                    If item.Key.TimeStamp < minTimeStamp Then minTimeStamp = item.Key.TimeStamp
                Next
                _Data = selection
                FilteredMaxTimeStamp = maxTimeStamp
                FilteredMinTimeStamp = minTimeStamp
                AppliedFilter = filter
                _Filtered = True
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies AppliedFilter after bins are added or removed; with no applied filter it does
    ''' nothing. ToList makes Data a snapshot that changes only when this runs again. The caches are
    ''' not emptied here; RemoveEntries and HandleConversationStatistics call SetChanged themselves.
    ''' </summary>
    Private Sub applyCurrentFilter()
        Try
            If AppliedFilter IsNot Nothing Then
                Dim selection = ConversationStatisticsStore.Where(Function(Entry) Entry.Key.MatchesFilter(AppliedFilter)).ToList
                Dim maxTimeStamp As DateTime = DateTime.MinValue
                Dim minTimeStamp As DateTime = DateTime.MaxValue
                For Each item In selection
                    If item.Key.TimeStamp > maxTimeStamp Then maxTimeStamp = item.Key.TimeStamp
                    If item.Key.TimeStamp < minTimeStamp Then minTimeStamp = item.Key.TimeStamp
                Next
                _Data = selection
                FilteredMaxTimeStamp = maxTimeStamp
                FilteredMinTimeStamp = minTimeStamp
                _Filtered = True
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the filter state. On the next read, Data falls back to the whole store, and the
    ''' caches are emptied so that results are built from unfiltered data.
    ''' </summary>
    Public Sub ResetFilter()
        AppliedFilter = Nothing
        _Filtered = False
        _Data = Nothing
        SetChanged()
    End Sub


    ''' <summary>
    ''' Takes a protobuf deep copy under cloneLock, so no bin is added or removed while the copy is
    ''' made. The time taken is traced. On any exception it logs the error and returns Nothing.
    ''' </summary>
    Public Function Clone() As RealtimeConversationStatistics
        Try
            SyncLock cloneLock
                Dim clonedStatistics As RealtimeConversationStatistics
                Dim cloneStopwatch As New Stopwatch
                cloneStopwatch.Start()
                clonedStatistics = ProtoBufSerializer.DeepClone(Me)
                cloneStopwatch.Stop()
                GeneralTrace.Trace.Info("DeepClone of RealtimeConversationStatistics took, ", cloneStopwatch.Elapsed)
                Return clonedStatistics
            End SyncLock
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function
End Class
