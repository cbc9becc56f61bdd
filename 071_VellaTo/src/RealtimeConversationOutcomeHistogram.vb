' Keeps per-bin outcome counters in a histogram whose bins are named by their upper bound and held
' in a ConcurrentDictionary. The constructor fixes a sorted list of bounds. The default indexer
' maps a value to the bin whose half-open range from the previous bound up to its own bound holds
' it, creating that bin's entry on first use. Add stores a whole entry under an existing key. Only
' Entries is serialized with protobuf-net, and after deserialization the bound list is rebuilt
' from the stored keys. The range functions sum, take the maximum, minimum or mean of one counter
' over the bins in a key range, or return 0 when no bin falls in it.
Imports System.Collections.Concurrent
Imports ProtoBuf

<Serializable, ProtoContract(IgnoreListHandling:=True)>
Public Class RealtimeConversationOutcomeHistogram
    ''' <summary>
    ''' The key is a bin's upper bound. Both the indexer and Add set the entry's Bin to that same
    ''' key, and getEntries filters on Entry.Bin rather than on the key, so the two must stay equal.
    ''' </summary>
    <ProtoMember(1)>
    Public Entries As New ConcurrentDictionary(Of Integer, RealtimeConversationOutcomeHistogramEntry)
    ''' <summary>
    ''' Ascending upper bounds, read only by the indexer. Add and the range functions look at the
    ''' keys of Entries instead.
    ''' </summary>
    Private Bins As New List(Of Integer)
    Public Sub New(Bins As Integer())
        Me.Bins = Bins.ToList
        ' Integer.MaxValue is appended as a last bound so values at or above the highest given
        ' bound still land in a bin; for example {10, 20} becomes {10, 20, MaxValue}. A repeated
        ' bound is kept, but its range from b up to b is empty, so it never matches.
        Me.Bins.Add(Integer.MaxValue)
        ' The order matters because the indexer uses each element as the lower edge of the next
        ' range.
        Me.Bins = Me.Bins.OrderBy(Function(Bin) Bin).ToList
    End Sub
    <ProtoAfterDeserialization()>
    Private Sub Init()
        ' Only bounds that had an entry when serialized come back, including MaxValue only if it
        ' had one. With saved keys {20, MaxValue} from bounds {10, 20, MaxValue}, a value of 5 now
        ' falls in bin 20. If Entries is Nothing, the null-conditional chain leaves Bins as
        ' Nothing.
        Bins = Entries?.Keys?.OrderBy(Function(Bin) Bin).ToList
    End Sub
    ''' <summary>
    ''' Bins stays the empty list from its initializer, so the indexer sends every value to the
    ''' MaxValue bin.
    ''' </summary>
    Public Sub New()

    End Sub
    Default Public ReadOnly Property GetEntry(v As Double) As RealtimeConversationOutcomeHistogramEntry
        Get
            ' Starting at Integer.MinValue makes the first bin cover everything below its bound,
            ' negatives included.
            Dim LowerBin As Integer = Integer.MinValue
            Dim Entry As RealtimeConversationOutcomeHistogramEntry = Nothing
            For Each Bin In Bins
                ' The Integer bounds widen to Double, and the range includes its lower edge but
                ' not its upper edge. With bounds {10, 20, MaxValue}, 9.5 maps to bin 10, 10 maps
                ' to bin 20, and 19.99 maps to bin 20.
                If LowerBin <= v AndAlso v < Bin Then
                    If Entries.ContainsKey(Bin) Then
                        ' An existing entry is returned straight away, without allocating, and
                        ' later calls mutate that same shared object.
                        Return Entries(Bin)
                    Else
                        ' GetOrAdd returns whichever entry reached the key first, so concurrent
                        ' callers for the same bin end up holding one object.
                        Entry = New RealtimeConversationOutcomeHistogramEntry With {.Bin = Bin}
                        ' The loop is not left here, but no later range can match, so Entry keeps
                        ' this entry.
                        Entry = Entries.GetOrAdd(Bin, Entry)
                    End If
                End If
                ' This bound becomes the lower edge of the next range.
                LowerBin = Bin
            Next
            ' This case is reached when no range matched: a value at or above the last bound (such
            ' as 3e9), NaN (every comparison is false), an empty Bins, or a deserialized Bins that
            ' lacks MaxValue.
            If Entry Is Nothing Then
                Entry = New RealtimeConversationOutcomeHistogramEntry With {.Bin = Integer.MaxValue}
                Entry = Entries.GetOrAdd(Integer.MaxValue, Entry)
            End If
            Return Entry
        End Get
    End Property

    ''' <summary>
    ''' The boundary rule differs from the indexer's. An item whose Bin is 10 goes to key 10 when
    ''' that key exists, while the indexer puts the value 10 into bin 20. Bins is not updated, and a
    ''' MaxValue key is created when no existing key is high enough.
    ''' </summary>
    Public Sub Add(item As RealtimeConversationOutcomeHistogramEntry)
        Dim Bin = getBin(item.Bin)
        item.Bin = Bin
        ' The update function ignores the old value, so the stored entry is replaced whole and its
        ' counters are not merged; the last writer wins.
        Entries.AddOrUpdate(Bin, item, Function(k, v) item)
    End Sub
    ''' <summary>
    ''' Returns the smallest existing key that is at or above v. If no key is at or above v, or
    ''' there are no entries, it returns Integer.MaxValue.
    ''' </summary>
    Private Function getBin(v As Double) As Integer
        ' For example, with keys {10, 30, MaxValue}, 20 maps to 30, 30 maps to 30, and 40 maps to
        ' MaxValue. An empty dictionary gives MaxValue.
        Dim Best As Integer = Integer.MaxValue
        For Each Entry In Entries
            If v <= Entry.Key AndAlso Entry.Key < Best Then Best = Entry.Key
        Next
        Return Best
    End Function
    Private Function getEntries(lower As Integer, upper As Integer) As IEnumerable(Of RealtimeConversationOutcomeHistogramEntry)
        ' Because keys are upper bounds, the lower limit is exclusive and the upper limit
        ' inclusive. Lower 10 and upper 30 select bins 20 and 30, which hold indexer values from
        ' 10 up to just below 30. The query is deferred, so each enumeration reads the dictionary
        ' afresh.
        Return Entries.Values.Where(Function(Entry) Entry.Bin > lower AndAlso Entry.Bin <= upper)
    End Function
    ''' <summary>
    ''' The integer Count converts to Boolean, so any non-zero count takes the first branch. Sum
    ''' alone would already give 0 on an empty range.
    ''' </summary>
    Public Function Connected(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        ' Count walks the query once and the aggregate walks it again, so a concurrent write
        ' between the two can make them see different bins.
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Connected)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' This sums the Received counter over the bins in the range; the functions down to Rejected
    ''' follow the same pattern for their own counters.
    ''' </summary>
    Public Function Received(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    Public Function Transferred(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Transferred)
        Else
            Return 0
        End If
    End Function
    Public Function Pushed(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Pushed)
        Else
            Return 0
        End If
    End Function
    Public Function Picked(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Picked)
        Else
            Return 0
        End If
    End Function
    Public Function Abandoned(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Abandoned)
        Else
            Return 0
        End If
    End Function
    Public Function Unhandled(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Unhandled)
        Else
            Return 0
        End If
    End Function
    Public Function Rejected(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Rejected)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Despite the name, this is the sum of Received over the range, not the number of bins.
    ''' </summary>
    Public Function Count(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Sum(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' This gives the highest single-bin value, not a total. Here the guard matters, because Max
    ''' throws on an empty sequence.
    ''' </summary>
    Public Function MaxConnected(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Connected)
        Else
            Return 0
        End If
    End Function
    Public Function MaxReceived(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    Public Function MaxTransferred(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Transferred)
        Else
            Return 0
        End If
    End Function
    Public Function MaxPushed(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Pushed)
        Else
            Return 0
        End If
    End Function
    Public Function MaxPicked(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Picked)
        Else
            Return 0
        End If
    End Function
    Public Function MaxAbandoned(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Abandoned)
        Else
            Return 0
        End If
    End Function
    Public Function MaxUnhandled(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Unhandled)
        Else
            Return 0
        End If
    End Function
    Public Function MaxRejected(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Rejected)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The unnamed Max, Min and Average all use the Received counter.
    ''' </summary>
    Public Function Max(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Max(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' An empty range returns 0, which looks the same as a range whose smallest bin value is 0.
    ''' </summary>
    Public Function MinConnected(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Connected)
        Else
            Return 0
        End If
    End Function
    Public Function MinReceived(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    Public Function MinTransferred(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Transferred)
        Else
            Return 0
        End If
    End Function
    Public Function MinPushed(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Pushed)
        Else
            Return 0
        End If
    End Function
    Public Function MinPicked(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Picked)
        Else
            Return 0
        End If
    End Function
    Public Function MinAbandoned(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Abandoned)
        Else
            Return 0
        End If
    End Function
    Public Function MinUnhandled(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Unhandled)
        Else
            Return 0
        End If
    End Function
    Public Function MinRejected(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Rejected)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' This is the same as MinReceived.
    ''' </summary>
    Public Function Min(lower As Integer, upper As Integer) As Integer
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Min(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' This is an unweighted mean per bin: bins with Connected 4 and 7 give 5.5. A bin with an
    ''' entry counts even if its counters are zero, and a bound that never got an entry does not
    ''' count.
    ''' </summary>
    Public Function AverageConnected(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Connected)
        Else
            Return 0
        End If
    End Function
    Public Function AverageReceived(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function
    Public Function AverageTransferred(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Transferred)
        Else
            Return 0
        End If
    End Function
    Public Function AveragePushed(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Pushed)
        Else
            Return 0
        End If
    End Function
    Public Function AveragePicked(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Picked)
        Else
            Return 0
        End If
    End Function
    Public Function AverageAbandoned(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Abandoned)
        Else
            Return 0
        End If
    End Function
    Public Function AverageUnhandled(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Unhandled)
        Else
            Return 0
        End If
    End Function
    Public Function AverageRejected(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Rejected)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' This is the same as AverageReceived, a mean of the Received counters of the bins in the
    ''' range.
    ''' </summary>
    Public Function Average(lower As Integer, upper As Integer) As Double
        Dim Qualified = getEntries(lower, upper)
        If Qualified.Count Then
            Return Qualified.Average(Function(Entry) Entry.Received)
        Else
            Return 0
        End If
    End Function

End Class
