' Finds the longest quick-picked duration in the realtime agent conversation statistics. The
' search can be narrowed by any mix of time stamp, agent, conversation type, skill and language,
' plus a lower/upper pair that is handed to each entry's conversation histogram. Every
' MaxQuickPickedDuration overload fills the dimensions it does not take with Nothing,
' ConversationType.Undefined or a lower bound of 0, then calls the seven-argument form. That form
' builds a RealtimeAgentConversationStatisticsKey and reads MaxQuickPickedDurationResults; only on
' a miss does it gather entries through getConversationResultData and store their maximum. The
' MinQuickPickedDuration overloads forward in the same way to a seven-argument
' MinQuickPickedDuration, always with the full range 0 to Integer.MaxValue.
Imports System.Collections.Concurrent

Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region " Fields "

#Region " QuickPickedDuration "

#End Region

#End Region

#Region " Properties "


#Region " Timerelated Properties "

#Region " QuickPickedDuration "
  ''' <summary>
  ''' The overloads that take only an upper bound fix lower at 0. For example,
  ''' MaxQuickPickedDuration(ts, conversationType, lang, 50) becomes the core call (ts, Nothing,
  ''' conversationType, Nothing, lang, 0, 50), so agent and skill go into the key as Nothing.
  ''' </summary>
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

  End Function
  ''' <summary>
  ''' When a skill is given without a conversation type, ConversationType.Undefined is placed in the
  ''' conversation type slot, the same value the other overloads without that argument use.
  ''' </summary>
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

  End Function
  ''' <summary>
  ''' Agent-based overloads with only an upper bound pass Nothing as the time stamp, so their keys
  ''' differ from the time-stamped calls below even when agent and bounds match.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function
  ''' <summary>
  ''' Agent, skill and language with an upper bound: the conversation type slot becomes
  ''' ConversationType.Undefined and lower becomes 0 before the core method builds its key.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)

  End Function
  ''' <summary>
  ''' Agent, conversation type, skill and language with an upper bound: the time stamp is the only
  ''' key field set to Nothing here besides the fixed lower bound of 0.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)

  End Function
  ''' <summary>
  ''' From here on in this upper-bound-only block, the agent slot is also Nothing, leaving only the
  ''' conversation type, skill and language values supplied by the caller.
  ''' </summary>
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

  End Function
  ''' <summary>
  ''' Single-filter forms with an upper bound: one dimension is set and the other four key slots
  ''' hold Nothing or ConversationType.Undefined.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function
  Public Function MaxQuickPickedDuration(language As Struct_Language, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function
  ''' <summary>
  ''' With only bounds given, every filter slot is unset, so only lower and upper vary between
  ''' calls. For example, (0, 10) and (0, 20) are looked up under keys built from different bounds
  ''' and produce two separate cached results.
  ''' </summary>
  Public Function MaxQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
  ''' <summary>
  ''' This block of overloads takes an explicit lower bound instead of fixing it at 0. Otherwise it
  ''' fills the missing dimensions exactly like the upper-bound-only block above.
  ''' </summary>
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function
  ''' <summary>
  ''' Time stamp, agent and conversation type with explicit bounds; skill and language go into the
  ''' key as Nothing.
  ''' </summary>
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function
  ''' <summary>
  ''' The richest time-stamped forms set four of the five filter slots. Only the omitted skill or
  ''' language is passed as Nothing.
  ''' </summary>
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

  End Function
  ''' <summary>
  ''' Agent-based forms with explicit bounds leave the time stamp as Nothing, mirroring the agent
  ''' overloads that take only an upper bound.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

  End Function
  ''' <summary>
  ''' Every filter except the time stamp is supplied here, so the key differs from a full
  ''' seven-argument call only by its Nothing time stamp.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, conversationType, skill, language, lower, upper)

  End Function
  ''' <summary>
  ''' From here on, both time stamp and agent are Nothing, and only conversation type, skill and
  ''' language filters are supplied with explicit bounds.
  ''' </summary>
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

  End Function
  ''' <summary>
  ''' Single-filter forms with explicit bounds. Each sets one dimension and passes lower and upper
  ''' through unchanged.
  ''' </summary>
  Public Function MaxQuickPickedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function
  Public Function MaxQuickPickedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return Me.MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function
  ''' <summary>
  ''' Core computation that every MaxQuickPickedDuration overload above reaches. The parameter named
  ''' ConversationType shadows the enum type inside this method, so the name refers to the argument
  ''' value here. The result is cached per key, and a key that is already cached returns its stored
  ''' value without rereading the statistics.
  ''' </summary>
  Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    ' Receives the cached value from TryGetValue on a hit. On a miss it is assigned below before
    ' being stored and returned.
    Dim result As TimeSpan
    ' All seven arguments, including lower and upper, go into the key. The same filters with
    ' different bounds are therefore looked up separately and never reuse each other's result.
    Dim key As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

    ' Only a cache miss reaches the calculation. A hit returns the stored TimeSpan as it was when
    ' first computed.
    If Not Me.MaxQuickPickedDurationResults.TryGetValue(key, result) Then

      ' Entries matching the key come from getConversationResultData. Each pairs its own key with
      ' an entry whose ConversationHistogram supplies the per-entry maximum.
      Dim values As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = Me.getConversationResultData(key)

      ' Guards the Max call below, because Enumerable.Max over an empty sequence of a non-nullable
      ' value such as TimeSpan throws InvalidOperationException instead of returning a default.
      If values.Count > 0 Then
        ' Each matching entry's histogram is asked for its own maximum within lower..upper, and
        ' the largest of those wins. For example, entry maxima of 00:00:03, 00:00:07 and 00:00:05
        ' yield 00:00:07.
        result = values.Max(Function(data As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) data.Value.ConversationHistogram.MaxQuickPickedDuration(lower, upper))
      Else
        ' No matching entries gives TimeSpan.Zero, and that zero is cached under the key like any
        ' other result.
        result = TimeSpan.Zero
      End If

      ' Stores the result for later lookups. If another caller added the same key between
      ' TryGetValue and here, the update delegate ignores the existing value and writes this
      ' call's result over it.
      Me.MaxQuickPickedDurationResults.AddOrUpdate(key, result, Function(k As RealtimeAgentConversationStatisticsKey, v As TimeSpan) result)

    End If

    ' The same value is returned whether it came from the cache or was just calculated and stored.
    Return result

  End Function
  ''' <summary>
  ''' With no arguments, every filter is unset and the range spans 0 to Integer.MaxValue, the widest
  ''' bounds an Integer allows. Unlike the Max overloads, no Min overload here lets the caller
  ''' choose the bounds.
  ''' </summary>
  Public Function MinQuickPickedDuration() As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' Time-stamped Min overloads keep the fixed full range and fill each missing dimension with
  ''' Nothing or ConversationType.Undefined before delegating.
  ''' </summary>
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' Two or more filters with a time stamp: the omitted skill, language or conversation type slots
  ''' take the same unset values used by the Max overloads.
  ''' </summary>
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' Time stamp with conversation type and skill; the agent and language slots are Nothing.
  ''' </summary>
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' Time stamp with skill and language; the conversation type slot falls back to
  ''' ConversationType.Undefined.
  ''' </summary>
  Public Function MinQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' Agent-based Min overloads pass Nothing as the time stamp and otherwise follow the time-stamped
  ''' forms above.
  ''' </summary>
  Public Function MinQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' Agent, skill and language: conversation type becomes ConversationType.Undefined and the bounds
  ''' stay 0 to Integer.MaxValue.
  ''' </summary>
  Public Function MinQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function
  Public Function MinQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function
  ''' <summary>
  ''' The most specific Min form here sets every filter except the time stamp, which is passed as
  ''' Nothing, with the bounds fixed at 0 and Integer.MaxValue.
  ''' </summary>
  Public Function MinQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return Me.MinQuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

#End Region


#End Region


#End Region

End Class
