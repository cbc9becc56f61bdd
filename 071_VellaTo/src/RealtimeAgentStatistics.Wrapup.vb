' Builds filtered deep copies of the statistics, answers wrap-up count and duration queries over
' the agent action histograms, and looks up when an agent last ended a conversation. Clone copies
' the whole object through protobuf under cloneLock, then strips entries for the listed agents
' from the copy's two stores. Each public wrap-up overload fills in default filters and calls a
' private helper. The helper first checks its own concurrent result cache, and on a miss it
' aggregates over the entries from getActionResultData and stores the value. The
' LastTerminatedConversation overloads read LastConversationTermination, and all but one fall back
' to one day before ServerTime.Now.
Imports System.Collections.Concurrent
Imports wellevex
Imports wellevex.Serializer

Partial Public Class RealtimeAgentStatistics




  Public Overloads Function Clone(ByVal agentIds As IEnumerable(Of Long)) As RealtimeAgentStatistics

    ' Any failure, in serializing or in filtering, is logged and the method falls through to
    ' return Nothing, so callers must handle a Nothing result.
    Try
      ' cloneLock lets only one Clone run at a time on this instance.
      SyncLock cloneLock
        ' Protobuf serialization is supposed to be fast enough to make deep cloning a viable option.
        Dim sw As Stopwatch = New Stopwatch
        sw.Start()
        ' The copy is taken before any filtering, so the removals below affect only the returned
        ' object and never Me.
        Dim stats = ProtoBufSerializer.DeepClone(Me)
        sw.Stop()
        GeneralTrace.Trace.Info("DeepClone of RealtimeAgentStatistics took, ", sw.Elapsed)
        ' A Nothing or empty agentIds skips filtering and returns the full copy; Count enumerates
        ' the sequence once here, and Contains enumerates it again for every store entry.
        If agentIds IsNot Nothing AndAlso agentIds.Count > 0 Then
          ' Entries whose AgentId is in the list are removed, so the result holds only the agents
          ' that were not named. Removing from a ConcurrentDictionary while enumerating it is
          ' allowed and does not throw.
          For Each kvp As KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry) In stats.AgentActionStatisticsStore.Where(Function(s) agentIds.Contains(s.Key.AgentId))
            Dim r As RealtimeAgentActionStatisticsEntry = Nothing
            ' TryRemove returns False if the key is already gone; the removed value in r is not
            ' used.
            stats.AgentActionStatisticsStore.TryRemove(kvp.Key, r)
          Next
          For Each kvp As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry) In stats.AgentConversationStatisticsStore.Where(Function(s) agentIds.Contains(s.Key.AgentId))
            Dim r As RealtimeAgentConversationStatisticsEntry = Nothing
            stats.AgentConversationStatisticsStore.TryRemove(kvp.Key, r)
          Next
        End If
        Return stats
      End SyncLock
    Catch ex As Exception
      GeneralTrace.Trace.[Error](ex)
    End Try
    Return Nothing
  End Function

  ''' <summary>
  ''' Gathers the distinct time stamps across both stores, with conversation keys first and then
  ''' action keys, in enumeration order. Duplicate detection depends on how TimeStamp compares for
  ''' equality, and each Contains is a linear scan of the list built so far.
  ''' </summary>
  Public Function ContainedTimeStamps() As IEnumerable(Of TimeStamp)
    Dim result As New List(Of TimeStamp)
    For Each key In AgentConversationStatisticsStore.Keys
      Dim model As New TimeStamp With {.TimeStamp = key.TimeStamp}
      If result.Contains(model) = False Then result.Add(model)
    Next
    For Each key In AgentActionStatisticsStore.Keys
      Dim model As New TimeStamp With {.TimeStamp = key.TimeStamp}
      If result.Contains(model) = False Then result.Add(model)
    Next
    Return result
  End Function

  ''' <summary>
  ''' Ignores skill and takes the latest time over every stored key that matches type, agent ID and
  ''' language ID. Unlike the other overloads it has no fallback: with no matching entry, Max on an
  ''' empty sequence throws InvalidOperationException.
  ''' </summary>
  Public Function LastTerminatedConversation(ByVal conversationType As ConversationType, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Date
    Dim entries = LastConversationTermination.Where(Function(Entry) Entry.Key.ConversationType = conversationType AndAlso Entry.Key.AgentID = agent.ID AndAlso Entry.Key.LanguageID = language.ID)
    Return entries.Max(Function(Entry) Entry.Value)
  End Function

  Public Function LastTerminatedConversation(ByVal conversationType As ConversationType, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Date
    Dim key As New LastConversationTerminationKey(conversationType, agent, skill, language)
    ' A missing key yields one day before the current server time, not Date.MinValue.
    If LastConversationTermination.ContainsKey(key) Then Return LastConversationTermination.Item(key) Else Return ServerTime.Now.AddDays(-1)
  End Function

  Public Function LastTerminatedConversation(ByVal conversationType As ConversationType, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal acd As GeneralDefinitions.Struct_ACD, ByVal language As GeneralDefinitions.Struct_Language) As Date
    ' Only acd.Skill goes into the key, so this returns the same result as the skill overload for
    ' that skill.
    Dim key As New LastConversationTerminationKey(conversationType, agent, acd.Skill, language)
    If LastConversationTermination.ContainsKey(key) Then Return LastConversationTermination.Item(key) Else Return ServerTime.Now.AddDays(-1)
  End Function

  ''' <summary>
  ''' Checks every ConversationType value and keeps the latest stored time. Because the running
  ''' result starts at now minus one day, a stored time older than that is never returned. For
  ''' example, with one stored time two days ago, the result is still one day ago.
  ''' </summary>
  Public Function LastTerminatedConversation(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Date
    Dim result As Date = ServerTime.Now.AddDays(-1)
    For Each currentType As ConversationType In [Enum].GetValues(GetType(ConversationType))
      Dim key As New LastConversationTerminationKey(currentType, agent, skill, language)
      If LastConversationTermination.ContainsKey(key) Then
        If LastConversationTermination.Item(key) > result Then result = LastConversationTermination.Item(key)
      End If
    Next
    Return result
  End Function

  ''' <summary>
  ''' Takes the latest time over every skill and language pair. Nothing or empty skills returns the
  ''' one-day-ago fallback. When skills is non-empty, languages must not be Nothing, or the inner
  ''' For Each throws.
  ''' </summary>
  Public Function LastTerminatedConversation(ByVal conversationType As ConversationType, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skills As IEnumerable(Of GeneralDefinitions.Struct_Skill), ByVal languages As IEnumerable(Of GeneralDefinitions.Struct_Language)) As Date
    Dim result As Date = ServerTime.Now.AddDays(-1)
    If skills IsNot Nothing AndAlso skills.Count > 0 Then
      For Each skill As GeneralDefinitions.Struct_Skill In skills
        For Each language As GeneralDefinitions.Struct_Language In languages
          Dim key As New LastConversationTerminationKey(conversationType, agent, skill, language)
          If LastConversationTermination.ContainsKey(key) Then
            If LastConversationTermination.Item(key) > result Then result = LastConversationTermination.Item(key)
          End If
        Next
      Next
    End If
    Return result
  End Function

  ''' <summary>
  ''' Same as the skill-list overload, but uses each ACD's Skill to build the key; the same fallback
  ''' and languages precondition apply.
  ''' </summary>
  Public Function LastTerminatedConversation(ByVal conversationType As ConversationType, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal acds As IEnumerable(Of GeneralDefinitions.Struct_ACD), ByVal languages As IEnumerable(Of GeneralDefinitions.Struct_Language)) As Date
    Dim result As Date = ServerTime.Now.AddDays(-1)
    If acds IsNot Nothing AndAlso acds.Count > 0 Then
      For Each acd As GeneralDefinitions.Struct_ACD In acds
        For Each language As GeneralDefinitions.Struct_Language In languages
          Dim key As New LastConversationTerminationKey(conversationType, agent, acd.Skill, language)
          If LastConversationTermination.ContainsKey(key) Then
            If LastConversationTermination.Item(key) > result Then result = LastConversationTermination.Item(key)
          End If
        Next
      Next
    End If
    Return result
  End Function

#Region "Wrapup"

  ''' <summary>
  ''' Each overload passes Nothing for any filter it lacks. It uses 0 for a missing lower bound and
  ''' Integer.MaxValue for a missing upper bound, so Wrapup() asks the histograms for their full
  ''' range.
  ''' </summary>
  Public Function Wrapup() As Integer
    Return getWrapup(Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Wrapup(ByVal timeStamp As TimeStamp) As Integer
    Return getWrapup(timeStamp, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Wrapup(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Return getWrapup(Nothing, agent, 0, Integer.MaxValue)
  End Function

  Public Function Wrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Return getWrapup(timeStamp, agent, 0, Integer.MaxValue)
  End Function

  Public Function Wrapup(ByVal upper As Integer) As Integer
    Return getWrapup(Nothing, Nothing, 0, upper)
  End Function

  Public Function Wrapup(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
    Return getWrapup(timeStamp, Nothing, 0, upper)
  End Function

  Public Function Wrapup(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
    Return getWrapup(Nothing, agent, 0, upper)
  End Function

  Public Function Wrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
    Return getWrapup(timeStamp, agent, 0, upper)
  End Function

  Public Function Wrapup(ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return getWrapup(Nothing, Nothing, lower, upper)
  End Function

  Public Function Wrapup(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return getWrapup(timeStamp, Nothing, lower, upper)
  End Function

  Public Function Wrapup(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return getWrapup(Nothing, agent, lower, upper)
  End Function

  Public Function Wrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return getWrapup(timeStamp, agent, lower, upper)
  End Function

  Private Function getWrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
    ' The bounds are part of the cache key, so the same time stamp and agent with different ranges
    ' are computed and cached separately.
    Dim k As New RealtimeAgentActionStatisticsKeyWithBounds(timeStamp, agent, lower, upper)
    Dim result As Integer
    ' On a hit the stored value is returned without calling getActionResultData again.
    If wrapupResults.TryGetValue(k, result) = False Then
      Dim entries = getActionResultData(k)
      If entries.Count > 0 Then
        ' Adds up each entry's histogram count for the range. For example, entries giving 3 and 5
        ' return 8. Enumerable.Sum on Integer is checked and throws OverflowException if the total
        ' exceeds Integer.MaxValue.
        result = entries.Sum(Function(Entry) Entry.Value.ActionHistogram.Wrapup(lower, upper))
      Else
        result = 0
      End If
      ' The update function returns this call's result. If two threads miss at the same time, both
      ' compute, and the last writer's value stays in the cache.
      wrapupResults.AddOrUpdate(k, result, Function(Key, Value) result)
    End If
    Return result
  End Function

  Public Function WrapupDuration() As TimeSpan
    Return getWrapupDuration(Nothing, Nothing)
  End Function

  Public Function WrapupDuration(ByVal timeStamp As TimeStamp) As TimeSpan
    Return getWrapupDuration(timeStamp, Nothing)
  End Function

  Public Function WrapupDuration(ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Return getWrapupDuration(Nothing, agent)
  End Function

  Public Function WrapupDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Return getWrapupDuration(timeStamp, agent)
  End Function

  ''' <summary>
  ''' Uses the plain key without bounds and its own cache, so duration results never mix with the
  ''' bounded counts.
  ''' </summary>
  Private Function getWrapupDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Dim k As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    Dim result As TimeSpan
    If wrapupDurationResults.TryGetValue(k, result) = False Then
      Dim entries = getActionResultData(k)
      If entries.Count > 0 Then
        ' Sums tick counts as Long and rebuilds a TimeSpan. For example, 30 s and 45 s give 75 s.
        ' A Long overflow throws OverflowException.
        result = New TimeSpan(entries.Sum(Function(Entry) Entry.Value.ActionHistogram.WrapupDuration.Ticks))
      Else
        ' An empty entry set yields zero rather than letting Sum run over nothing.
        result = TimeSpan.Zero
      End If
      wrapupDurationResults.AddOrUpdate(k, result, Function(Key, Value) result)
    End If
    Return result
  End Function

#End Region

#Region "MaxWrapup"

  Public Function MaxWrapup() As Integer
    Return getMaxWrapup(Nothing, Nothing)
  End Function

  Public Function MaxWrapup(ByVal timeStamp As TimeStamp) As Integer
    Return getMaxWrapup(timeStamp, Nothing)
  End Function

  Public Function MaxWrapup(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Return getMaxWrapup(Nothing, agent)
  End Function

  Public Function MaxWrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Return getMaxWrapup(timeStamp, agent)
  End Function

  Private Function getMaxWrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Dim k As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    Dim result As Integer
    If MaxWrapupResults.TryGetValue(k, result) = False Then
      Dim entries = getActionResultData(k)
      If entries.Count > 0 Then
        ' Takes the largest per-entry maximum. The empty case is handled separately because Max on
        ' an empty sequence throws.
        result = entries.Max(Function(Entry) Entry.Value.ActionHistogram.MaxWrapup)
      Else
        result = 0
      End If
      MaxWrapupResults.AddOrUpdate(k, result, Function(Key, Value) result)
    End If
    Return result
  End Function

  Public Function MaxWrapupDuration() As TimeSpan
    Return getMaxWrapupDuration(Nothing, Nothing)
  End Function

  Public Function MaxWrapupDuration(ByVal timeStamp As TimeStamp) As TimeSpan
    Return getMaxWrapupDuration(timeStamp, Nothing)
  End Function

  Public Function MaxWrapupDuration(ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Return getMaxWrapupDuration(Nothing, agent)
  End Function

  Public Function MaxWrapupDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Return getMaxWrapupDuration(timeStamp, agent)
  End Function

  Private Function getMaxWrapupDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Dim k As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    Dim result As TimeSpan
    If MaxWrapupDurationResults.TryGetValue(k, result) = False Then
      Dim entries = getActionResultData(k)
      If entries.Count > 0 Then
        ' Compares ticks, so the result is the longest single maximum duration among the entries.
        ' For example, 20 s and 90 s give 90 s.
        result = New TimeSpan(entries.Max(Function(Entry) Entry.Value.ActionHistogram.MaxWrapupDuration.Ticks))
      Else
        result = TimeSpan.Zero
      End If
      MaxWrapupDurationResults.AddOrUpdate(k, result, Function(Key, Value) result)
    End If
    Return result
  End Function

#End Region

#Region "MinWrapup"

  Public Function MinWrapup() As Integer
    Return getMinWrapup(Nothing, Nothing)
  End Function

  Public Function MinWrapup(ByVal timeStamp As TimeStamp) As Integer
    Return getMinWrapup(timeStamp, Nothing)
  End Function

  Public Function MinWrapup(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Return getMinWrapup(Nothing, agent)
  End Function

  Public Function MinWrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Return getMinWrapup(timeStamp, agent)
  End Function

  Private Function getMinWrapup(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
    Dim k As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    Dim result As Integer
    ' Uses a separate cache, MinWrapupResults, with the same check-then-store pattern as the other
    ' helpers.
    If MinWrapupResults.TryGetValue(k, result) = False Then
      Dim entries = getActionResultData(k)
      If entries.Count > 0 Then
        ' Takes the smallest per-entry minimum. An empty entry set gives 0, which looks the same
        ' as a real minimum of 0.
        result = entries.Min(Function(Entry) Entry.Value.ActionHistogram.MinWrapup)
      Else
        result = 0
      End If
      MinWrapupResults.AddOrUpdate(k, result, Function(Key, Value) result)
    End If
    Return result
  End Function

  Public Function MinWrapupDuration() As TimeSpan
    Return getMinWrapupDuration(Nothing, Nothing)
  End Function

  Public Function MinWrapupDuration(ByVal timeStamp As TimeStamp) As TimeSpan
    Return getMinWrapupDuration(timeStamp, Nothing)
  End Function

  Public Function MinWrapupDuration(ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Return getMinWrapupDuration(Nothing, agent)
  End Function

  Public Function MinWrapupDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Return getMinWrapupDuration(timeStamp, agent)
  End Function

  Private Function getMinWrapupDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    Dim k As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    Dim result As TimeSpan
    If MinWrapupDurationResults.TryGetValue(k, result) = False Then
      Dim entries = getActionResultData(k)
      If entries.Count > 0 Then
        ' Compares ticks, so entries with minimum durations of 10 s and 4 s give 4 s.
        result = New TimeSpan(entries.Min(Function(Entry) Entry.Value.ActionHistogram.MinWrapupDuration.Ticks))
      Else
        result = TimeSpan.Zero
      End If
      MinWrapupDurationResults.AddOrUpdate(k, result, Function(Key, Value) result)
    End If
    Return result
  End Function

#End Region

#Region "AverageWrapup"

  ''' <summary>
  ''' Each AverageWrapup overload passes Nothing for whichever of time stamp or agent it does not
  ''' take.
  ''' </summary>
  Public Function AverageWrapup() As Double
    Return getAverageWrapup(Nothing, Nothing)
  End Function

  Public Function AverageWrapup(ByVal timeStamp As TimeStamp) As Double
    Return getAverageWrapup(timeStamp, Nothing)
  End Function

  Public Function AverageWrapup(ByVal agent As GeneralDefinitions.Struct_Agent) As Double
    Return getAverageWrapup(Nothing, agent)
  End Function

#End Region

End Class
