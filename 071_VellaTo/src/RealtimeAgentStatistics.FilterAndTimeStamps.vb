' Partial class that caches aggregated agent statistics, narrows the statistics it reads with a
' filter, and reports the time range those statistics cover. Calculations such as
' AverageTransferredDuration read through ConversationData or ActionData, and store results in
' per-measure dictionaries keyed by the full statistics key. ApplyFilter and ResetFilter replace
' the data those properties return, and Init installs new configuration. All three call SetChanged
' first, so no cached result outlives the data it was computed from. The timestamp and width
' helpers read the complete stores, so they ignore any filter in place.
Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' Returns the memoised value when this exact key was already computed. Otherwise it averages,
    ''' in ticks, each matching entry's histogram average between lower and upper. Entries are not
    ''' weighted by how many conversations they hold: per-entry averages of 30 s and 60 s give 45 s.
    ''' CLng rounds the Double mean back to whole ticks. With no matching entry the result is
    ''' TimeSpan.Zero, and that zero is cached like any other value.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Dim Key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim Result As TimeSpan
        If Not AverageTransferredDurationResults.TryGetValue(Key, Result) Then
            Dim Data = getConversationResultData(Key)
            If Data.Count > 0 Then
                ' Each entry's AverageTransferredDuration is computed separately and converted to
                ' Ticks before Enumerable.Average runs over all of them.
                Result = New TimeSpan(CLng(Data.Average(Function(e) e.Value.ConversationHistogram.AverageTransferredDuration(lower, upper).Ticks)))
            Else
                Result = TimeSpan.Zero
            End If
            ' Stores the result under the key so repeat calls skip the scan until SetChanged
            ' clears the dictionary.
            AverageTransferredDurationResults.AddOrUpdate(Key, Result, Function(k, v) Result)
        End If
        Return Result
    End Function
#Region "Aggregations"

    ''' <summary>
    ''' Falls back to the complete conversation store whenever no filtered list is held, such as
    ''' before any filter is applied or after ResetFilter. Any later read then sees the store again.
    ''' </summary>
    Public ReadOnly Property ConversationData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
        Get
            If _ConversationData Is Nothing Then
                _ConversationData = AgentConversationStatisticsStore
            End If
            Return _ConversationData
        End Get
    End Property
    ''' <summary>
    ''' Same fallback as ConversationData, but for the action statistics store.
    ''' </summary>
    Public ReadOnly Property ActionData As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry))
        Get
            If _ActionData Is Nothing Then
                _ActionData = AgentActionStatisticsStore
            End If
            Return _ActionData
        End Get
    End Property
    ''' <summary>
    ''' True only after applyCurrentFilter has installed filtered lists, and false again after
    ''' ResetFilter.
    ''' </summary>
    Private ReadOnly Property Filtered As Boolean
        Get
            Return _Filtered
        End Get
    End Property
    ''' <summary>
    ''' A Nothing filter is ignored, and so is the same filter instance passed again, because the
    ''' comparison is by reference. A different object with equal settings is still applied.
    ''' Exceptions are logged rather than thrown to the caller.
    ''' </summary>
    Public Sub ApplyFilter(filter As GeneralDefinitions.MCCFilter)
        Try
            If Not filter Is Nothing Then
                If Not filter Is AppliedFilter Then
                    ' Caches are cleared before the data is swapped, so no cached result computed
                    ' from the previous data set can be returned afterwards.
                    SetChanged()
                    AppliedFilter = filter
                    applyCurrentFilter()
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Materialises the entries whose keys match AppliedFilter into lists, so the filtered view is
    ''' a snapshot taken now. Entries added to the stores later are not part of it. It also records
    ''' the earliest and latest timestamps among the matching action and conversation entries
    ''' together.
    ''' </summary>
    Private Sub applyCurrentFilter()
        Dim FilteredConnStatKeys As List(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
        Dim FilteredActStatKeys As List(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry))
        Try
            If Not AppliedFilter Is Nothing Then
                FilteredConnStatKeys = AgentConversationStatisticsStore.Where(Function(Entry) Entry.Key.MatchesFilter(AppliedFilter)).ToList
                FilteredActStatKeys = AgentActionStatisticsStore.Where(Function(Entry) Entry.Key.MatchesFilter(AppliedFilter)).ToList
                ' Seeded with the opposite extremes so the first entry seen sets both bounds. If
                ' nothing matches, FilteredMaxTimeStamp stays Date.MinValue and
                ' FilteredMinTimeStamp stays Date.MaxValue.
                Dim MaxTimeStamp As Date = Date.MinValue
                Dim MinTimeStamp As Date = Date.MaxValue
                For Each Item In FilteredConnStatKeys
                    If Item.Key.TimeStamp > MaxTimeStamp Then MaxTimeStamp = Item.Key.TimeStamp
                    If Item.Key.TimeStamp < MinTimeStamp Then MinTimeStamp = Item.Key.TimeStamp
                Next

                For Each Item In FilteredActStatKeys
                    If Item.Key.TimeStamp > MaxTimeStamp Then MaxTimeStamp = Item.Key.TimeStamp
                    If Item.Key.TimeStamp < MinTimeStamp Then MinTimeStamp = Item.Key.TimeStamp
                Next

                _ConversationData = FilteredConnStatKeys
                    _ActionData = FilteredActStatKeys
                FilteredMaxTimeStamp = MaxTimeStamp
                FilteredMinTimeStamp = MinTimeStamp
                _Filtered = True
            Else
                ' With no filter set, both properties point straight back at the full stores.
                _ConversationData = AgentConversationStatisticsStore
                    _ActionData = AgentActionStatisticsStore
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the caches and drops the filtered lists, so ConversationData and ActionData fall back
    ''' to the stores on their next read. FilteredMinTimeStamp and FilteredMaxTimeStamp keep their
    ''' last values.
    ''' </summary>
    Public Sub ResetFilter()
        SetChanged()
        AppliedFilter = Nothing
            _Filtered = False
        _ActionData = Nothing
            _ConversationData = Nothing
    End Sub

    ''' <summary>
    ''' Deferred query: the Where runs against whatever ConversationData returns when it is
    ''' enumerated. Key.MatchesWithData decides which entries belong to the requested key.
    ''' </summary>
    Private Function getConversationResultData(FilterKey As RealtimeAgentConversationStatisticsKey) As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
        Return ConversationData.Where(Function(e) e.Key.MatchesWithData(FilterKey))
    End Function
    Private Function getActionResultData(FilterKey As RealtimeAgentActionStatisticsKey) As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry))
        Return ActionData.Where(Function(e) e.Key.MatchesWithData(FilterKey))
    End Function
    ''' <summary>
    ''' Overload for keys carrying bounds; the argument's static type selects this version over the
    ''' plain-key one.
    ''' </summary>
    Private Function getActionResultData(FilterKey As RealtimeAgentActionStatisticsKeyWithBounds) As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry))
        Return ActionData.Where(Function(e) e.Key.MatchesWithData(FilterKey))
    End Function
    ''' <summary>
    ''' Empties every memoised result dictionary, covering totals, minimum, maximum and average for
    ''' each counted event and each duration. A new cache dictionary added to the class must also be
    ''' cleared here, or it will keep returning results from data that no longer applies.
    ''' </summary>
    Public Sub SetChanged()
        ActivityDurationResults.Clear()
        ActivityResults.Clear()
        MaxActivityDurationResults.Clear()
        MaxActivityResults.Clear()
        MinActivityDurationResults.Clear()
        MinActivityResults.Clear()
        AverageActivityDurationResults.Clear()
        AverageActivityResults.Clear()

        wrapupDurationResults.Clear()
        wrapupResults.Clear()
        MaxWrapupDurationResults.Clear()
        MaxWrapupResults.Clear()
        MinWrapupDurationResults.Clear()
        MinWrapupResults.Clear()
        AverageWrapupDurationResults.Clear()
        AverageWrapupResults.Clear()

        ConnectedResults.Clear()
        MinConnectedResults.Clear()
        MaxConnectedResults.Clear()
        AverageConnectedResults.Clear()

        ConnectedDurationResults.Clear()
        MinConnectedDurationResults.Clear()
        MaxConnectedDurationResults.Clear()
        AverageConnectedDurationResults.Clear()

        PresentedResults.Clear()
        MinPresentedResults.Clear()
        MaxPresentedResults.Clear()
        AveragePresentedResults.Clear()

        PresentedDurationResults.Clear()
        MinPresentedDurationResults.Clear()
        MaxPresentedDurationResults.Clear()
        AveragePresentedDurationResults.Clear()

        OnHoldResults.Clear()
        MinOnHoldResults.Clear()
        MaxOnHoldResults.Clear()
        AverageOnHoldResults.Clear()

        OnHoldDurationResults.Clear()
        MinOnHoldDurationResults.Clear()
        MaxOnHoldDurationResults.Clear()
        AverageOnHoldDurationResults.Clear()

        IgnoredResults.Clear()
        MinIgnoredResults.Clear()
        MaxIgnoredResults.Clear()
        AverageIgnoredResults.Clear()

        IgnoredDurationResults.Clear()
        MinIgnoredDurationResults.Clear()
        MaxIgnoredDurationResults.Clear()
        AverageIgnoredDurationResults.Clear()

        TransferredResults.Clear()
        MinTransferredResults.Clear()
        MaxTransferredResults.Clear()
        AverageTransferredResults.Clear()

        TransferredDurationResults.Clear()
        MinTransferredDurationResults.Clear()
        MaxTransferredDurationResults.Clear()
        AverageTransferredDurationResults.Clear()

        IdleResults.Clear()
        MinIdleResults.Clear()
        MaxIdleResults.Clear()
        AverageIdleResults.Clear()

        IdleDurationResults.Clear()
        MinIdleDurationResults.Clear()
        MaxIdleDurationResults.Clear()
        AverageIdleDurationResults.Clear()

        RejectedResults.Clear()
        MinRejectedResults.Clear()
        MaxRejectedResults.Clear()
        AverageRejectedResults.Clear()

        RejectedDurationResults.Clear()
        MinRejectedDurationResults.Clear()
        MaxRejectedDurationResults.Clear()
        AverageRejectedDurationResults.Clear()

        PickedResults.Clear()
        MinPickedResults.Clear()
        MaxPickedResults.Clear()
        AveragePickedResults.Clear()

        PickedDurationResults.Clear()
        MinPickedDurationResults.Clear()
        MaxPickedDurationResults.Clear()
        AveragePickedDurationResults.Clear()

        QuickPickedResults.Clear()
        MinQuickPickedResults.Clear()
        MaxQuickPickedResults.Clear()
        AverageQuickPickedResults.Clear()

        QuickPickedDurationResults.Clear()
        MinQuickPickedDurationResults.Clear()
        MaxQuickPickedDurationResults.Clear()
        AverageQuickPickedDurationResults.Clear()

        PushedResults.Clear()
        MinPushedResults.Clear()
        MaxPushedResults.Clear()
        AveragePushedResults.Clear()

        PushedDurationResults.Clear()
        MinPushedDurationResults.Clear()
        MaxPushedDurationResults.Clear()
        AveragePushedDurationResults.Clear()

        UniqueConnectedResults.Clear()
        MinUniqueConnectedResults.Clear()
        MaxUniqueConnectedResults.Clear()
        AverageUniqueConnectedResults.Clear()

        UniquePresentedResults.Clear()
        MinUniquePresentedResults.Clear()
        MaxUniquePresentedResults.Clear()
        AverageUniquePresentedResults.Clear()

        UniqueOnHoldResults.Clear()
        MinUniqueOnHoldResults.Clear()
        MaxUniqueOnHoldResults.Clear()
        AverageUniqueOnHoldResults.Clear()

        UniqueIgnoredResults.Clear()
        MinUniqueIgnoredResults.Clear()
        MaxUniqueIgnoredResults.Clear()
        AverageUniqueIgnoredResults.Clear()

        UniqueTransferredResults.Clear()
        MinUniqueTransferredResults.Clear()
        MaxUniqueTransferredResults.Clear()
        AverageUniqueTransferredResults.Clear()

        UniqueRejectedResults.Clear()
        MinUniqueRejectedResults.Clear()
        MaxUniqueRejectedResults.Clear()
        AverageUniqueRejectedResults.Clear()

        UniquePickedResults.Clear()
        MinUniquePickedResults.Clear()
        MaxUniquePickedResults.Clear()
        AverageUniquePickedResults.Clear()

        UniqueQuickPickedResults.Clear()
        MinUniqueQuickPickedResults.Clear()
        MaxUniqueQuickPickedResults.Clear()
        AverageUniqueQuickPickedResults.Clear()

        UniquePushedResults.Clear()
        MinUniquePushedResults.Clear()
        MaxUniquePushedResults.Clear()
        AverageUniquePushedResults.Clear()
    End Sub
    ''' <summary>
    ''' Stores the configuration and the available agents, skills and languages, then clears all
    ''' caches. The width and histogram helpers below read StatisticsConfiguration, so they need
    ''' this to have run first. Exceptions are logged, not rethrown.
    ''' </summary>
    Public Sub Init(agents As IEnumerable(Of GeneralDefinitions.Struct_Agent), skills As IEnumerable(Of GeneralDefinitions.Struct_Skill), languages As IEnumerable(Of GeneralDefinitions.Struct_Language), configuration As Struct_StatisticsConfiguration)
        Try
            StatisticsConfiguration = configuration
            skillsAvailable = skills
            languagesAvailable = languages
            agentsAvailable = agents
            SetChanged()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
    Public Function MaxTotalWidth() As Integer
        Return StatisticsConfiguration.MaxTotalWidth
    End Function
    Public Function EntryWidth() As Integer
        Return StatisticsConfiguration.EntryWidth
    End Function
    Public Function HistogramCuts() As Integer()
        Return StatisticsConfiguration.HistogramBins
    End Function
    ''' <summary>
    ''' Collects each distinct timestamp from the action store and then from the conversation store,
    ''' keeping the order in which they are enumerated. Duplicates are detected through
    ''' List.Contains, which uses TimeStamp equality and rescans the list for every key.
    ''' </summary>
    Public Function getTimeStamps() As IEnumerable(Of TimeStamp)
        Dim Result = New List(Of TimeStamp)
        For Each Key As RealtimeAgentActionStatisticsKey In AgentActionStatisticsStore.Keys
            Dim newTimeStamp = New TimeStamp With {.TimeStamp = Key.TimeStamp}
            If Not Result.Contains(newTimeStamp) Then
                Result.Add(newTimeStamp)
            End If
        Next
        For Each Key As RealtimeAgentConversationStatisticsKey In AgentConversationStatisticsStore.Keys
            Dim newTimeStamp = New TimeStamp With {.TimeStamp = Key.TimeStamp}
            If Not Result.Contains(newTimeStamp) Then
                Result.Add(newTimeStamp)
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Takes the latest timestamp across both unfiltered stores. When both stores are empty, Result
    ''' keeps Date.MinValue, which equals Nothing for a Date. In that case it returns the
    ''' configuration's timestamp for the current server time, or the local Now when no
    ''' configuration is set.
    ''' </summary>
    Public Function MaxTimeStamp() As Date
        Dim Result As Date = Date.MinValue
        If Not AgentActionStatisticsStore.Keys Is Nothing AndAlso AgentActionStatisticsStore.Keys.Count > 0 Then
            Result = AgentActionStatisticsStore.Keys.Max(Function(Key) Key.TimeStamp)
        End If

        If Not AgentConversationStatisticsStore.Keys Is Nothing AndAlso AgentConversationStatisticsStore.Keys.Count > 0 Then
            ' Replaces the action maximum only when the conversation store holds a later
            ' timestamp.
            If Result < AgentConversationStatisticsStore.Keys.Max(Function(Key) Key.TimeStamp) Then
                Result = AgentConversationStatisticsStore.Keys.Max(Function(Key) Key.TimeStamp)
            End If
        End If
        If Result = Nothing Then
            If StatisticsConfiguration IsNot Nothing Then
                Return StatisticsConfiguration.GetTimeStamp(wellevex.ServerTime.Now)
            Else
                Return Now
            End If
        Else
            Return Result
        End If
    End Function
    Public Function MinTimeStamp() As Date
        Dim Result As Date = Date.MinValue
        If Not AgentActionStatisticsStore.Keys Is Nothing AndAlso AgentActionStatisticsStore.Keys.Count > 0 Then
            Result = AgentActionStatisticsStore.Keys.Min(Function(Key) Key.TimeStamp)
        End If
        If Not AgentConversationStatisticsStore.Keys Is Nothing AndAlso AgentConversationStatisticsStore.Keys.Count > 0 Then
            ' The Date.MinValue test lets the conversation minimum win when the action store was
            ' empty. Example: action minimum 10:00 and conversation minimum 09:30 gives 09:30.
            If Result = Date.MinValue OrElse Result > AgentConversationStatisticsStore.Keys.Min(Function(Key) Key.TimeStamp) Then
                Result = AgentConversationStatisticsStore.Keys.Min(Function(Key) Key.TimeStamp)
            End If
        End If
        ' Reached only when both stores are empty, since any real timestamp makes Result differ
        ' from Date.MinValue. It then uses the same fallback as MaxTimeStamp.
        If Result = Nothing Then
            If StatisticsConfiguration IsNot Nothing Then
                Return StatisticsConfiguration.GetTimeStamp(wellevex.ServerTime.Now)
            Else
                Return Now
            End If
        Else
            Return Result
        End If
    End Function
    ''' <summary>
    ''' Adds the span between the earliest and latest timestamps, in seconds, to one entry width.
    ''' Example: EntryWidth 60 with timestamps from 10:00:00 to 10:05:00 gives 60 + 300 = 360. The
    ''' Double sum is converted to Integer on return. When both stores are empty, each call falls
    ''' back to the current time, and the span counts only when MinTimeStamp is earlier than
    ''' MaxTimeStamp.
    ''' </summary>
    Public Function TotalWidth() As Integer
        Return EntryWidth() + If(MinTimeStamp() < MaxTimeStamp(), (MaxTimeStamp() - MinTimeStamp()).TotalSeconds, 0)
    End Function
#End Region
End Class
