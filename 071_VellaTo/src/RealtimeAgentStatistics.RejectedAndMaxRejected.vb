' Counts rejected conversations for agent statistics. The counts can be filtered by any mix of
' time stamp, agent, conversation type, skill and language, plus a lower and upper bound that is
' handed to each matched conversation histogram. The seven-argument Rejected builds one key from
' all of these inputs and answers from RejectedResults when that key is already stored. Otherwise
' it sums TotalRejected over the entries getConversationResultData returns for the key, and stores
' the sum under it. Every shorter Rejected or MaxRejected overload only fills the inputs it does
' not take with Nothing, ConversationType.Undefined, 0 or Integer.MaxValue, and forwards to the
' seven-argument form of its own name.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Rejected"
  ''' <summary>
  ''' Takes only a conversation type and explicit bounds, and passes Nothing for timeStamp, agent,
  ''' skill and language, which gives each of them its type's default value in the key. For example,
  ''' Rejected(t, 0, 10) forwards (Nothing, Nothing, t, Nothing, Nothing, 0, 10), so it shares a
  ''' cache entry only with calls that build the same seven values.
  ''' </summary>
  Public Function Rejected(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return Rejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' An omitted conversation type is passed as ConversationType.Undefined rather than Nothing.
  ''' Every overload in this file uses that convention, so a call that leaves the type out builds
  ''' the same key whichever overload it came through.
  ''' </summary>
  Public Function Rejected(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return Rejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Calls with the same language and the same bounds share one cache entry, because the other four
  ''' key fields are always the same defaults on this path.
  ''' </summary>
  Public Function Rejected(language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return Rejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Core lookup behind every other Rejected overload. All seven inputs, the bounds included, go
  ''' into the key, so the same filters with different bounds are computed and cached separately.
  ''' For example, (lower 0, upper 5) and (lower 0, upper 10) for one agent are two entries, each
  ''' summed on its own first call.
  ''' </summary>
  Public Function Rejected(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    ' On a cache hit, TryGetValue writes the stored count into result. On a miss, one of the two
    ' branches below assigns it before it is stored and returned.
    Dim result As Integer
    ' Which calls count as the same entry is decided by this key type's equality over the seven
    ' values it receives here.
    Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
    ' A hit returns the stored number without calling getConversationResultData or TotalRejected
    ' again. Once a key is stored, this method keeps returning that value for any equal key, and
    ' that includes a stored 0.
    If Not RejectedResults.TryGetValue(key, result) Then
      ' The whole key, bounds included, is handed over. The same values that identify the cache
      ' entry therefore also select the entries being summed, and each returned element exposes
      ' Value.ConversationHistogram.
      Dim filter = getConversationResultData(key)
      ' Only a non-empty match reaches the Sum. An empty match takes the else branch.
      If filter.Count > 0 Then
        ' Adds the rejected counts of every matched entry. For example, counts of 3, 0 and 5 give 8.
        ' Enumerable.Sum over Integer is checked, so a total above Integer.MaxValue throws
        ' OverflowException, and nothing is cached for that key.
        result = filter.Sum(Function(x) x.Value.ConversationHistogram.TotalRejected(lower, upper))
      Else
        ' Sum over an empty sequence would also give 0, so both branches agree when nothing
        ' matches. Either way the 0 is stored below, and later calls with an equal key return it
        ' from the cache.
        result = 0
      End If
      ' Stores the count when the key is absent. If an entry for the key was stored by another
      ' caller after the TryGetValue miss, the update delegate ignores both the key and the
      ' existing value and writes this call's result in its place.
      RejectedResults.AddOrUpdate(key, result, Function(ignore1, ignore2) result)
    End If
    Return result
  End Function
#End Region

#Region "MaxRejected"
  ''' <summary>
  ''' All filters are left at their defaults, and the bounds are set to 0 and Integer.MaxValue, the
  ''' widest non-negative range an Integer allows. This first group of overloads always uses that
  ''' range.
  ''' </summary>
  Public Function MaxRejected() As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Each timeStamp-first overload puts every given filter into its own position of the
  ''' seven-argument call, in the order timeStamp, agent, conversationType, skill, language, lower,
  ''' upper. Positions it does not take are filled with Nothing, or with ConversationType.Undefined
  ''' for the conversation type.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Resolution against the (timeStamp, agent) and (timeStamp, skill) overloads depends only on the
  ''' declared type of the second argument, so passing a ConversationType value is what selects this
  ''' one.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Two filters plus a time stamp. For example, MaxRejected(t, a, c) forwards (t, a, c, Nothing,
  ''' Nothing, 0, Integer.MaxValue).
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Agent, skill and language are combined here while the conversation type stays
  ''' ConversationType.Undefined. The three struct arguments must be given in this order to match.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' From here the timeStamp-first overloads leave agent as Nothing and vary conversation type,
  ''' skill and language.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Agent-first overloads pass Nothing for timeStamp, so their keys always carry the time stamp's
  ''' default value.
  ''' </summary>
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType) As Integer
    Return MaxRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, skill As Struct_Skill) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Skill and language are forwarded in their own positions even though agent comes first, so
  ''' MaxRejected(a, s, l) forwards (Nothing, a, Undefined, s, l, 0, Integer.MaxValue).
  ''' </summary>
  Public Function MaxRejected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxRejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Conversation-type-first overloads pass Nothing for both timeStamp and agent.
  ''' </summary>
  Public Function MaxRejected(conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Single-filter overloads. Each sets exactly one of the five filters and keeps the full 0 to
  ''' Integer.MaxValue range.
  ''' </summary>
  Public Function MaxRejected(agent As Struct_Agent) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' A ConversationType argument binds here rather than to the Integer-taking overload
  ''' MaxRejected(upper), because overload resolution picks the exact parameter type.
  ''' </summary>
  Public Function MaxRejected(conversationType As ConversationType) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(skill As Struct_Skill) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxRejected(language As Struct_Language) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Upper-bound-only group, where lower is always 0. For example, MaxRejected(20) forwards
  ''' (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 20). An Integer argument binds here as the
  ''' exact match, not to MaxRejected(conversationType).
  ''' </summary>
  Public Function MaxRejected(upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Distinguished from MaxRejected(timeStamp, conversationType) only by the type of the second
  ''' argument: an Integer makes it an upper bound, and a ConversationType value makes it a filter.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Each overload in this group mirrors one in the unbounded group, with a trailing upper added
  ''' and lower pinned to 0. A call with upper Integer.MaxValue therefore builds the same key as its
  ''' unbounded counterpart.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Same filter combination as the unbounded agent, skill and language overload, but the caller's
  ''' upper replaces Integer.MaxValue.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' The time stamp is kept and agent is left as Nothing. For example, MaxRejected(t, c, s, 30)
  ''' forwards (t, Nothing, c, s, Nothing, 0, 30).
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Agent-first overloads with an upper bound pass Nothing for timeStamp and 0 for lower.
  ''' </summary>
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Every filter except timeStamp is supplied, and the bounds run from 0 to the caller's upper.
  ''' </summary>
  Public Function MaxRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Conversation-type-first overloads with an upper bound leave timeStamp and agent as Nothing.
  ''' </summary>
  Public Function MaxRejected(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function MaxRejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
  End Function
  Public Function MaxRejected(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Single-filter overloads with an upper bound. MaxRejected(a, 15) forwards (Nothing, a,
  ''' Undefined, Nothing, Nothing, 0, 15).
  ''' </summary>
  Public Function MaxRejected(agent As Struct_Agent, upper As Integer) As Integer
    Return MaxRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' A first argument of type ConversationType binds here. Two Integer arguments instead bind to
  ''' MaxRejected(lower, upper), so an integer value meant as a conversation type must be passed
  ''' with its enum type.
  ''' </summary>
  Public Function MaxRejected(conversationType As ConversationType, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(skill As Struct_Skill, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function MaxRejected(language As Struct_Language, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Both-bounds group, where the caller sets lower as well as upper. For example, MaxRejected(5,
  ''' 10) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 5, 10) and is cached apart from
  ''' MaxRejected(10), which uses lower 0.
  ''' </summary>
  Public Function MaxRejected(lower As Integer, upper As Integer) As Integer
    Return MaxRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' With two Integers after a time stamp, the first is lower and the second is upper. A single
  ''' Integer after the time stamp instead binds to MaxRejected(timeStamp, upper), with lower 0.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' The both-bounds overloads here all take a time stamp and forward each filter in its usual
  ''' position, with the two Integers last.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Agent, conversation type and skill with both bounds. MaxRejected(t, a, c, s, 2, 8) forwards
  ''' (t, a, c, s, Nothing, 2, 8).
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function
  Public Function MaxRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Agent is left as Nothing while conversation type and skill are set, so the key differs from
  ''' the agent-bearing variant above even when all other values match.
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Every filter except agent is supplied, with both bounds given by the caller. MaxRejected(t, c,
  ''' s, l, 1, 4) forwards (t, Nothing, c, s, l, 1, 4).
  ''' </summary>
  Public Function MaxRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
  End Function
#End Region

End Class
