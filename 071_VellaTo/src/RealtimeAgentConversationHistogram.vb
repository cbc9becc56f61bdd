' Groups conversation statistics into bins and answers sum, maximum, minimum and average queries
' over ranges of those bins. A histogram built from an edge array keeps a sorted copy of those
' edges plus Int32.MaxValue, which split values into half-open ranges. Entries holds one entry per
' range, keyed by that range's upper edge. GetEntry finds or creates the entry for a value, and
' Add stores a caller-built entry under the key its Bin maps to; both use the same range rule, so
' a value lands in the same bucket either way. Every public statistic forwards to a private getter
' that selects entries by their Bin through getEntries and reduces one entry field. Only Entries
' is marked for protobuf serialization, and the edges exist only in memory.
Imports ProtoBuf
Imports System.Collections.Concurrent

''' <summary>
''' IgnoreListHandling tells protobuf-net not to treat this class as a list, even though it has an
''' Add method and a default indexed property. It is therefore written and read through its
''' ProtoMember fields, and Entries is the only field marked that way.
''' </summary>
<ProtoContract(IgnoreListHandling:=True)>
Public Class RealtimeAgentConversationHistogram

    ''' <summary>
    ''' Holds one entry per bin, keyed by the bin's upper edge. Entries created by GetEntry and
    ''' entries stored by Add carry a Bin equal to their key, and the aggregate getters select
    ''' entries by that Bin value, not by the key. Anything placed here directly should keep the two
    ''' equal, or it is counted under its Bin. GetEntry uses GetOrAdd, so concurrent callers asking
    ''' for one key end up with the single stored entry.
    ''' </summary>
    <ProtoMember(1)>
    Public Entries As New ConcurrentDictionary(Of Integer, RealtimeAgentConversationHistogramEntry)

    ''' <summary>
    ''' Ascending bin upper edges that GetEntry and getBin use to map a value to a key. The field
    ''' has no ProtoMember attribute, so it is not part of the serialized form. An instance made by
    ''' the parameterless constructor keeps this empty list, and every value then maps to
    ''' Int32.MaxValue.
    ''' </summary>
    Private Bins As New List(Of Integer)

    ''' <summary>
    ''' Builds the edge list from the caller's upper edges. Bins must not be Nothing, because ToList
    ''' is called on it. Duplicates are kept, but a repeated edge only adds an empty range [e, e)
    ''' and changes no mapping. Example: {60, 30} becomes {30, 60, Int32.MaxValue}, with ranges
    ''' [Integer.MinValue, 30), [30, 60) and [60, Int32.MaxValue). The sort matters because the
    ''' mapping loops take the previous edge as the lower bound. Left unsorted, {60, 30} would send
    ''' a value of 20 to key 60 instead of 30.
    ''' </summary>
    Public Sub New(Bins() As Integer)
        ' ToList copies the array, so later changes to the caller's array do not move the edges.
        Me.Bins = Bins.ToList
        ' The appended Int32.MaxValue gives every value from the highest caller edge upward a
        ' bucket of its own. With {30, 60}, a value of 75 maps to key Int32.MaxValue. If the
        ' caller already passed Int32.MaxValue, it appears twice, which only adds an empty range.
        Me.Bins.Add(Int32.MaxValue)
        ' make sure the Bins are ordered
        Me.Bins = (From Bin As Integer In Me.Bins Order By Bin).ToList
    End Sub

    ''' <summary>
    ''' Leaves Bins as its empty initial list and Entries as an empty dictionary. By default
    ''' protobuf-net creates instances through a parameterless constructor, so an instance it
    ''' creates has no edges. GetEntry and Add then key every value under Int32.MaxValue.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns the entry for value v, creating and storing an empty one the first time its bin is
    ''' requested. The key is the upper edge of the range [previous edge, edge) that holds v, the
    ''' same rule getBin uses. Example with edges {30, 60, Int32.MaxValue}: for v = 45 the test 45
    ''' &lt; 30 fails, then 30 &lt;= 45 &lt; 60 selects key 60. v = 30 also gives 60, because edges
    ''' are exclusive, and v = 60 gives Int32.MaxValue.
    ''' </summary>
    Default Public ReadOnly Property GetEntry(v As Double) As RealtimeAgentConversationHistogramEntry
        Get
            ' Entry stays Nothing unless the loop stores a new entry through GetOrAdd, because the
            ' branch for an existing entry returns at once. After the loop, Nothing means no range
            ' held v.
            Dim Entry As RealtimeAgentConversationHistogramEntry = Nothing
            ' Starting the lower bound at Integer.MinValue makes the first range reach down to
            ' that value. Zero and negative values therefore land in the lowest edge's bucket:
            ' with edges {30, 60, Int32.MaxValue}, v = -5 maps to key 30.
            Dim Lower = Integer.MinValue
            For Each Bin In Bins
                ' Both bounds are compared with v as a Double, so a fractional value such as 29.9
                ' still falls below edge 30 and maps to key 30.
                If Lower <= v AndAlso v < Bin Then
                    ' When the bin already has an entry, that entry is returned immediately and no
                    ' new object is built.
                    If Entries.ContainsKey(Bin) Then
                        Return Entries(Bin)
                    Else
                        ' After the new entry is stored, the loop keeps running instead of
                        ' returning. With ascending edges the ranges do not overlap, so no later
                        ' range can match v. Entry therefore keeps the stored object until the
                        ' Return below.
                        Entry = New RealtimeAgentConversationHistogramEntry With {
                            .Bin = Bin
                        }
                        ' GetOrAdd stores this new Entry only if the key is still absent. If an
                        ' entry is already under that key by then, that entry is kept and returned.
                        Entry = Entries.GetOrAdd(Bin, Entry)
                    End If
                End If
                ' The current edge becomes the next range's lower bound; this is why the
                ' constructor must leave the edges in ascending order.
                Lower = Bin
            Next
            ' Reached when no range holds v. That happens when v is at or above Int32.MaxValue
            ' (the last range stops just below it), when v is below Integer.MinValue, or when v is
            ' NaN, for which every comparison is False. It also happens when the edge list is
            ' empty after the parameterless constructor. All of these cases share key
            ' Int32.MaxValue, the same key getBin returns for them.
            If Entry Is Nothing Then
                Entry = New RealtimeAgentConversationHistogramEntry With {
                    .Bin = Int32.MaxValue
                }
                ' Stored under Int32.MaxValue by the same GetOrAdd rule as in the loop.
                Entry = Entries.GetOrAdd(Int32.MaxValue, Entry)
            End If
            ' This is either the entry created in the loop or the fallback entry. Both come back
            ' from GetOrAdd, so it is the object held in Entries under that key.
            Return Entry
        End Get
    End Property

    ''' <summary>
    ''' Stores an entry built elsewhere under the key its Bin value maps to. item.Bin is overwritten
    ''' with that key, so the caller's object is changed. Any entry already under the key is
    ''' replaced, not merged. Example with edges {30, 60, Int32.MaxValue}: an item with Bin 45 is
    ''' stored under 60 and its Bin becomes 60. A later item with Bin 50 then replaces it.
    ''' </summary>
    Public Sub Add(item As RealtimeAgentConversationHistogramEntry)
        ' the item.Bin needs to be mapped into a Bin, since it may have been filled with a large enough random value
        ' to be mapped into the last entry
        Dim Bin = getBin(item.Bin)
        ' Writing the key back keeps Bin equal to the dictionary key, which getEntries relies on
        ' when it filters by Bin. Left at 45 while stored under key 60, the item would be missed
        ' by a query over (45, 60].
        item.Bin = Bin
        ' The update delegate ignores the existing value and returns item. Whichever Add runs last
        ' for a key therefore wins, and the counts and durations of the entry it replaces are
        ' dropped.
        Entries.AddOrUpdate(Bin, item, Function(index, value) item)
    End Sub

    ''' <summary>
    ''' Maps a value onto a bucket key by the same rule as GetEntry: the edge in Bins whose range
    ''' [previous edge, edge) holds v. If no range holds v, or Bins is empty, the result is
    ''' Int32.MaxValue. Example with edges {30, Int32.MaxValue}: v = 25 gives 30, and v = 30 gives
    ''' Int32.MaxValue.
    ''' </summary>
    Private Function getBin(v As Double) As Integer
        Dim Lower = Integer.MinValue
        ' Relies on the ascending order set up by the constructor. Example with edges {30, 60,
        ' Int32.MaxValue}: for v = 59.9 the test 59.9 < 30 fails, then 30 <= 59.9 < 60 returns 60.
        For Each Bin In Bins
            ' The edge is exclusive, so a value equal to an edge never maps to that edge.
            If Lower <= v AndAlso v < Bin Then
                Return Bin
            End If
            Lower = Bin
        Next
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Selects the entries whose Bin lies in (lower, upper], with lower exclusive and upper
    ''' inclusive. Because each key is the upper edge of its range, passing two edges selects
    ''' exactly the bins between them. Example with keys {30, 60, Int32.MaxValue}: (30, 60] selects
    ''' only key 60, which holds the values in [30, 60), and (0, 60] selects 30 and 60. A bound that
    ''' is not an edge is simply compared with the keys, so (0, 45] selects only 30. When lower
    ''' &gt;= upper, nothing is selected.
    ''' </summary>
    Private Function getEntries(lower As Integer, upper As Integer) As IEnumerable(Of RealtimeAgentConversationHistogramEntry)
        ' Entries.Values is read once here, and ConcurrentDictionary returns a snapshot of the
        ' values. The Where runs lazily over that snapshot each time the result is enumerated. The
        ' count check and the aggregate in each getter therefore see the same set of entries, even
        ' if keys are added in between.
        Return Entries.Values.Where(Function(Entry) Entry.Bin > lower AndAlso Entry.Bin <= upper)
    End Function

#Region "private get'ers"
    ''' <summary>
    ''' Each getter in this region follows one pattern: select entries with getEntries, then reduce
    ''' one field across them. The Count check returns 0 for an empty selection. For Sum this only
    ''' matches what Sum returns anyway, but the Max, Min and Average getters need it, because those
    ''' LINQ operators throw InvalidOperationException on an empty sequence. Here each bin's
    ''' UniquePresented is added, so bins holding 2 and 5 give 7.
    ''' </summary>
    Private Function getUniquePresented(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        ' Count is an Integer used as the condition, and any non-zero count is taken as True; it
        ' walks the filtered snapshot once before the aggregate walks it again.
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniquePresented)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds TotalPresented bin by bin, separately from the unique count. For keys 30 and 60 holding
    ''' 4 and 6, a query over (0, 60] gives 10.
    ''' </summary>
    Private Function getTotalPresented(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalPresented)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the largest single-bin value, not a sum: bins holding 2 and 5 give 5. Without the
    ''' Count check, Max would throw on an empty selection.
    ''' </summary>
    Private Function getMaxUniquePresented(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniquePresented)
        End If
        Return 0
    End Function

    Private Function getMaxTotalPresented(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalPresented)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the smallest single-bin value. Every selected entry takes part, including entries
    ''' GetEntry created that nobody has changed since, whatever value they hold.
    ''' </summary>
    Private Function getMinUniquePresented(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniquePresented)
        End If
        Return 0
    End Function

    Private Function getMinTotalPresented(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalPresented)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Unweighted mean over bins: each selected entry counts once whatever its value. Bins holding
    ''' 2, 5 and 0 give 7 / 3, about 2.33, returned as a Double.
    ''' </summary>
    Private Function getAverageUniquePresented(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniquePresented)
        End If
        Return 0
    End Function

    Private Function getAverageTotalPresented(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalPresented)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the bins' durations as ticks and builds one TimeSpan from the total. For example, 1 s
    ''' and 2.5 s are 10,000,000 and 25,000,000 ticks, which add up to 35,000,000 ticks, or 3.5 s.
    ''' </summary>
    Private Function getPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.PresentedDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the largest of the per-bin MaxPresentedDuration values, so the result is the longest
    ''' value any single bin recorded, not a sum.
    ''' </summary>
    Private Function getMaxPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxPresentedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the smallest of the per-bin MinPresentedDuration values. Unlike the average below,
    ''' entries are not filtered on TotalPresented. A bin with no presentations still contributes
    ''' whatever MinPresentedDuration it holds.
    ''' </summary>
    Private Function getMinPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinPresentedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Averages each bin's mean duration, PresentedDuration divided by TotalPresented, over bins
    ''' whose count is non-zero. The filter stops a zero count from producing an infinite or NaN
    ''' ratio under VB's floating-point division. The result is a mean of means: a bin with 100
    ''' ticks over 1 and one with 900 ticks over 3 give (100 + 300) / 2 = 200 ticks, whereas 1000
    ''' ticks over 4 would be 250. If every selected bin has a zero count, the result is
    ''' TimeSpan.Zero.
    ''' </summary>
    Private Function getAveragePresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalPresented <> 0)
        If Entries.Count Then
            ' The Double average is converted to a whole number of ticks when the TimeSpan is
            ' built, so any fraction of a tick is rounded away.
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.PresentedDuration.Ticks / Entry.TotalPresented))
        End If
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' The Connected getters repeat the Presented pattern for UniqueConnected, TotalConnected and
    ''' the connected durations, over the bins chosen by getEntries. Bins holding 3 and 1 sum to 4
    ''' here, and an empty selection gives 0.
    ''' </summary>
    Private Function getUniqueConnected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniqueConnected)
        End If
        Return 0
    End Function

    Private Function getTotalConnected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalConnected)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the largest UniqueConnected of any one selected bin: 3 and 1 give 3. An empty
    ''' selection returns 0 instead of letting Max throw.
    ''' </summary>
    Private Function getMaxUniqueConnected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniqueConnected)
        End If
        Return 0
    End Function

    Private Function getMaxTotalConnected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalConnected)
        End If
        Return 0
    End Function

    Private Function getMinUniqueConnected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniqueConnected)
        End If
        Return 0
    End Function

    Private Function getMinTotalConnected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalConnected)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Mean per bin, not per connection: bins holding 3 and 1 give 2.0, and a third bin holding 0
    ''' would lower it to about 1.33.
    ''' </summary>
    Private Function getAverageUniqueConnected(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniqueConnected)
        End If
        Return 0
    End Function

    Private Function getAverageTotalConnected(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalConnected)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Sums ConnectedDuration ticks across the selected bins: bins holding 90 s and 30 s give 120
    ''' s.
    ''' </summary>
    Private Function getConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.ConnectedDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxConnectedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinConnectedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Same mean of per-bin means as getAveragePresentedDuration, with TotalConnected as the
    ''' divisor. 600 ticks over 2 and 300 ticks over 3 give (300 + 100) / 2 = 200 ticks. Bins with
    ''' TotalConnected = 0 are removed before Count, so they neither divide by zero nor count toward
    ''' the mean.
    ''' </summary>
    Private Function getAverageConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalConnected <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.ConnectedDuration.Ticks / Entry.TotalConnected))
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' The OnHold getters repeat the same select-then-reduce pattern over the hold fields. Bins
    ''' holding 1, 0 and 4 sum to 5.
    ''' </summary>
    Private Function getUniqueOnHold(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniqueOnHold)
        End If
        Return 0
    End Function

    Private Function getTotalOnHold(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalOnHold)
        End If
        Return 0
    End Function

    Private Function getMaxUniqueOnHold(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniqueOnHold)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the highest TotalOnHold of any single bin. For bins holding 1, 0 and 4 it is 4, not
    ''' the total 5.
    ''' </summary>
    Private Function getMaxTotalOnHold(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalOnHold)
        End If
        Return 0
    End Function

    Private Function getMinUniqueOnHold(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniqueOnHold)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the lowest TotalOnHold of any single bin. For bins holding 1, 0 and 4 it is 0,
    ''' because a bin with no holds still takes part.
    ''' </summary>
    Private Function getMinTotalOnHold(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalOnHold)
        End If
        Return 0
    End Function

    Private Function getAverageUniqueOnHold(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniqueOnHold)
        End If
        Return 0
    End Function

    Private Function getAverageTotalOnHold(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalOnHold)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the bins' OnHoldDuration ticks into one TimeSpan; an empty selection returns
    ''' TimeSpan.Zero.
    ''' </summary>
    Private Function getOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.OnHoldDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxOnHoldDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinOnHoldDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getAverageOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        ' Only bins with TotalOnHold <> 0 enter the average, each contributing OnHoldDuration
        ' ticks divided by its own count. For bins holding 40 s over 2 and 0 s over 0, the second
        ' bin is skipped and the result is 20 s.
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalOnHold <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.OnHoldDuration.Ticks / Entry.TotalOnHold))
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' The Rejected getters follow the same pattern over the rejection fields. Bins holding 2 and 2
    ''' sum to 4.
    ''' </summary>
    Private Function getUniqueRejected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniqueRejected)
        End If
        Return 0
    End Function

    Private Function getTotalRejected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalRejected)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the highest UniqueRejected held by any single bin in the range, or 0 when the range
    ''' selects no bin.
    ''' </summary>
    Private Function getMaxUniqueRejected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniqueRejected)
        End If
        Return 0
    End Function

    Private Function getMaxTotalRejected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalRejected)
        End If
        Return 0
    End Function

    Private Function getMinUniqueRejected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniqueRejected)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the lowest TotalRejected held by any single bin in the range, or 0 when the range
    ''' selects no bin, so 0 can mean either no bins or a bin with no rejections.
    ''' </summary>
    Private Function getMinTotalRejected(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalRejected)
        End If
        Return 0
    End Function

    Private Function getAverageUniqueRejected(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniqueRejected)
        End If
        Return 0
    End Function

    Private Function getAverageTotalRejected(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalRejected)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds RejectedDuration ticks across the selected bins into a single TimeSpan.
    ''' </summary>
    Private Function getRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.RejectedDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxRejectedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinRejectedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the mean of RejectedDuration / TotalRejected over bins with at least one rejection.
    ''' For bins with 10 s over 1 and 30 s over 1, the result is 20 s. A bin with zero rejections is
    ''' skipped instead of counting as 0.
    ''' </summary>
    Private Function getAverageRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalRejected <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.RejectedDuration.Ticks / Entry.TotalRejected))
        End If
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' The Ignored getters apply the same pattern to the ignored fields; an empty selection gives
    ''' 0.
    ''' </summary>
    Private Function getUniqueIgnored(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniqueIgnored)
        End If
        Return 0
    End Function

    Private Function getTotalIgnored(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalIgnored)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the largest UniqueIgnored value of any single selected bin.
    ''' </summary>
    Private Function getMaxUniqueIgnored(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniqueIgnored)
        End If
        Return 0
    End Function

    Private Function getMaxTotalIgnored(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalIgnored)
        End If
        Return 0
    End Function

    Private Function getMinUniqueIgnored(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniqueIgnored)
        End If
        Return 0
    End Function

    Private Function getMinTotalIgnored(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalIgnored)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Unweighted mean of UniqueIgnored over the selected bins. Each stored bin counts once,
    ''' including bins with a value of 0.
    ''' </summary>
    Private Function getAverageUniqueIgnored(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniqueIgnored)
        End If
        Return 0
    End Function

    Private Function getAverageTotalIgnored(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalIgnored)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds IgnoredDuration ticks across the selected bins into a single TimeSpan.
    ''' </summary>
    Private Function getIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.IgnoredDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxIgnoredDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinIgnoredDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the mean of IgnoredDuration / TotalIgnored over bins with a non-zero TotalIgnored,
    ''' then rounds to whole ticks. With one bin holding 7 ticks over 2, the ratio 3.5 becomes a
    ''' whole number of ticks.
    ''' </summary>
    Private Function getAverageIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalIgnored <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.IgnoredDuration.Ticks / Entry.TotalIgnored))
        End If
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' The Transferred getters follow the same pattern over the transfer fields. Bins holding 5 and
    ''' 0 sum to 5.
    ''' </summary>
    Private Function getUniqueTransferred(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniqueTransferred)
        End If
        Return 0
    End Function

    Private Function getTotalTransferred(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalTransferred)
        End If
        Return 0
    End Function

    Private Function getMaxUniqueTransferred(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniqueTransferred)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the largest TotalTransferred of any single selected bin.
    ''' </summary>
    Private Function getMaxTotalTransferred(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalTransferred)
        End If
        Return 0
    End Function

    Private Function getMinUniqueTransferred(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniqueTransferred)
        End If
        Return 0
    End Function

    Private Function getMinTotalTransferred(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalTransferred)
        End If
        Return 0
    End Function

    Private Function getAverageUniqueTransferred(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniqueTransferred)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Mean of TotalTransferred per bin: bins holding 5 and 0 give 2.5, because the empty bin still
    ''' counts.
    ''' </summary>
    Private Function getAverageTotalTransferred(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalTransferred)
        End If
        Return 0
    End Function

    Private Function getTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.TransferredDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Returns the longest per-bin MaxTransferredDuration in the range.
    ''' </summary>
    Private Function getMaxTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxTransferredDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinTransferredDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the mean of TransferredDuration / TotalTransferred over bins with transfers. For bins
    ''' with 60 s over 3 and 0 s over 0, the second bin is skipped and the result is 20 s.
    ''' </summary>
    Private Function getAverageTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalTransferred <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.TransferredDuration.Ticks / Entry.TotalTransferred))
        End If
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' The Picked getters follow the same pattern over the pick fields.
    ''' </summary>
    Private Function getUniquePicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniquePicked)
        End If
        Return 0
    End Function

    Private Function getTotalPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalPicked)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the largest UniquePicked of any single selected bin, or 0 for an empty selection.
    ''' </summary>
    Private Function getMaxUniquePicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniquePicked)
        End If
        Return 0
    End Function

    Private Function getMaxTotalPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalPicked)
        End If
        Return 0
    End Function

    Private Function getMinUniquePicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniquePicked)
        End If
        Return 0
    End Function

    Private Function getMinTotalPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalPicked)
        End If
        Return 0
    End Function

    Private Function getAverageUniquePicked(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniquePicked)
        End If
        Return 0
    End Function

    Private Function getAverageTotalPicked(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalPicked)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds PickedDuration ticks across the selected bins into a single TimeSpan.
    ''' </summary>
    Private Function getPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.PickedDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxPickedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinPickedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the mean of PickedDuration / TotalPicked over bins with a non-zero TotalPicked. For
    ''' bins with 20 s over 4 and 15 s over 1, the ratios are 5 s and 15 s, giving 10 s.
    ''' </summary>
    Private Function getAveragePickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalPicked <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.PickedDuration.Ticks / Entry.TotalPicked))
        End If
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' The QuickPicked getters follow the same pattern over the quick-pick fields.
    ''' </summary>
    Private Function getUniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniqueQuickPicked)
        End If
        Return 0
    End Function

    Private Function getTotalQuickPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalQuickPicked)
        End If
        Return 0
    End Function

    Private Function getMaxUniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniqueQuickPicked)
        End If
        Return 0
    End Function

    Private Function getMaxTotalQuickPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalQuickPicked)
        End If
        Return 0
    End Function

    Private Function getMinUniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniqueQuickPicked)
        End If
        Return 0
    End Function

    Private Function getMinTotalQuickPicked(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalQuickPicked)
        End If
        Return 0
    End Function

    Private Function getAverageUniqueQuickPicked(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniqueQuickPicked)
        End If
        Return 0
    End Function

    Private Function getAverageTotalQuickPicked(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalQuickPicked)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds QuickPickedDuration ticks across the selected bins into a single TimeSpan.
    ''' </summary>
    Private Function getQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.QuickPickedDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxQuickPickedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinQuickPickedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the mean of QuickPickedDuration / TotalQuickPicked over bins with a non-zero count,
    ''' following the same rules as the other average-duration getters.
    ''' </summary>
    Private Function getAverageQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalQuickPicked <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.QuickPickedDuration.Ticks / Entry.TotalQuickPicked))
        End If
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' The Pushed getters follow the same pattern over the push fields. Bins holding 1 and 2 sum to
    ''' 3.
    ''' </summary>
    Private Function getUniquePushed(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.UniquePushed)
        End If
        Return 0
    End Function

    Private Function getTotalPushed(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Sum(Function(Entry) Entry.TotalPushed)
        End If
        Return 0
    End Function

    Private Function getMaxUniquePushed(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.UniquePushed)
        End If
        Return 0
    End Function

    Private Function getMaxTotalPushed(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.TotalPushed)
        End If
        Return 0
    End Function

    Private Function getMinUniquePushed(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.UniquePushed)
        End If
        Return 0
    End Function

    Private Function getMinTotalPushed(lower As Integer, upper As Integer) As Integer
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.TotalPushed)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Unweighted mean of UniquePushed per bin: bins holding 1 and 2 give 1.5.
    ''' </summary>
    Private Function getAverageUniquePushed(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.UniquePushed)
        End If
        Return 0
    End Function

    Private Function getAverageTotalPushed(lower As Integer, upper As Integer) As Double
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Average(Function(Entry) Entry.TotalPushed)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds PushedDuration ticks across the selected bins into a single TimeSpan.
    ''' </summary>
    Private Function getPushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return New TimeSpan(Entries.Sum(Function(Entry) Entry.PushedDuration.Ticks))
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMaxPushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Max(Function(Entry) Entry.MaxPushedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    Private Function getMinPushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper)
        If Entries.Count Then
            Return Entries.Min(Function(Entry) Entry.MinPushedDuration)
        End If
        Return TimeSpan.Zero
    End Function

    ''' <summary>
    ''' Takes the mean of PushedDuration / TotalPushed over bins with a non-zero TotalPushed. For
    ''' bins with 8 s over 2 and 6 s over 3, the ratios are 4 s and 2 s, giving 3 s.
    ''' </summary>
    Private Function getAveragePushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Dim Entries = getEntries(lower, upper).Where(Function(Entry) Entry.TotalPushed <> 0)
        If Entries.Count Then
            Return New TimeSpan(Entries.Average(Function(Entry) Entry.PushedDuration.Ticks / Entry.TotalPushed))
        End If
        Return TimeSpan.Zero
    End Function
#End Region

    ' all methods arranged from 0 to MaxValue for bin mapping convenience
    ' counts
    Public Function UniquePresented() As Integer
        ' Sums UniquePresented over keys in (0, Int32.MaxValue]. With positive caller edges this
        ' covers every bin, including the Int32.MaxValue bucket. A key of 0 or below, which only a
        ' caller edge of 0 or less can create, is left out.
        Return getUniquePresented(0, Int32.MaxValue)
    End Function

    Public Function UniqueConnected() As Integer
        Return getUniqueConnected(0, Int32.MaxValue)
    End Function

    Public Function UniqueOnHold() As Integer
        Return getUniqueOnHold(0, Int32.MaxValue)
    End Function

    Public Function UniqueRejected() As Integer
        Return getUniqueRejected(0, Int32.MaxValue)
    End Function

    Public Function UniqueIgnored() As Integer
        Return getUniqueIgnored(0, Int32.MaxValue)
    End Function

    Public Function UniqueTransferred() As Integer
        Return getUniqueTransferred(0, Int32.MaxValue)
    End Function

    Public Function UniquePicked() As Integer
        Return getUniquePicked(0, Int32.MaxValue)
    End Function

    Public Function UniquePushed() As Integer
        Return getUniquePushed(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the largest single-bin UniquePresented over every positive key; it is 0 when no such
    ''' bin exists.
    ''' </summary>
    Public Function MaxUniquePresented() As Integer
        Return getMaxUniquePresented(0, Int32.MaxValue)
    End Function

    Public Function MaxUniqueConnected() As Integer
        Return getMaxUniqueConnected(0, Int32.MaxValue)
    End Function

    Public Function MaxUniqueOnHold() As Integer
        Return getMaxUniqueOnHold(0, Int32.MaxValue)
    End Function

    Public Function MaxUniqueRejected() As Integer
        Return getMaxUniqueRejected(0, Int32.MaxValue)
    End Function

    Public Function MaxUniqueIgnored() As Integer
        Return getMaxUniqueIgnored(0, Int32.MaxValue)
    End Function

    Public Function MaxUniqueTransferred() As Integer
        Return getMaxUniqueTransferred(0, Int32.MaxValue)
    End Function

    Public Function MaxUniquePicked() As Integer
        Return getMaxUniquePicked(0, Int32.MaxValue)
    End Function

    Public Function MaxUniquePushed() As Integer
        Return getMaxUniquePushed(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the smallest single-bin UniquePresented over every positive key. Any bin GetEntry
    ''' created counts even if it was never updated.
    ''' </summary>
    Public Function MinUniquePresented() As Integer
        Return getMinUniquePresented(0, Int32.MaxValue)
    End Function

    Public Function MinUniqueConnected() As Integer
        Return getMinUniqueConnected(0, Int32.MaxValue)
    End Function

    Public Function MinUniqueOnHold() As Integer
        Return getMinUniqueOnHold(0, Int32.MaxValue)
    End Function

    Public Function MinUniqueRejected() As Integer
        Return getMinUniqueRejected(0, Int32.MaxValue)
    End Function

    Public Function MinUniqueIgnored() As Integer
        Return getMinUniqueIgnored(0, Int32.MaxValue)
    End Function

    Public Function MinUniqueTransferred() As Integer
        Return getMinUniqueTransferred(0, Int32.MaxValue)
    End Function

    Public Function MinUniquePicked() As Integer
        Return getMinUniquePicked(0, Int32.MaxValue)
    End Function

    Public Function MinUniquePushed() As Integer
        Return getMinUniquePushed(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Each stored positive-key bin counts once in the mean. Bins that GetEntry created but that
    ''' stayed at 0 therefore lower the result.
    ''' </summary>
    Public Function AverageUniquePresented() As Double
        Return getAverageUniquePresented(0, Int32.MaxValue)
    End Function

    Public Function AverageUniqueConnected() As Double
        Return getAverageUniqueConnected(0, Int32.MaxValue)
    End Function

    Public Function AverageUniqueOnHold() As Double
        Return getAverageUniqueOnHold(0, Int32.MaxValue)
    End Function

    Public Function AverageUniqueRejected() As Double
        Return getAverageUniqueRejected(0, Int32.MaxValue)
    End Function

    Public Function AverageUniqueIgnored() As Double
        Return getAverageUniqueIgnored(0, Int32.MaxValue)
    End Function

    Public Function AverageUniqueTransferred() As Double
        Return getAverageUniqueTransferred(0, Int32.MaxValue)
    End Function

    Public Function AverageUniquePicked() As Double
        Return getAverageUniquePicked(0, Int32.MaxValue)
    End Function

    Public Function AverageUniquePushed() As Double
        Return getAverageUniquePushed(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Sums TotalPresented over every bin with a positive key.
    ''' </summary>
    Public Function TotalPresented() As Integer
        Return getTotalPresented(0, Int32.MaxValue)
    End Function

    Public Function TotalConnected() As Integer
        Return getTotalConnected(0, Int32.MaxValue)
    End Function

    Public Function TotalOnHold() As Integer
        Return getTotalOnHold(0, Int32.MaxValue)
    End Function

    Public Function TotalRejected() As Integer
        Return getTotalRejected(0, Int32.MaxValue)
    End Function

    Public Function TotalIgnored() As Integer
        Return getTotalIgnored(0, Int32.MaxValue)
    End Function

    Public Function TotalTransferred() As Integer
        Return getTotalTransferred(0, Int32.MaxValue)
    End Function

    Public Function TotalPicked() As Integer
        Return getTotalPicked(0, Int32.MaxValue)
    End Function

    Public Function TotalPushed() As Integer
        Return getTotalPushed(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the largest single-bin TotalPresented over every positive key.
    ''' </summary>
    Public Function MaxTotalPresented() As Integer
        Return getMaxTotalPresented(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalConnected() As Integer
        Return getMaxTotalConnected(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalOnHold() As Integer
        Return getMaxTotalOnHold(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalRejected() As Integer
        Return getMaxTotalRejected(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalIgnored() As Integer
        Return getMaxTotalIgnored(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalTransferred() As Integer
        Return getMaxTotalTransferred(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalPicked() As Integer
        Return getMaxTotalPicked(0, Int32.MaxValue)
    End Function

    Public Function MaxTotalPushed() As Integer
        Return getMaxTotalPushed(0, Int32.MaxValue)
    End Function

    Public Function MinTotalPresented() As Integer
        Return getMinTotalPresented(0, Int32.MaxValue)
    End Function

    Public Function MinTotalConnected() As Integer
        Return getMinTotalConnected(0, Int32.MaxValue)
    End Function

    Public Function MinTotalOnHold() As Integer
        Return getMinTotalOnHold(0, Int32.MaxValue)
    End Function

    Public Function MinTotalRejected() As Integer
        Return getMinTotalRejected(0, Int32.MaxValue)
    End Function

    Public Function MinTotalIgnored() As Integer
        Return getMinTotalIgnored(0, Int32.MaxValue)
    End Function

    Public Function MinTotalTransferred() As Integer
        Return getMinTotalTransferred(0, Int32.MaxValue)
    End Function

    Public Function MinTotalPicked() As Integer
        Return getMinTotalPicked(0, Int32.MaxValue)
    End Function

    Public Function MinTotalPushed() As Integer
        Return getMinTotalPushed(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the per-bin mean of TotalPresented over every positive key, not the mean per
    ''' presentation.
    ''' </summary>
    Public Function AverageTotalPresented() As Double
        Return getAverageTotalPresented(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalConnected() As Double
        Return getAverageTotalConnected(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalOnHold() As Double
        Return getAverageTotalOnHold(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalRejected() As Double
        Return getAverageTotalRejected(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalIgnored() As Double
        Return getAverageTotalIgnored(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalTransferred() As Double
        Return getAverageTotalTransferred(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalPicked() As Double
        Return getAverageTotalPicked(0, Int32.MaxValue)
    End Function

    Public Function AverageTotalPushed() As Double
        Return getAverageTotalPushed(0, Int32.MaxValue)
    End Function

    ' durations
    Public Function PresentedDuration() As TimeSpan
        ' Adds PresentedDuration across every positive-key bin, including the Int32.MaxValue
        ' bucket.
        Return getPresentedDuration(0, Int32.MaxValue)
    End Function

    Public Function ConnectedDuration() As TimeSpan
        Return getConnectedDuration(0, Int32.MaxValue)
    End Function

    Public Function OnHoldDuration() As TimeSpan
        Return getOnHoldDuration(0, Int32.MaxValue)
    End Function

    Public Function IgnoredDuration() As TimeSpan
        Return getIgnoredDuration(0, Int32.MaxValue)
    End Function

    Public Function TransferredDuration() As TimeSpan
        Return getTransferredDuration(0, Int32.MaxValue)
    End Function

    Public Function RejectedDuration() As TimeSpan
        Return getRejectedDuration(0, Int32.MaxValue)
    End Function

    Public Function PickedDuration() As TimeSpan
        Return getPickedDuration(0, Int32.MaxValue)
    End Function

    Public Function PushedDuration() As TimeSpan
        Return getPushedDuration(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the longest per-bin MaxPresentedDuration over every positive key.
    ''' </summary>
    Public Function MaxPresentedDuration() As TimeSpan
        Return getMaxPresentedDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxConnectedDuration() As TimeSpan
        Return getMaxConnectedDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxOnHoldDuration() As TimeSpan
        Return getMaxOnHoldDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxIgnoredDuration() As TimeSpan
        Return getMaxIgnoredDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxTransferredDuration() As TimeSpan
        Return getMaxTransferredDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxRejectedDuration() As TimeSpan
        Return getMaxRejectedDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxPickedDuration() As TimeSpan
        Return getMaxPickedDuration(0, Int32.MaxValue)
    End Function

    Public Function MaxPushedDuration() As TimeSpan
        Return getMaxPushedDuration(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the shortest per-bin MinPresentedDuration over every positive key, counting bins
    ''' with no presentations as well.
    ''' </summary>
    Public Function MinPresentedDuration() As TimeSpan
        Return getMinPresentedDuration(0, Int32.MaxValue)
    End Function

    Public Function MinConnectedDuration() As TimeSpan
        Return getMinConnectedDuration(0, Int32.MaxValue)
    End Function

    Public Function MinOnHoldDuration() As TimeSpan
        Return getMinOnHoldDuration(0, Int32.MaxValue)
    End Function

    Public Function MinIgnoredDuration() As TimeSpan
        Return getMinIgnoredDuration(0, Int32.MaxValue)
    End Function

    Public Function MinTransferredDuration() As TimeSpan
        Return getMinTransferredDuration(0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration() As TimeSpan
        Return getMinRejectedDuration(0, Int32.MaxValue)
    End Function

    Public Function MinPickedDuration() As TimeSpan
        Return getMinPickedDuration(0, Int32.MaxValue)
    End Function

    Public Function MinPushedDuration() As TimeSpan
        Return getMinPushedDuration(0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Mean of per-bin mean durations over every positive key, skipping bins whose TotalPresented
    ''' is 0. The result is not total duration divided by total count.
    ''' </summary>
    Public Function AveragePresentedDuration() As TimeSpan
        Return getAveragePresentedDuration(0, Int32.MaxValue)
    End Function

    Public Function AverageConnectedDuration() As TimeSpan
        Return getAverageConnectedDuration(0, Int32.MaxValue)
    End Function

    Public Function AverageOnHoldDuration() As TimeSpan
        Return getAverageOnHoldDuration(0, Int32.MaxValue)
    End Function

    Public Function AverageIgnoredDuration() As TimeSpan
        Return getAverageIgnoredDuration(0, Int32.MaxValue)
    End Function

    Public Function AverageTransferredDuration() As TimeSpan
        Return getAverageTransferredDuration(0, Int32.MaxValue)
    End Function

    Public Function AverageRejectedDuration() As TimeSpan
        Return getAverageRejectedDuration(0, Int32.MaxValue)
    End Function

    Public Function AveragePickedDuration() As TimeSpan
        Return getAveragePickedDuration(0, Int32.MaxValue)
    End Function

    Public Function AveragePushedDuration() As TimeSpan
        Return getAveragePushedDuration(0, Int32.MaxValue)
    End Function

    ' all methods with an added bin upper parameter
    ' counts
    Public Function UniquePresented(upper As Integer) As Integer
        ' The overloads with only upper cover keys in (0, upper]. With edges {30, 60,
        ' Int32.MaxValue}, upper = 60 covers the bins keyed 30 and 60, that is, values below 60.
        ' upper = 45 covers only 30, because upper is compared with the keys and not mapped to an
        ' edge first. upper <= 0 selects nothing and gives 0.
        Return getUniquePresented(0, upper)
    End Function

    Public Function UniqueConnected(upper As Integer) As Integer
        Return getUniqueConnected(0, upper)
    End Function

    Public Function UniqueOnHold(upper As Integer) As Integer
        Return getUniqueOnHold(0, upper)
    End Function

    Public Function UniqueRejected(upper As Integer) As Integer
        Return getUniqueRejected(0, upper)
    End Function

    Public Function UniqueIgnored(upper As Integer) As Integer
        Return getUniqueIgnored(0, upper)
    End Function

    Public Function UniqueTransferred(upper As Integer) As Integer
        Return getUniqueTransferred(0, upper)
    End Function

    Public Function UniquePicked(upper As Integer) As Integer
        Return getUniquePicked(0, upper)
    End Function

    Public Function UniquePushed(upper As Integer) As Integer
        Return getUniquePushed(0, upper)
    End Function

    ''' <summary>
    ''' Returns the largest UniquePresented among bins keyed above 0 and up to upper.
    ''' </summary>
    Public Function MaxUniquePresented(upper As Integer) As Integer
        Return getMaxUniquePresented(0, upper)
    End Function

    Public Function MaxUniqueConnected(upper As Integer) As Integer
        Return getMaxUniqueConnected(0, upper)
    End Function

    Public Function MaxUniqueOnHold(upper As Integer) As Integer
        Return getMaxUniqueOnHold(0, upper)
    End Function

    Public Function MaxUniqueRejected(upper As Integer) As Integer
        Return getMaxUniqueRejected(0, upper)
    End Function

    Public Function MaxUniqueIgnored(upper As Integer) As Integer
        Return getMaxUniqueIgnored(0, upper)
    End Function

    Public Function MaxUniqueTransferred(upper As Integer) As Integer
        Return getMaxUniqueTransferred(0, upper)
    End Function

    Public Function MaxUniquePicked(upper As Integer) As Integer
        Return getMaxUniquePicked(0, upper)
    End Function

    Public Function MaxUniquePushed(upper As Integer) As Integer
        Return getMaxUniquePushed(0, upper)
    End Function

    ''' <summary>
    ''' Returns the smallest UniquePresented among bins keyed above 0 and up to upper.
    ''' </summary>
    Public Function MinUniquePresented(upper As Integer) As Integer
        Return getMinUniquePresented(0, upper)
    End Function

    Public Function MinUniqueConnected(upper As Integer) As Integer
        Return getMinUniqueConnected(0, upper)
    End Function

    Public Function MinUniqueOnHold(upper As Integer) As Integer
        Return getMinUniqueOnHold(0, upper)
    End Function

    Public Function MinUniqueRejected(upper As Integer) As Integer
        Return getMinUniqueRejected(0, upper)
    End Function

    Public Function MinUniqueIgnored(upper As Integer) As Integer
        Return getMinUniqueIgnored(0, upper)
    End Function

    Public Function MinUniqueTransferred(upper As Integer) As Integer
        Return getMinUniqueTransferred(0, upper)
    End Function

    Public Function MinUniquePicked(upper As Integer) As Integer
        Return getMinUniquePicked(0, upper)
    End Function

    Public Function MinUniquePushed(upper As Integer) As Integer
        Return getMinUniquePushed(0, upper)
    End Function

    ''' <summary>
    ''' Per-bin mean of UniquePresented for keys in (0, upper]: with edges {30, 60, Int32.MaxValue},
    ''' upper = 60 averages two bins.
    ''' </summary>
    Public Function AverageUniquePresented(upper As Integer) As Double
        Return getAverageUniquePresented(0, upper)
    End Function

    Public Function AverageUniqueConnected(upper As Integer) As Double
        Return getAverageUniqueConnected(0, upper)
    End Function

    Public Function AverageUniqueOnHold(upper As Integer) As Double
        Return getAverageUniqueOnHold(0, upper)
    End Function

    Public Function AverageUniqueRejected(upper As Integer) As Double
        Return getAverageUniqueRejected(0, upper)
    End Function

    Public Function AverageUniqueIgnored(upper As Integer) As Double
        Return getAverageUniqueIgnored(0, upper)
    End Function

    Public Function AverageUniqueTransferred(upper As Integer) As Double
        Return getAverageUniqueTransferred(0, upper)
    End Function

    Public Function AverageUniquePicked(upper As Integer) As Double
        Return getAverageUniquePicked(0, upper)
    End Function

    Public Function AverageUniquePushed(upper As Integer) As Double
        Return getAverageUniquePushed(0, upper)
    End Function

    ''' <summary>
    ''' Sums TotalPresented for keys in (0, upper]. Pass an edge as upper to cut exactly at a bin
    ''' boundary.
    ''' </summary>
    Public Function TotalPresented(upper As Integer) As Integer
        Return getTotalPresented(0, upper)
    End Function

    Public Function TotalConnected(upper As Integer) As Integer
        Return getTotalConnected(0, upper)
    End Function

    Public Function TotalOnHold(upper As Integer) As Integer
        Return getTotalOnHold(0, upper)
    End Function

    Public Function TotalRejected(upper As Integer) As Integer
        Return getTotalRejected(0, upper)
    End Function

    Public Function TotalIgnored(upper As Integer) As Integer
        Return getTotalIgnored(0, upper)
    End Function

    Public Function TotalTransferred(upper As Integer) As Integer
        Return getTotalTransferred(0, upper)
    End Function

    Public Function TotalPicked(upper As Integer) As Integer
        Return getTotalPicked(0, upper)
    End Function

    ''' <summary>
    ''' Sums TotalQuickPicked for keys in (0, upper].
    ''' </summary>
    Public Function TotalQuickPicked(upper As Integer) As Integer
        Return getTotalQuickPicked(0, upper)
    End Function

    Public Function TotalPushed(upper As Integer) As Integer
        Return getTotalPushed(0, upper)
    End Function

    ''' <summary>
    ''' Returns the largest TotalPresented among bins keyed up to upper.
    ''' </summary>
    Public Function MaxTotalPresented(upper As Integer) As Integer
        Return getMaxTotalPresented(0, upper)
    End Function

    Public Function MaxTotalConnected(upper As Integer) As Integer
        Return getMaxTotalConnected(0, upper)
    End Function

    Public Function MaxTotalOnHold(upper As Integer) As Integer
        Return getMaxTotalOnHold(0, upper)
    End Function

    Public Function MaxTotalRejected(upper As Integer) As Integer
        Return getMaxTotalRejected(0, upper)
    End Function

    Public Function MaxTotalIgnored(upper As Integer) As Integer
        Return getMaxTotalIgnored(0, upper)
    End Function

    Public Function MaxTotalTransferred(upper As Integer) As Integer
        Return getMaxTotalTransferred(0, upper)
    End Function

    Public Function MaxTotalPicked(upper As Integer) As Integer
        Return getMaxTotalPicked(0, upper)
    End Function

    Public Function MaxTotalQuickPicked(upper As Integer) As Integer
        Return getMaxTotalQuickPicked(0, upper)
    End Function

    Public Function MaxTotalPushed(upper As Integer) As Integer
        Return getMaxTotalPushed(0, upper)
    End Function

    Public Function MinTotalPresented(upper As Integer) As Integer
        Return getMinTotalPresented(0, upper)
    End Function

    Public Function MinTotalConnected(upper As Integer) As Integer
        Return getMinTotalConnected(0, upper)
    End Function

    Public Function MinTotalOnHold(upper As Integer) As Integer
        Return getMinTotalOnHold(0, upper)
    End Function

    Public Function MinTotalRejected(upper As Integer) As Integer
        Return getMinTotalRejected(0, upper)
    End Function

    Public Function MinTotalIgnored(upper As Integer) As Integer
        Return getMinTotalIgnored(0, upper)
    End Function

    Public Function MinTotalTransferred(upper As Integer) As Integer
        Return getMinTotalTransferred(0, upper)
    End Function

    Public Function MinTotalPicked(upper As Integer) As Integer
        Return getMinTotalPicked(0, upper)
    End Function

    Public Function MinTotalQuickPicked(upper As Integer) As Integer
        Return getMinTotalQuickPicked(0, upper)
    End Function

    Public Function MinTotalPushed(upper As Integer) As Integer
        Return getMinTotalPushed(0, upper)
    End Function

    ''' <summary>
    ''' Per-bin mean of TotalPresented for keys in (0, upper].
    ''' </summary>
    Public Function AverageTotalPresented(upper As Integer) As Double
        Return getAverageTotalPresented(0, upper)
    End Function

    Public Function AverageTotalConnected(upper As Integer) As Double
        Return getAverageTotalConnected(0, upper)
    End Function

    Public Function AverageTotalOnHold(upper As Integer) As Double
        Return getAverageTotalOnHold(0, upper)
    End Function

    Public Function AverageTotalRejected(upper As Integer) As Double
        Return getAverageTotalRejected(0, upper)
    End Function

    Public Function AverageTotalIgnored(upper As Integer) As Double
        Return getAverageTotalIgnored(0, upper)
    End Function

    Public Function AverageTotalTransferred(upper As Integer) As Double
        Return getAverageTotalTransferred(0, upper)
    End Function

    Public Function AverageTotalPicked(upper As Integer) As Double
        Return getAverageTotalPicked(0, upper)
    End Function

    Public Function AverageTotalQuickPicked(upper As Integer) As Double
        Return getAverageTotalQuickPicked(0, upper)
    End Function

    Public Function AverageTotalPushed(upper As Integer) As Double
        Return getAverageTotalPushed(0, upper)
    End Function

    ' durations
    Public Function PresentedDuration(upper As Integer) As TimeSpan
        ' Adds PresentedDuration for bins keyed in (0, upper]. Using upper = Int32.MaxValue gives
        ' the same result as the parameterless overload.
        Return getPresentedDuration(0, upper)
    End Function

    Public Function ConnectedDuration(upper As Integer) As TimeSpan
        Return getConnectedDuration(0, upper)
    End Function

    Public Function OnHoldDuration(upper As Integer) As TimeSpan
        Return getOnHoldDuration(0, upper)
    End Function

    Public Function IgnoredDuration(upper As Integer) As TimeSpan
        Return getIgnoredDuration(0, upper)
    End Function

    Public Function TransferredDuration(upper As Integer) As TimeSpan
        Return getTransferredDuration(0, upper)
    End Function

    Public Function RejectedDuration(upper As Integer) As TimeSpan
        Return getRejectedDuration(0, upper)
    End Function

    Public Function PickedDuration(upper As Integer) As TimeSpan
        Return getPickedDuration(0, upper)
    End Function

    ''' <summary>
    ''' Adds QuickPickedDuration for bins keyed in (0, upper].
    ''' </summary>
    Public Function QuickPickedDuration(upper As Integer) As TimeSpan
        Return getQuickPickedDuration(0, upper)
    End Function

    Public Function PushedDuration(upper As Integer) As TimeSpan
        Return getPushedDuration(0, upper)
    End Function

    Public Function MaxPresentedDuration(upper As Integer) As TimeSpan
        Return getMaxPresentedDuration(0, upper)
    End Function

    Public Function MaxConnectedDuration(upper As Integer) As TimeSpan
        Return getMaxConnectedDuration(0, upper)
    End Function

    Public Function MaxOnHoldDuration(upper As Integer) As TimeSpan
        Return getMaxOnHoldDuration(0, upper)
    End Function

    Public Function MaxIgnoredDuration(upper As Integer) As TimeSpan
        Return getMaxIgnoredDuration(0, upper)
    End Function

    Public Function MaxTransferredDuration(upper As Integer) As TimeSpan
        Return getMaxTransferredDuration(0, upper)
    End Function

    Public Function MaxRejectedDuration(upper As Integer) As TimeSpan
        Return getMaxRejectedDuration(0, upper)
    End Function

    Public Function MaxPickedDuration(upper As Integer) As TimeSpan
        Return getMaxPickedDuration(0, upper)
    End Function

    ''' <summary>
    ''' Returns the result of getMaxQuickPickedDuration for keys in (0, upper].
    ''' </summary>
    Public Function MaxquickPickedDuration(upper As Integer) As TimeSpan
        Return getMaxQuickPickedDuration(0, upper)
    End Function

    Public Function MaxPushedDuration(upper As Integer) As TimeSpan
        Return getMaxPushedDuration(0, upper)
    End Function

    Public Function MinPresentedDuration(upper As Integer) As TimeSpan
        Return getMinPresentedDuration(0, upper)
    End Function

    Public Function MinConnectedDuration(upper As Integer) As TimeSpan
        Return getMinConnectedDuration(0, upper)
    End Function

    Public Function MinOnHoldDuration(upper As Integer) As TimeSpan
        Return getMinOnHoldDuration(0, upper)
    End Function

    Public Function MinIgnoredDuration(upper As Integer) As TimeSpan
        Return getMinIgnoredDuration(0, upper)
    End Function

    Public Function MinTransferredDuration(upper As Integer) As TimeSpan
        Return getMinTransferredDuration(0, upper)
    End Function

    Public Function MinRejectedDuration(upper As Integer) As TimeSpan
        Return getMinRejectedDuration(0, upper)
    End Function

    Public Function MinPickedDuration(upper As Integer) As TimeSpan
        Return getMinPickedDuration(0, upper)
    End Function

    Public Function MinQuickPickedDuration(upper As Integer) As TimeSpan
        Return getMinQuickPickedDuration(0, upper)
    End Function

    Public Function MinPushedDuration(upper As Integer) As TimeSpan
        Return getMinPushedDuration(0, upper)
    End Function

    ''' <summary>
    ''' Mean of per-bin mean presented durations for keys in (0, upper], skipping bins whose
    ''' TotalPresented is 0.
    ''' </summary>
    Public Function AveragePresentedDuration(upper As Integer) As TimeSpan
        Return getAveragePresentedDuration(0, upper)
    End Function

    Public Function AverageConnectedDuration(upper As Integer) As TimeSpan
        Return getAverageConnectedDuration(0, upper)
    End Function

    Public Function AverageOnHoldDuration(upper As Integer) As TimeSpan
        Return getAverageOnHoldDuration(0, upper)
    End Function

    Public Function AverageIgnoredDuration(upper As Integer) As TimeSpan
        Return getAverageIgnoredDuration(0, upper)
    End Function

    Public Function AverageTransferredDuration(upper As Integer) As TimeSpan
        Return getAverageTransferredDuration(0, upper)
    End Function

    Public Function AverageRejectedDuration(upper As Integer) As TimeSpan
        Return getAverageRejectedDuration(0, upper)
    End Function

    Public Function AveragePickedDuration(upper As Integer) As TimeSpan
        Return getAveragePickedDuration(0, upper)
    End Function

    ''' <summary>
    ''' Mean of per-bin mean quick-pick durations for keys in (0, upper], skipping bins whose
    ''' TotalQuickPicked is 0.
    ''' </summary>
    Public Function AverageQuickPickedDuration(upper As Integer) As TimeSpan
        Return getAverageQuickPickedDuration(0, upper)
    End Function

    Public Function AveragePushedDuration(upper As Integer) As TimeSpan
        Return getAveragePushedDuration(0, upper)
    End Function

    ' all methods with an added bin lower and upper parameter
    ' counts
    Public Function UniquePresented(lower As Integer, upper As Integer) As Integer
        ' The two-bound overloads pass both bounds straight to getEntries, so they select keys in
        ' (lower, upper]. With edges {30, 60, Int32.MaxValue}, (30, 60] selects only key 60; to
        ' include key 30, lower must be below 30. These are the only statistics that can reach
        ' keys of 0 or below, for example with lower = Integer.MinValue.
        Return getUniquePresented(lower, upper)
    End Function

    Public Function UniqueConnected(lower As Integer, upper As Integer) As Integer
        Return getUniqueConnected(lower, upper)
    End Function

    Public Function UniqueOnHold(lower As Integer, upper As Integer) As Integer
        Return getUniqueOnHold(lower, upper)
    End Function

    Public Function UniqueRejected(lower As Integer, upper As Integer) As Integer
        Return getUniqueRejected(lower, upper)
    End Function

    Public Function UniqueIgnored(lower As Integer, upper As Integer) As Integer
        Return getUniqueIgnored(lower, upper)
    End Function

    Public Function UniqueTransferred(lower As Integer, upper As Integer) As Integer
        Return getUniqueTransferred(lower, upper)
    End Function

    Public Function UniquePicked(lower As Integer, upper As Integer) As Integer
        Return getUniquePicked(lower, upper)
    End Function

    Public Function UniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        Return getUniqueQuickPicked(lower, upper)
    End Function

    Public Function UniquePushed(lower As Integer, upper As Integer) As Integer
        Return getUniquePushed(lower, upper)
    End Function

    ''' <summary>
    ''' Returns the largest UniquePresented among bins keyed in (lower, upper]; an empty range gives
    ''' 0.
    ''' </summary>
    Public Function MaxUniquePresented(lower As Integer, upper As Integer) As Integer
        Return getMaxUniquePresented(lower, upper)
    End Function

    Public Function MaxUniqueConnected(lower As Integer, upper As Integer) As Integer
        Return getMaxUniqueConnected(lower, upper)
    End Function

    Public Function MaxUniqueOnHold(lower As Integer, upper As Integer) As Integer
        Return getMaxUniqueOnHold(lower, upper)
    End Function

    Public Function MaxUniqueRejected(lower As Integer, upper As Integer) As Integer
        Return getMaxUniqueRejected(lower, upper)
    End Function

    Public Function MaxUniqueIgnored(lower As Integer, upper As Integer) As Integer
        Return getMaxUniqueIgnored(lower, upper)
    End Function

    Public Function MaxUniqueTransferred(lower As Integer, upper As Integer) As Integer
        Return getMaxUniqueTransferred(lower, upper)
    End Function

    Public Function MaxUniquePicked(lower As Integer, upper As Integer) As Integer
        Return getMaxUniquePicked(lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        Return getMaxUniqueQuickPicked(lower, upper)
    End Function

    Public Function MaxUniquePushed(lower As Integer, upper As Integer) As Integer
        Return getMaxUniquePushed(lower, upper)
    End Function

    Public Function MinUniquePresented(lower As Integer, upper As Integer) As Integer
        Return getMinUniquePresented(lower, upper)
    End Function

    Public Function MinUniqueConnected(lower As Integer, upper As Integer) As Integer
        Return getMinUniqueConnected(lower, upper)
    End Function

    Public Function MinUniqueOnHold(lower As Integer, upper As Integer) As Integer
        Return getMinUniqueOnHold(lower, upper)
    End Function

    Public Function MinUniqueRejected(lower As Integer, upper As Integer) As Integer
        Return getMinUniqueRejected(lower, upper)
    End Function

    Public Function MinUniqueIgnored(lower As Integer, upper As Integer) As Integer
        Return getMinUniqueIgnored(lower, upper)
    End Function

    Public Function MinUniqueTransferred(lower As Integer, upper As Integer) As Integer
        Return getMinUniqueTransferred(lower, upper)
    End Function

    Public Function MinUniquePicked(lower As Integer, upper As Integer) As Integer
        Return getMinUniquePicked(lower, upper)
    End Function

    Public Function MinUniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        Return getMinUniqueQuickPicked(lower, upper)
    End Function

    Public Function MinUniquePushed(lower As Integer, upper As Integer) As Integer
        Return getMinUniquePushed(lower, upper)
    End Function

    ''' <summary>
    ''' Per-bin mean of UniquePresented over keys in (lower, upper]. Swapping the bounds gives an
    ''' empty selection and 0.
    ''' </summary>
    Public Function AverageUniquePresented(lower As Integer, upper As Integer) As Double
        Return getAverageUniquePresented(lower, upper)
    End Function

    Public Function AverageUniqueConnected(lower As Integer, upper As Integer) As Double
        Return getAverageUniqueConnected(lower, upper)
    End Function

    Public Function AverageUniqueOnHold(lower As Integer, upper As Integer) As Double
        Return getAverageUniqueOnHold(lower, upper)
    End Function

    Public Function AverageUniqueRejected(lower As Integer, upper As Integer) As Double
        Return getAverageUniqueRejected(lower, upper)
    End Function

    Public Function AverageUniqueIgnored(lower As Integer, upper As Integer) As Double
        Return getAverageUniqueIgnored(lower, upper)
    End Function

    Public Function AverageUniqueTransferred(lower As Integer, upper As Integer) As Double
        Return getAverageUniqueTransferred(lower, upper)
    End Function

    Public Function AverageUniquePicked(lower As Integer, upper As Integer) As Double
        Return getAverageUniquePicked(lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(lower As Integer, upper As Integer) As Double
        Return getAverageUniqueQuickPicked(lower, upper)
    End Function

    Public Function AverageUniquePushed(lower As Integer, upper As Integer) As Double
        Return getAverageUniquePushed(lower, upper)
    End Function

    ''' <summary>
    ''' Sums TotalPresented over keys in (lower, upper]. Adjacent queries such as (0, 30] and (30,
    ''' 60] never count a bin twice.
    ''' </summary>
    Public Function TotalPresented(lower As Integer, upper As Integer) As Integer
        Return getTotalPresented(lower, upper)
    End Function

    Public Function TotalConnected(lower As Integer, upper As Integer) As Integer
        Return getTotalConnected(lower, upper)
    End Function

    Public Function TotalOnHold(lower As Integer, upper As Integer) As Integer
        Return getTotalOnHold(lower, upper)
    End Function

    Public Function TotalRejected(lower As Integer, upper As Integer) As Integer
        Return getTotalRejected(lower, upper)
    End Function

    Public Function TotalIgnored(lower As Integer, upper As Integer) As Integer
        Return getTotalIgnored(lower, upper)
    End Function

    Public Function TotalTransferred(lower As Integer, upper As Integer) As Integer
        Return getTotalTransferred(lower, upper)
    End Function

    Public Function TotalPicked(lower As Integer, upper As Integer) As Integer
        Return getTotalPicked(lower, upper)
    End Function

    ''' <summary>
    ''' Sums TotalQuickPicked over keys in (lower, upper].
    ''' </summary>
    Public Function TotalQuickPicked(lower As Integer, upper As Integer) As Integer
        Return getTotalQuickPicked(lower, upper)
    End Function

    Public Function TotalPushed(lower As Integer, upper As Integer) As Integer
        Return getTotalPushed(lower, upper)
    End Function

    ''' <summary>
    ''' Returns the largest TotalPresented among bins keyed in (lower, upper].
    ''' </summary>
    Public Function MaxTotalPresented(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalPresented(lower, upper)
    End Function

    Public Function MaxTotalConnected(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalConnected(lower, upper)
    End Function

    Public Function MaxTotalOnHold(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalOnHold(lower, upper)
    End Function

    Public Function MaxTotalRejected(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalRejected(lower, upper)
    End Function

    Public Function MaxTotalIgnored(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalIgnored(lower, upper)
    End Function

    Public Function MaxTotalTransferred(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalTransferred(lower, upper)
    End Function

    Public Function MaxTotalPicked(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalPicked(lower, upper)
    End Function

    Public Function MaxTotalQuickPicked(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalQuickPicked(lower, upper)
    End Function

    Public Function MaxTotalPushed(lower As Integer, upper As Integer) As Integer
        Return getMaxTotalPushed(lower, upper)
    End Function

    Public Function MinTotalPresented(lower As Integer, upper As Integer) As Integer
        Return getMinTotalPresented(lower, upper)
    End Function

    Public Function MinTotalConnected(lower As Integer, upper As Integer) As Integer
        Return getMinTotalConnected(lower, upper)
    End Function

    Public Function MinTotalOnHold(lower As Integer, upper As Integer) As Integer
        Return getMinTotalOnHold(lower, upper)
    End Function

    Public Function MinTotalRejected(lower As Integer, upper As Integer) As Integer
        Return getMinTotalRejected(lower, upper)
    End Function

    Public Function MinTotalIgnored(lower As Integer, upper As Integer) As Integer
        Return getMinTotalIgnored(lower, upper)
    End Function

    Public Function MinTotalTransferred(lower As Integer, upper As Integer) As Integer
        Return getMinTotalTransferred(lower, upper)
    End Function

    Public Function MinTotalPicked(lower As Integer, upper As Integer) As Integer
        Return getMinTotalPicked(lower, upper)
    End Function

    Public Function MinTotalQuickPicked(lower As Integer, upper As Integer) As Integer
        Return getMinTotalQuickPicked(lower, upper)
    End Function

    Public Function MinTotalPushed(lower As Integer, upper As Integer) As Integer
        Return getMinTotalPushed(lower, upper)
    End Function

    ''' <summary>
    ''' Per-bin mean of TotalPresented over keys in (lower, upper].
    ''' </summary>
    Public Function AverageTotalPresented(lower As Integer, upper As Integer) As Double
        Return getAverageTotalPresented(lower, upper)
    End Function

    Public Function AverageTotalConnected(lower As Integer, upper As Integer) As Double
        Return getAverageTotalConnected(lower, upper)
    End Function

    Public Function AverageTotalOnHold(lower As Integer, upper As Integer) As Double
        Return getAverageTotalOnHold(lower, upper)
    End Function

    Public Function AverageTotalRejected(lower As Integer, upper As Integer) As Double
        Return getAverageTotalRejected(lower, upper)
    End Function

    Public Function AverageTotalIgnored(lower As Integer, upper As Integer) As Double
        Return getAverageTotalIgnored(lower, upper)
    End Function

    Public Function AverageTotalTransferred(lower As Integer, upper As Integer) As Double
        Return getAverageTotalTransferred(lower, upper)
    End Function

    Public Function AverageTotalPicked(lower As Integer, upper As Integer) As Double
        Return getAverageTotalPicked(lower, upper)
    End Function

    Public Function AverageTotalQuickPicked(lower As Integer, upper As Integer) As Double
        Return getAverageTotalQuickPicked(lower, upper)
    End Function

    Public Function AverageTotalPushed(lower As Integer, upper As Integer) As Double
        Return getAverageTotalPushed(lower, upper)
    End Function

    ' durations
    Public Function PresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        ' Adds PresentedDuration for keys in (lower, upper]. (Integer.MinValue, Int32.MaxValue]
        ' covers every bin except one keyed at Integer.MinValue itself.
        Return getPresentedDuration(lower, upper)
    End Function

    Public Function ConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getConnectedDuration(lower, upper)
    End Function

    Public Function OnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getOnHoldDuration(lower, upper)
    End Function

    Public Function IgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getIgnoredDuration(lower, upper)
    End Function

    Public Function TransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getTransferredDuration(lower, upper)
    End Function

    Public Function RejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getRejectedDuration(lower, upper)
    End Function

    Public Function PickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getPickedDuration(lower, upper)
    End Function

    ''' <summary>
    ''' Adds QuickPickedDuration for keys in (lower, upper].
    ''' </summary>
    Public Function QuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getQuickPickedDuration(lower, upper)
    End Function

    Public Function PushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getPushedDuration(lower, upper)
    End Function

    ''' <summary>
    ''' Returns the longest per-bin MaxPresentedDuration for keys in (lower, upper].
    ''' </summary>
    Public Function MaxPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxPresentedDuration(lower, upper)
    End Function

    Public Function MaxConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxConnectedDuration(lower, upper)
    End Function

    Public Function MaxOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxOnHoldDuration(lower, upper)
    End Function

    Public Function MaxIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxIgnoredDuration(lower, upper)
    End Function

    Public Function MaxTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxTransferredDuration(lower, upper)
    End Function

    Public Function MaxRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxRejectedDuration(lower, upper)
    End Function

    Public Function MaxPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxPickedDuration(lower, upper)
    End Function

    ''' <summary>
    ''' Returns the result of getMaxQuickPickedDuration for keys in (lower, upper].
    ''' </summary>
    Public Function MaxquickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxQuickPickedDuration(lower, upper)
    End Function

    Public Function MaxPushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMaxPushedDuration(lower, upper)
    End Function

    Public Function MinPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinPresentedDuration(lower, upper)
    End Function

    Public Function MinConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinConnectedDuration(lower, upper)
    End Function

    Public Function MinOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinOnHoldDuration(lower, upper)
    End Function

    Public Function MinIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinIgnoredDuration(lower, upper)
    End Function

    Public Function MinTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinTransferredDuration(lower, upper)
    End Function

    Public Function MinRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinRejectedDuration(lower, upper)
    End Function

    Public Function MinPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinPickedDuration(lower, upper)
    End Function

    Public Function MinQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinQuickPickedDuration(lower, upper)
    End Function

    Public Function MinPushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getMinPushedDuration(lower, upper)
    End Function

    ''' <summary>
    ''' Mean of per-bin mean presented durations over keys in (lower, upper], skipping bins whose
    ''' TotalPresented is 0; it is TimeSpan.Zero when none remain.
    ''' </summary>
    Public Function AveragePresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAveragePresentedDuration(lower, upper)
    End Function

    Public Function AverageConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAverageConnectedDuration(lower, upper)
    End Function

    Public Function AverageOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAverageOnHoldDuration(lower, upper)
    End Function

    Public Function AverageIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAverageIgnoredDuration(lower, upper)
    End Function

    Public Function AverageTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAverageTransferredDuration(lower, upper)
    End Function

    Public Function AverageRejectedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAverageRejectedDuration(lower, upper)
    End Function

    Public Function AveragePickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAveragePickedDuration(lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAverageQuickPickedDuration(lower, upper)
    End Function

    ''' <summary>
    ''' Mean of per-bin mean push durations over keys in (lower, upper], skipping bins whose
    ''' TotalPushed is 0.
    ''' </summary>
    Public Function AveragePushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return getAveragePushedDuration(lower, upper)
    End Function

End Class
