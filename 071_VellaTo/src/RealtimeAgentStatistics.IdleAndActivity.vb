' Answers idle and activity statistics for a chosen time stamp, a chosen agent, both, or neither,
' by combining the per-entry ActionHistogram values that getActionResultData returns for a key
' built from those filters. Each public overload forwards to one private getter, passing Nothing
' for any filter it does not take. Each getter first looks in its own results dictionary, one per
' statistic, so a repeated query with the same filters skips the recomputation. Idle and duration
' statistics are keyed only by time stamp and agent. Activity counts are also keyed by their lower
' and upper bounds. An empty result set yields zero instead of calling Min, Max or Average on an
' empty sequence.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Methods"
#Region "Get Values"
#Region "Idle"

    ''' <summary>
    ''' Largest idle duration over all matching entries, taken as the maximum of each entry's own
    ''' MaxIdleDuration; private, so it is reached only from other members of the class.
    ''' </summary>
    Private Function getMaxIdleDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        ' Filled by TryGetValue on a cache hit; otherwise assigned on both branches below before
        ' it is stored and returned.
        Dim Result As TimeSpan

        ' Time stamp and agent together form the cache key; two calls with equal filters share one
        ' stored result.
        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        ' A cached value is returned as is, without consulting getActionResultData again.
        If Not MaxIdleDurationResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            ' Enumerable.Max throws InvalidOperationException on an empty sequence, so the empty
            ' case is answered directly.
            If ActionResults.Count > 0 Then
                ' Max is taken over Ticks as Long and rewrapped in a TimeSpan, e.g. entries of 3
                ' and 7 minutes give 7 minutes.
                Result = New TimeSpan(ActionResults.Max(Function(Entry) Entry.Value.ActionHistogram.MaxIdleDuration().Ticks))
            Else
                Result = TimeSpan.Zero
            End If
            ' The update delegate returns the freshly computed value, so if another caller stored
            ' an entry for this key in the meantime, it is replaced by this one.
            MaxIdleDurationResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Smallest idle value across all entries, with no time stamp or agent filter.
    ''' </summary>
    Public Function MinIdle() As Integer
        Return getMinIdle(Nothing, Nothing)
    End Function

    Public Function MinIdle(ByVal timeStamp As TimeStamp) As Integer
        Return getMinIdle(timeStamp, Nothing)
    End Function

    Public Function MinIdle(ByVal agent As Struct_Agent) As Integer
        Return getMinIdle(Nothing, agent)
    End Function

    Public Function MinIdle(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return getMinIdle(timeStamp, agent)
    End Function

    ''' <summary>
    ''' Same cache-then-compute pattern as getMaxIdleDuration, but stored in MinIdleResults and
    ''' reduced with Min.
    ''' </summary>
    Private Function getMinIdle(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer

        Dim Result As Integer

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not MinIdleResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Minimum of the per-entry minimums, e.g. entries reporting 4 and 2 give 2.
                Result = ActionResults.Min(Function(Entry) Entry.Value.ActionHistogram.MinIdle())
            Else
                ' Zero on no data, so an empty result cannot be told apart from a true minimum of
                ' zero.
                Result = 0
            End If
            MinIdleResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Shortest idle duration; overloads differ only in which filters are passed on and which are
    ''' left as Nothing.
    ''' </summary>
    Public Function MinIdleDuration() As TimeSpan
        Return getMinIdleDuration(Nothing, Nothing)
    End Function

    Public Function MinIdleDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return getMinIdleDuration(timeStamp, Nothing)
    End Function

    Public Function MinIdleDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return getMinIdleDuration(Nothing, agent)
    End Function

    Public Function MinIdleDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return getMinIdleDuration(timeStamp, agent)
    End Function

    Private Function getMinIdleDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Dim Result As TimeSpan

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not MinIdleDurationResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Min works on Ticks because it is taken as a Long selector; the result is turned
                ' back into a TimeSpan.
                Result = New TimeSpan(ActionResults.Min(Function(Entry) Entry.Value.ActionHistogram.MinIdleDuration().Ticks))
            Else
                Result = TimeSpan.Zero
            End If
            MinIdleDurationResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Mean idle value; the returned Double is not rounded.
    ''' </summary>
    Public Function AverageIdle() As Double
        Return getAverageIdle(Nothing, Nothing)
    End Function

    Public Function AverageIdle(ByVal timeStamp As TimeStamp) As Double
        Return getAverageIdle(timeStamp, Nothing)
    End Function

    Public Function AverageIdle(ByVal agent As Struct_Agent) As Double
        Return getAverageIdle(Nothing, agent)
    End Function

    Public Function AverageIdle(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
        Return getAverageIdle(timeStamp, agent)
    End Function

    Private Function getAverageIdle(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double

        Dim Result As Double

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not AverageIdleResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Unweighted mean of each entry's own average: entries averaging 2 and 4 give 3,
                ' however many idle periods each entry holds.
                Result = ActionResults.Average(Function(Entry) Entry.Value.ActionHistogram.AverageIdle())
            Else
                Result = 0
            End If
            AverageIdleResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Mean idle duration, returned as a TimeSpan rounded to whole ticks.
    ''' </summary>
    Public Function AverageIdleDuration() As TimeSpan
        Return getAverageIdleDuration(Nothing, Nothing)
    End Function

    Public Function AverageIdleDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return getAverageIdleDuration(timeStamp, Nothing)
    End Function

    Public Function AverageIdleDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return getAverageIdleDuration(Nothing, agent)
    End Function

    Public Function AverageIdleDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return getAverageIdleDuration(timeStamp, agent)
    End Function

    Private Function getAverageIdleDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Dim Result As TimeSpan

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not AverageIdleDurationResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Average of Long ticks yields a Double, which CLng rounds half to even before the
                ' TimeSpan is built, e.g. 10 and 15 ticks average 12.5 and become 12 ticks.
                Result = New TimeSpan(CLng(ActionResults.Average(Function(Entry) Entry.Value.ActionHistogram.AverageIdleDuration().Ticks)))
            Else
                Result = TimeSpan.Zero
            End If
            AverageIdleDurationResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function
#End Region

#Region "Activity"

    ''' <summary>
    ''' Overloads without bounds use 0 and Integer.MaxValue as the lower and upper bounds.
    ''' </summary>
    Public Function Activity() As Integer
        Return getActivity(Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Activity(ByVal timeStamp As TimeStamp) As Integer
        Return getActivity(timeStamp, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Activity(ByVal agent As Struct_Agent) As Integer
        Return getActivity(Nothing, agent, 0, Integer.MaxValue)
    End Function

    Public Function Activity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return getActivity(timeStamp, agent, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single integer argument is taken as the upper bound; the lower bound stays 0.
    ''' </summary>
    Public Function Activity(ByVal upper As Integer) As Integer
        Return getActivity(Nothing, Nothing, 0, upper)
    End Function

    Public Function Activity(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getActivity(timeStamp, Nothing, 0, upper)
    End Function

    Public Function Activity(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return getActivity(Nothing, agent, 0, upper)
    End Function

    Public Function Activity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return getActivity(timeStamp, agent, 0, upper)
    End Function

    ''' <summary>
    ''' With two integers the first is the lower bound and the second the upper bound.
    ''' </summary>
    Public Function Activity(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getActivity(Nothing, Nothing, lower, upper)
    End Function

    Public Function Activity(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getActivity(timeStamp, Nothing, lower, upper)
    End Function

    Public Function Activity(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getActivity(Nothing, agent, lower, upper)
    End Function

    Public Function Activity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getActivity(timeStamp, agent, lower, upper)
    End Function

    ''' <summary>
    ''' Total activity within the given bounds, summed over every matching entry and cached per
    ''' filter and bounds combination.
    ''' </summary>
    Private Function getActivity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Dim Result As Integer
        ' Bounds are part of this key, so Activity(5) and Activity(10) are cached separately,
        ' while Activity() and Activity(0, Integer.MaxValue) share one entry.
        Dim Key As New RealtimeAgentActionStatisticsKeyWithBounds(timeStamp, agent, lower, upper)

        If Not ActivityResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Both bounds are handed to each entry's histogram; the sum is Integer and would
                ' overflow if the combined count exceeds Integer.MaxValue.
                Result = ActionResults.Sum(Function(Entry) Entry.Value.ActionHistogram.Activity(lower, upper))
            Else
                ' The Count check is not required by Sum, which returns 0 on an empty sequence,
                ' but keeps this getter uniform with the others.
                Result = 0
            End If
            ActivityResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Total activity duration, the sum of each matching entry's ActivityDuration.
    ''' </summary>
    Public Function ActivityDuration() As TimeSpan
        Return getActivityDuration(Nothing, Nothing)
    End Function

    Public Function ActivityDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return getActivityDuration(timeStamp, Nothing)
    End Function

    Public Function ActivityDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return getActivityDuration(Nothing, agent)
    End Function

    Public Function ActivityDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return getActivityDuration(timeStamp, agent)
    End Function

    Private Function getActivityDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Dim Result As TimeSpan

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not ActivityDurationResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Ticks are summed as Long; LINQ's Long Sum is checked, so a total beyond
                ' Long.MaxValue raises OverflowException rather than wrapping.
                Result = New TimeSpan(ActionResults.Sum(Function(Entry) Entry.Value.ActionHistogram.ActivityDuration().Ticks))
            Else
                Result = TimeSpan.Zero
            End If
            ActivityDurationResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Largest activity value over the matching entries.
    ''' </summary>
    Public Function MaxActivity() As Integer
        Return getMaxActivity(Nothing, Nothing)
    End Function

    Public Function MaxActivity(ByVal timeStamp As TimeStamp) As Integer
        Return getMaxActivity(timeStamp, Nothing)
    End Function

    Public Function MaxActivity(ByVal agent As Struct_Agent) As Integer
        Return getMaxActivity(Nothing, agent)
    End Function

    Public Function MaxActivity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return getMaxActivity(timeStamp, agent)
    End Function

    Private Function getMaxActivity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer

        Dim Result As Integer

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not MaxActivityResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Maximum of the per-entry maximums, cached in MaxActivityResults under the time
                ' stamp and agent key.
                Result = ActionResults.Max(Function(Entry) Entry.Value.ActionHistogram.MaxActivity())
            Else
                Result = 0
            End If
            MaxActivityResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Longest activity duration, computed from ticks like the other duration maxima.
    ''' </summary>
    Public Function MaxActivityDuration() As TimeSpan
        Return getMaxActivityDuration(Nothing, Nothing)
    End Function

    Public Function MaxActivityDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return getMaxActivityDuration(timeStamp, Nothing)
    End Function

    Public Function MaxActivityDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return getMaxActivityDuration(Nothing, agent)
    End Function

    Public Function MaxActivityDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return getMaxActivityDuration(timeStamp, agent)
    End Function

    Private Function getMaxActivityDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Dim Result As TimeSpan

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not MaxActivityDurationResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                Result = New TimeSpan(ActionResults.Max(Function(Entry) Entry.Value.ActionHistogram.MaxActivityDuration().Ticks))
            Else
                Result = TimeSpan.Zero
            End If
            MaxActivityDurationResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Smallest activity value; zero when getActionResultData returns no entries.
    ''' </summary>
    Public Function MinActivity() As Integer
        Return getMinActivity(Nothing, Nothing)
    End Function

    Public Function MinActivity(ByVal timeStamp As TimeStamp) As Integer
        Return getMinActivity(timeStamp, Nothing)
    End Function

    Public Function MinActivity(ByVal agent As Struct_Agent) As Integer
        Return getMinActivity(Nothing, agent)
    End Function

    Public Function MinActivity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return getMinActivity(timeStamp, agent)
    End Function

    Private Function getMinActivity(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer

        Dim Result As Integer

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not MinActivityResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Minimum of each entry's MinActivity, e.g. 6 and 9 give 6.
                Result = ActionResults.Min(Function(Entry) Entry.Value.ActionHistogram.MinActivity())
            Else
                Result = 0
            End If
            MinActivityResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Shortest activity duration over the matching entries.
    ''' </summary>
    Public Function MinActivityDuration() As TimeSpan
        Return getMinActivityDuration(Nothing, Nothing)
    End Function

    Public Function MinActivityDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return getMinActivityDuration(timeStamp, Nothing)
    End Function

    Public Function MinActivityDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return getMinActivityDuration(Nothing, agent)
    End Function

    Public Function MinActivityDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return getMinActivityDuration(timeStamp, agent)
    End Function

    Private Function getMinActivityDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Dim Result As TimeSpan

        Dim Key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not MinActivityDurationResults.TryGetValue(Key, Result) Then
            Dim ActionResults = getActionResultData(Key)
            If ActionResults.Count > 0 Then
                ' Reduced on Ticks and rewrapped, matching getMinIdleDuration but reading the
                ' activity figure and storing into MinActivityDurationResults.
                Result = New TimeSpan(ActionResults.Min(Function(Entry) Entry.Value.ActionHistogram.MinActivityDuration().Ticks))
            Else
                Result = TimeSpan.Zero
            End If
            MinActivityDurationResults.AddOrUpdate(Key, Result, Function(pKey, Value) Result)
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Mean activity, forwarded to getAverageActivity with Nothing for both filters.
    ''' </summary>
    Public Function AverageActivity() As Double
        Return getAverageActivity(Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Mean activity for one time stamp, with Nothing as the agent filter.
    ''' </summary>
    Public Function AverageActivity(ByVal timeStamp As TimeStamp) As Double
        Return getAverageActivity(timeStamp, Nothing)
    End Function

#End Region

#End Region
#End Region

End Class
