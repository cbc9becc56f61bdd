' Aggregates statistics per conversation state: one entry per state lives in a concurrent
' dictionary that protobuf serializes, and the default indexer creates an entry the first time its
' state is asked for. Every query first picks entries through getEntries, where Finalized stands
' for all entries and any other state selects only its own bin. The query then folds those entries
' into a sum, maximum, minimum or average, either of each entry's bounded Count or of its
' durations. An empty selection yields zero, never an exception. The public overloads only fill in
' defaults: state Finalized, lower 0 and upper Integer.MaxValue.
Imports System.Collections.Concurrent
Imports ProtoBuf

#Region "Histogram"

<Serializable>
<ProtoContract(IgnoreListHandling:=True)>
Public Class RealtimeConversationStateHistogram

#Region "Fields"

    ''' <summary>
    ''' Serialized as protobuf field 1; the indexer adds entries with GetOrAdd, so each state keeps
    ''' a single stored instance.
    ''' </summary>
    <ProtoMember(1)>
    Public Entries As ConcurrentDictionary(Of GeneralEnums.ConversationState, RealtimeConversationStateHistogramEntry)
    ''' <summary>
    ''' Carries no ProtoMember attribute, so it is never read from serialized data and is filled
    ''' only by the constructor.
    ''' </summary>
    Private Bins As List(Of GeneralEnums.ConversationState)

#End Region

#Region "Construction"

    Public Sub New()
        Entries = New ConcurrentDictionary(Of GeneralEnums.ConversationState, RealtimeConversationStateHistogramEntry)
        Bins = New List(Of GeneralEnums.ConversationState)
        ' Enum.GetValues yields only defined values, so an integer cast to the enum that matches
        ' no name never gets a bin.
        For Each Bin As GeneralEnums.ConversationState In System.Enum.GetValues(GetType(GeneralEnums.ConversationState))
            Bins.Add(Bin)
        Next
        ' Sorts ascending by the enum's underlying value.
        Bins = Bins.OrderBy(Function(Bin) Bin).ToList
    End Sub

#End Region

#Region "Queries"

#Region "Enumeration"

    ''' <summary>
    ''' Returns the entry for v, creating and storing one with Bin set when none exists yet. If two
    ''' threads race to add it, GetOrAdd hands both the same stored instance. The loop keeps running
    ''' after a match, but no later bin can equal v. A v that is not in Bins leaves Entry as
    ''' Nothing.
    ''' </summary>
    Public Default ReadOnly Property [GetEntry](v As GeneralEnums.ConversationState) As RealtimeConversationStateHistogramEntry
        Get
            Dim Entry As RealtimeConversationStateHistogramEntry = Nothing
            For Each Bin In Bins
                If Not Bin = v Then
                    Continue For
                ElseIf Entries.ContainsKey(Bin) Then
                    Return Entries.Item(Bin)
                Else
                    Entry = New RealtimeConversationStateHistogramEntry With {.Bin = Bin}
                    Entry = Entries.GetOrAdd(Bin, Entry)
                End If
            Next
            Return Entry
        End Get
    End Property

    ''' <summary>
    ''' Finalized acts as the selector for all entries, so any query given Finalized covers every
    ''' state's bin, not just the Finalized one. Any other state filters to entries whose Bin
    ''' matches, which is at most one entry when each Bin equals its key, as the indexer arranges.
    ''' </summary>
    Private Function getEntries(State As GeneralEnums.ConversationState) As IEnumerable(Of RealtimeConversationStateHistogramEntry)
        Select Case State
            Case GeneralEnums.ConversationState.Finalized
                Return Entries.Values
            Case Else
                Return Entries.Values.Where(Function(Entry) Entry.Bin = State)
        End Select
    End Function

#End Region

#Region "Total"

    ''' <summary>
    ''' Sums each selected entry's Count(lower, upper), and the guard returns 0 for an empty
    ''' selection. For example, two entries with bounded counts 3 and 4 give 7.
    ''' </summary>
    Private Function getTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return Entries.Sum(Function(Entry) Entry.Count(lower, upper))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' A missing state becomes Finalized (all entries), a missing lower becomes 0 and a missing
    ''' upper becomes Integer.MaxValue. A lone Integer argument binds to upper, not to a state.
    ''' </summary>
    Public Function Total() As Integer
        Return getTotal(GeneralEnums.ConversationState.Finalized, 0, Integer.MaxValue)
    End Function

    Public Function Total(State As GeneralEnums.ConversationState) As Integer
        Return getTotal(State, 0, Integer.MaxValue)
    End Function

    Public Function Total(upper As Integer) As Integer
        Return getTotal(GeneralEnums.ConversationState.Finalized, 0, upper)
    End Function

    Public Function Total(State As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getTotal(State, 0, upper)
    End Function

    Public Function Total(lower As Integer, upper As Integer) As Integer
        Return getTotal(GeneralEnums.ConversationState.Finalized, lower, upper)
    End Function

    Public Function Total(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getTotal(State, lower, upper)
    End Function

#Region "Max"

    ''' <summary>
    ''' Enumerable.Max throws on an empty sequence, so the guard is what makes an unused state yield
    ''' 0. Bounded counts 3, 9 and 4 give 9.
    ''' </summary>
    Private Function getMaxTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return Entries.Max(Function(Entry) Entry.Count(lower, upper))
        Else
            Return 0
        End If
    End Function

    Public Function MaxTotal() As Integer
        Return getMaxTotal(GeneralEnums.ConversationState.Finalized, 0, Integer.MaxValue)
    End Function

    Public Function MaxTotal(State As GeneralEnums.ConversationState) As Integer
        Return getMaxTotal(State, 0, Integer.MaxValue)
    End Function

    Public Function MaxTotal(upper As Integer) As Integer
        Return getMaxTotal(GeneralEnums.ConversationState.Finalized, 0, upper)
    End Function

    Public Function MaxTotal(State As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMaxTotal(State, 0, upper)
    End Function

    Public Function MaxTotal(lower As Integer, upper As Integer) As Integer
        Return getMaxTotal(GeneralEnums.ConversationState.Finalized, lower, upper)
    End Function

    Public Function MaxTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMaxTotal(State, lower, upper)
    End Function

#End Region

#Region "Min"

    ''' <summary>
    ''' As in getMaxTotal, the guard avoids Min throwing on empty input. An entry whose bounded
    ''' count is 0 still takes part, so counts 0 and 5 give 0.
    ''' </summary>
    Private Function getMinTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return Entries.Min(Function(Entry) Entry.Count(lower, upper))
        Else
            Return 0
        End If
    End Function

    Public Function MinTotal() As Integer
        Return getMinTotal(GeneralEnums.ConversationState.Finalized, 0, Integer.MaxValue)
    End Function

    Public Function MinTotal(State As GeneralEnums.ConversationState) As Integer
        Return getMinTotal(State, 0, Integer.MaxValue)
    End Function

    Public Function MinTotal(upper As Integer) As Integer
        Return getMinTotal(GeneralEnums.ConversationState.Finalized, 0, upper)
    End Function

    Public Function MinTotal(State As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMinTotal(State, 0, upper)
    End Function

    Public Function MinTotal(lower As Integer, upper As Integer) As Integer
        Return getMinTotal(GeneralEnums.ConversationState.Finalized, lower, upper)
    End Function

    Public Function MinTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(State, lower, upper)
    End Function

#End Region

#Region "Avg"

    ''' <summary>
    ''' Average gives an unweighted Double mean of the bounded counts and throws on empty input,
    ''' hence the guard. Counts 3 and 4 give 3.5.
    ''' </summary>
    Private Function getAverageTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return Entries.Average(Function(Entry) Entry.Count(lower, upper))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same defaults as the Total overloads; only the folding step differs.
    ''' </summary>
    Public Function AverageTotal() As Double
        Return getAverageTotal(GeneralEnums.ConversationState.Finalized, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotal(State As GeneralEnums.ConversationState) As Double
        Return getAverageTotal(State, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotal(upper As Integer) As Double
        Return getAverageTotal(GeneralEnums.ConversationState.Finalized, 0, upper)
    End Function

    Public Function AverageTotal(State As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAverageTotal(State, 0, upper)
    End Function

    Public Function AverageTotal(lower As Integer, upper As Integer) As Double
        Return getAverageTotal(GeneralEnums.ConversationState.Finalized, lower, upper)
    End Function

    Public Function AverageTotal(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(State, lower, upper)
    End Function

#End Region

#End Region

#Region "Duration"

    Private Function getDuration(State As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.Duration.Ticks))
        Else
            Return TimeSpan.Zero
        End If
    End Function

    ''' <summary>
    ''' Adds each selected entry's Duration as Long ticks and wraps the sum back into a TimeSpan.
    ''' Entries of 1.5 s and 2 s give 35,000,000 ticks, that is 3.5 s. No count bounds apply to the
    ''' duration queries.
    ''' </summary>
    Public Function Duration() As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(GeneralEnums.ConversationState.Finalized)
        If Entries.Count > 0 Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.Duration.Ticks))
        Else
            Return TimeSpan.Zero
        End If
    End Function

    ''' <summary>
    ''' Identical to the parameterless version except that the selection comes from
    ''' getEntries(State).
    ''' </summary>
    Public Function Duration(State As GeneralEnums.ConversationState) As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.Duration.Ticks))
        Else
            Return TimeSpan.Zero
        End If
    End Function

    ''' <summary>
    ''' Picks the largest MaxDuration among the selected entries, compared as TimeSpan values; the
    ''' guard avoids Max throwing when nothing is selected.
    ''' </summary>
    Public Function MaxDuration() As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(GeneralEnums.ConversationState.Finalized)
        If Entries.Count > 0 Then
            Return Entries.Max(Function(Entry) Entry.MaxDuration)
        Else
            Return TimeSpan.Zero
        End If
    End Function

    Public Function MaxDuration(State As GeneralEnums.ConversationState) As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return Entries.Max(Function(Entry) Entry.MaxDuration)
        Else
            Return TimeSpan.Zero
        End If
    End Function

    ''' <summary>
    ''' Picks the smallest MinDuration among the selected entries, and the guard again covers an
    ''' empty selection. An entry whose MinDuration is zero always wins.
    ''' </summary>
    Public Function MinDuration() As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(GeneralEnums.ConversationState.Finalized)
        If Entries.Count > 0 Then
            Return Entries.Min(Function(Entry) Entry.MinDuration)
        Else
            Return TimeSpan.Zero
        End If
    End Function

    Public Function MinDuration(State As GeneralEnums.ConversationState) As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State)
        If Entries.Count > 0 Then
            Return Entries.Min(Function(Entry) Entry.MinDuration)
        Else
            Return TimeSpan.Zero
        End If
    End Function

    ''' <summary>
    ''' Drops entries with Count 0 so the per-entry division cannot divide by zero. It then averages
    ''' each entry's own mean (ticks over Count), so entries are not weighted by their counts.
    ''' Example: 10 s over 2 gives 5 s and 30 s over 1 gives 30 s, so the result is 17.5 s, whereas
    ''' 40 s over 3 would be about 13.3 s. CType rounds the Double to the nearest whole tick.
    ''' </summary>
    Public Function AverageDuration() As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(GeneralEnums.ConversationState.Finalized).Where(Function(Entry) Entry.Count > 0)
        If Entries.Count > 0 Then
            Return New TimeSpan(CType(Entries.Average(Function(Entry) CType(Entry.Duration.Ticks, Double) / Entry.Count), Long))
        Else
            Return TimeSpan.Zero
        End If
    End Function

    ''' <summary>
    ''' Same computation restricted by getEntries(State). For a state other than Finalized, this is
    ''' normally that bin's Duration divided by its Count.
    ''' </summary>
    Public Function AverageDuration(State As GeneralEnums.ConversationState) As TimeSpan
        Dim Entries As IEnumerable(Of RealtimeConversationStateHistogramEntry) = getEntries(State).Where(Function(Entry) Entry.Count > 0)
        If Entries.Count > 0 Then
            Return New TimeSpan(CType(Entries.Average(Function(Entry) CType(Entry.Duration.Ticks, Double) / Entry.Count), Long))
        Else
            Return TimeSpan.Zero
        End If
    End Function

#End Region

#End Region

End Class

#End Region
