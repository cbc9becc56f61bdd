' Keeps per-bin agent action entries holding wrapup, activity and idle counts and durations, and
' computes sums, extremes and averages over them. The bins from the first constructor are sorted,
' with Integer.MaxValue appended as a catch-all, and the indexer maps a value to the first bin
' whose half-open range holds it, creating the entry on demand. Only Entries is serialized, so
' after deserialization through the parameterless constructor Bins is empty and the indexer puts
' every value under Integer.MaxValue. Add instead snaps an entry onto the nearest existing key at
' or above its Bin. The overloads that take bounds filter entries by Bin in (lower, upper].
Imports System.Collections.Concurrent
Imports ProtoBuf

<ProtoContract(IgnoreListHandling:=True)>
Public Class RealtimeAgentActionHistogram
    <ProtoMember(1)>
    Public Entries As New ConcurrentDictionary(Of Integer, RealtimeAgentActionHistogramEntry)
    ''' <summary>
    ''' Not serialized, so it stays empty after deserialization; after the first constructor it is
    ''' ascending and ends with Integer.MaxValue.
    ''' </summary>
    Dim Bins As New List(Of Integer)

    Public Sub New(Bins() As Integer)
        Me.Bins = Bins.ToList
        ' The appended Integer.MaxValue bin ensures any value below it lands in some bin; for
        ' example {60, 10} becomes {10, 60, Integer.MaxValue} after the sort.
        Me.Bins.Add(Integer.MaxValue)
        Me.Bins = (From Bin In Me.Bins Order By Bin).ToList
    End Sub
    Public Sub New()
        ' used for deserialization
    End Sub
    ''' <summary>
    ''' Each bin covers [previous bin, bin), starting from Integer.MinValue; with bins 10, 60,
    ''' Integer.MaxValue, v = -5 maps to 10, v = 10 maps to 60 and v = 59.9 maps to 60.
    ''' </summary>
    Default Public ReadOnly Property GetEntry(v As Double) As RealtimeAgentActionHistogramEntry
        Get
            Dim entry As RealtimeAgentActionHistogramEntry = Nothing
            Dim lower As Integer = Integer.MinValue
            For Each bin In Me.Bins
                If lower <= v AndAlso v < bin Then
                    If Me.Entries.ContainsKey(bin) Then
                        Return Me.Entries(bin)
                    Else
                        entry = New RealtimeAgentActionHistogramEntry With {.Bin = bin}
                        ' GetOrAdd returns whichever entry ended up stored if another caller added
                        ' the same key first, so both callers share one instance. The loop does
                        ' not stop here, but no later bin can match because lower becomes this
                        ' bin, which is above v.
                        entry = Me.Entries.GetOrAdd(bin, entry)
                    End If
                End If
                lower = bin
            Next
            ' This is reached when v is at or above Integer.MaxValue or when no bins exist. The
            ' entry held under Integer.MaxValue is returned, and a new one is stored if none exists.
            If entry Is Nothing Then
                entry = New RealtimeAgentActionHistogramEntry With {.Bin = Integer.MaxValue}
                entry = Me.Entries.GetOrAdd(Integer.MaxValue, entry)
            End If
            Return entry
        End Get
    End Property
    Public Sub Add(item As RealtimeAgentActionHistogramEntry)
        ' For keys {10, 60}, an item with Bin 30 is stored under 60, and one with Bin 70 under
        ' Integer.MaxValue. The item's own Bin is overwritten, and any entry already under that
        ' key is replaced rather than merged.
        Dim bin As Integer = Me.getBin(item.Bin)
        item.Bin = bin
        Me.Entries.AddOrUpdate(bin, item, Function() item)
    End Sub

    ''' <summary>
    ''' Returns the smallest entry key at or above v. With no entries, or none at or above v,
    ''' Integer.MaxValue is used.
    ''' </summary>
    Private Function getBin(v As Double) As Integer
        Dim bin As Integer = Integer.MaxValue
        For Each item In Me.Entries
            ' The test is v <= key, so an item whose Bin equals an existing key stays on that key.
            If v <= item.Key AndAlso item.Key < bin Then bin = item.Key
        Next
        Return bin
    End Function

    Public Sub SetToChanged()
    End Sub

    Private Function getSequence(lower As Integer, upper As Integer) As IEnumerable(Of RealtimeAgentActionHistogramEntry)
        ' The range is exclusive below and inclusive above; with bins 10, 60 and Integer.MaxValue,
        ' Wrapup(60) sums bins 10 and 60, and Wrapup(10, 60) sums only bin 60.
        Return (From Entry In Entries.Values Where Entry.Bin > lower AndAlso Entry.Bin <= upper)
    End Function

    Public Function Wrapup() As Integer
        ' A lower bound of 0 drops entries whose Bin is zero or negative, whereas WrapupDuration
        ' and the Max, Min and Average methods cover every entry.
        Dim sequence = Me.getSequence(0, Integer.MaxValue)
        ' The query is lazy, so Count and Sum each enumerate Entries.Values separately.
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Wrapup).Sum
        Else
            Return 0
        End If
    End Function
    Public Function Wrapup(upper As Integer) As Integer
        Dim sequence = Me.getSequence(0, upper)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Wrapup).Sum
        Else
            Return 0
        End If
    End Function
    Public Function Wrapup(lower As Integer, upper As Integer) As Integer
        Dim sequence = Me.getSequence(lower, upper)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Wrapup).Sum
        Else
            Return 0
        End If
    End Function
    Public Function WrapupDuration() As TimeSpan
        ' Sums ticks over all entries regardless of Bin; with no entries the result is a zero
        ' TimeSpan.
        Return If(Me.Entries.Count > 0, New TimeSpan((From Entry In Me.Entries.Values Select Entry.WrapupDuration.Ticks).Sum), New TimeSpan(0))
    End Function
    Public Function MaxWrapup() As Integer
        ' The Count guard matters because Max and Min throw InvalidOperationException on an empty
        ' sequence, unlike Sum.
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Wrapup).Max, 0)
    End Function
    Public Function MaxWrapupDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Value = Entry.MaxWrapupDuration).Max, New TimeSpan(0))
    End Function
    Public Function MinWrapup() As Integer
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Wrapup).Min, 0)
    End Function
    Public Function MinWrapupDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Value = Entry.MinWrapupDuration).Min, New TimeSpan(0))
    End Function
    Public Function AverageWrapup() As Double
        ' This is the mean count per bin entry, not per action; counts of 3 and 1 give 2.
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Wrapup).Average, 0)
    End Function
    Public Function AverageWrapupDuration() As TimeSpan
        ' This averages the per-entry ratio of ticks to count, not total ticks over total count.
        ' Entries of 600 s over 3 and 300 s over 1 give (200 + 300) / 2 = 250 s, not 900 / 4 = 225
        ' s. Entries with a zero count are left out of the average.
        Return If(Me.Entries.Count > 0, New TimeSpan(CLng((From Entry In Me.Entries.Values Where Entry.Wrapup <> 0 Select Entry.WrapupDuration.Ticks / Entry.Wrapup).DefaultIfEmpty(0.0).Average)), New TimeSpan(0))
    End Function

    ''' <summary>
    ''' Activity mirrors Wrapup: the sums use the (lower, upper] Bin filter, and the duration,
    ''' extreme and average methods read every entry.
    ''' </summary>
    Public Function Activity() As Integer
        Dim sequence = Me.getSequence(0, Integer.MaxValue)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Activity).Sum
        Else
            Return 0
        End If
    End Function
    Public Function Activity(upper As Integer) As Integer
        Dim sequence = Me.getSequence(0, upper)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Activity).Sum
        Else
            Return 0
        End If
    End Function
    Public Function Activity(lower As Integer, upper As Integer) As Integer
        Dim sequence = Me.getSequence(lower, upper)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Activity).Sum
        Else
            Return 0
        End If
    End Function
    Public Function ActivityDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, New TimeSpan((From Entry In Me.Entries.Values Select Entry.ActivityDuration.Ticks).Sum), New TimeSpan(0))
    End Function
    Public Function MaxActivity() As Integer
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Activity).Max, 0)
    End Function
    Public Function MaxActivityDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Value = Entry.MaxActivityDuration).Max, New TimeSpan(0))
    End Function
    Public Function MinActivity() As Integer
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Activity).Min, 0)
    End Function
    Public Function MinActivityDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Value = Entry.MinActivityDuration).Min, New TimeSpan(0))
    End Function
    Public Function AverageActivity() As Double
        ' Counts of 0 are included here, unlike in AverageActivityDuration, so an empty bin pulls
        ' this average down.
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Activity).Average, 0)
    End Function
    Public Function AverageActivityDuration() As TimeSpan
        ' DefaultIfEmpty(0.0) makes the average 0 when every entry has zero Activity, and CLng
        ' rounds the averaged ticks to the nearest whole tick.
        Return If(Me.Entries.Count > 0, New TimeSpan(CLng((From Entry In Me.Entries.Values Where Entry.Activity <> 0 Select Entry.ActivityDuration.Ticks / Entry.Activity).DefaultIfEmpty(0.0).Average)), New TimeSpan(0))
    End Function

    ''' <summary>
    ''' Idle mirrors Wrapup and Activity, using the same (lower, upper] Bin filter for its sums.
    ''' </summary>
    Public Function Idle() As Integer
        Dim sequence = Me.getSequence(0, Integer.MaxValue)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Idle).Sum
        Else
            Return 0
        End If
    End Function
    Public Function Idle(upper As Integer) As Integer
        Dim sequence = Me.getSequence(0, upper)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Idle).Sum
        Else
            Return 0
        End If
    End Function
    Public Function Idle(lower As Integer, upper As Integer) As Integer
        Dim sequence = Me.getSequence(lower, upper)
        If sequence.Count > 0 Then
            Return (From Entry In sequence Select Value = Entry.Idle).Sum
        Else
            Return 0
        End If
    End Function
    Public Function IdleDuration() As TimeSpan
        ' Durations are summed as ticks, so no rounding occurs.
        Return If(Me.Entries.Count > 0, New TimeSpan((From Entry In Me.Entries.Values Select Entry.IdleDuration.Ticks).Sum), New TimeSpan(0))
    End Function
    Public Function MaxIdle() As Integer
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Idle).Max, 0)
    End Function
    Public Function MaxIdleDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Value = Entry.MaxIdleDuration).Max, New TimeSpan(0))
    End Function
    Public Function MinIdle() As Integer
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Idle).Min, 0)
    End Function
    Public Function MinIdleDuration() As TimeSpan
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Value = Entry.MinIdleDuration).Min, New TimeSpan(0))
    End Function
    Public Function AverageIdle() As Double
        Return If(Me.Entries.Count > 0, (From Entry In Me.Entries.Values Select Entry.Idle).Average, 0)
    End Function
    Public Function AverageIdleDuration() As TimeSpan
        ' Like the other duration averages, this averages each entry's ticks per idle count rather
        ' than total ticks over total count.
        Return If(Me.Entries.Count > 0, New TimeSpan(CLng((From Entry In Me.Entries.Values Where Entry.Idle <> 0 Select Entry.IdleDuration.Ticks / Entry.Idle).DefaultIfEmpty(0.0).Average)), New TimeSpan(0))
    End Function
End Class
