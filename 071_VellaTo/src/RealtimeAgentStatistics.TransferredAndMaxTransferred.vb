' Counts transferred conversations for agents, optionally narrowed by time stamp, agent,
' conversation type, skill, language and a lower..upper range of histogram bins, and caches each
' answer. Every short Transferred overload fills the filters it lacks with Nothing, or with
' ConversationType.Undefined for the type, and forwards to the seven-argument Transferred, which
' does the real work. That method builds a RealtimeAgentConversationStatisticsKey and first looks
' in TransferredResults. On a miss it sums the transferred counts of the entries
' getConversationResultData returns for that key, then stores the sum. The MaxTransferred
' overloads fill their gaps the same way and forward to a seven-argument MaxTransferred, always
' with 0 as lower and with Integer.MaxValue whenever no upper is given.
Partial Public Class RealtimeAgentStatistics

   ''' <summary>
   ''' Only this overload and the language overload below take an upper bound without a lower one,
   ''' and both fix lower at 0. For example, Transferred(skill, 5) becomes Transferred(Nothing,
   ''' Nothing, Undefined, skill, Nothing, 0, 5), which counts bins 0 through 5.
   ''' </summary>
   Public Function Transferred(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
   End Function

   ''' <summary>
   ''' The language goes in the fifth slot and the skill slot gets Nothing, so a language-only query
   ''' never meets a skill filter. The lower bound is fixed at 0, as in the skill overload above.
   ''' </summary>
   Public Function Transferred(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <summary>
   ''' Every filter is Nothing or Undefined here, so two such calls build keys that differ only in
   ''' lower and upper, and each range gets its own cache entry.
   ''' </summary>
   Public Function Transferred(lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' The time stamp is the first argument of the core method. Overloads that take one pass it
   ''' through unchanged, and overloads that lack one pass Nothing in that slot.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Leaving out the conversation type means passing ConversationType.Undefined, the same value a
   ''' caller could pass explicitly. As a result, Transferred(ts, agent, l, u) and Transferred(ts,
   ''' agent, ConversationType.Undefined, l, u) build equal keys and share one cache entry.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' This overload and the agent overload above take the same number of arguments but differ in
   ''' the second argument's type. Overload resolution picks between them by that type, so a typed
   ''' argument decides which filter is set.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' With both an agent and a type given, only skill and language fall back to Nothing, and the
   ''' key holds four set slots besides the range.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Skill and language are passed together while the type stays Undefined. This is the widest
   ''' overload that still leaves the conversation type unset.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' The order of the forwarded arguments is fixed: time stamp, agent, type, skill, language,
   ''' lower, upper. Every overload must keep this order so that equal filters always produce equal
   ''' keys.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' This group keeps the time stamp but leaves out the agent, so the agent slot is Nothing and
   ''' only type, skill and language narrow the result.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
   End Function

   Public Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' Unlike the overload above, no type is given here, so Undefined fills the third slot next to
   ''' the skill and language.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
   End Function

   ''' <summary>
   ''' From here on the overloads take no time stamp, so Nothing goes in the first slot of the key.
   ''' Whether that widens the search beyond one time slot is decided in getConversationResultData,
   ''' not here.
   ''' </summary>
   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
   End Function

   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' Agent, skill and language are set while the time stamp and type stay unset. This mirrors the
   ''' time-stamped overload with the same filters, which builds a different key.
   ''' </summary>
   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
   End Function

   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
   End Function

   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' This is the fullest overload without a time stamp: only the first slot is Nothing, and the
   ''' other five filters come from the caller.
   ''' </summary>
   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, conversationType, skill, language, lower, upper)
   End Function

   Public Function Transferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
   End Function

   Public Function Transferred(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' The agent and time stamp are both left out, so the key narrows by type, skill and language
   ''' alone.
   ''' </summary>
   Public Function Transferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
   End Function

   Public Function Transferred(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
   End Function

   ''' <summary>
   ''' With only an agent and a range, the type falls back to Undefined and the other slots to
   ''' Nothing.
   ''' </summary>
   Public Function Transferred(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function

   Public Function Transferred(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' This differs from the two-argument skill overload only in taking an explicit lower bound.
   ''' Transferred(skill, 5) and Transferred(skill, 0, 5) therefore build equal keys and return the
   ''' same cached value.
   ''' </summary>
   Public Function Transferred(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' This is the language counterpart of the overload above. Transferred(language, 0, u) matches
   ''' Transferred(language, u) for any u.
   ''' </summary>
   Public Function Transferred(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Return Transferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' Every other Transferred overload ends here. The result comes from the cache when present;
   ''' otherwise it is computed once and stored under the key built from all seven arguments.
   ''' </summary>
   Public Function Transferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
      Dim result As Integer
      ' The range bounds are part of the key as well as the filters. As a result, a query for bins
      ' 0..5 is never answered from a stored result for 0..10, even when the filters match.
      Dim k As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
      ' A hit returns the stored value directly, without calling getConversationResultData or
      ' walking any histogram.
      If Not TransferredResults.TryGetValue(k, result) Then
         ' The whole key is handed over, so any narrowing by range or filter that the lookup
         ' applies uses the same values the cache is keyed on.
         Dim _ConversationResults As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(k)
         ' Count walks the returned sequence once to test for matches, and the Sum below walks it
         ' again.
         If _ConversationResults.Count > 0 Then
            ' Each entry gives its transferred count for the histogram bins in lower..upper.
            ' The narrowing by time
            ' slot, agent, type, skill and language therefore has to happen in
            ' getConversationResultData. The total is an Integer, so the sum of all matching
            ' entries must fit in Int32.
            result = _ConversationResults.Sum(Function(kvp) kvp.Value.ConversationHistogram.TotalTransferred(lower, upper))
         Else
            ' An empty match gives 0, and that 0 is stored like any other result, so a repeated
            ' query with no data also skips the lookup.
            result = 0
         End If
         ' The update delegate ignores the value it is given and returns this call's result. If
         ' another call stored an entry for the same key between the TryGetValue above and this
         ' line, that entry is overwritten with the value just computed.
         TransferredResults.AddOrUpdate(k, result, Function(key, value) result)
      End If
      ' On both paths, the value returned is the one now in the cache for this key.
      Return result
   End Function

   ''' <summary>
   ''' With no arguments, every filter is unset and the range runs from 0 to Integer.MaxValue, the
   ''' widest range any overload here can ask for.
   ''' </summary>
   Public Function MaxTransferred() As Integer
      Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' Overloads without an upper argument pass Integer.MaxValue, so they cover every bin from 0
   ''' upward. For example, MaxTransferred(ts) becomes MaxTransferred(ts, Nothing, Undefined,
   ''' Nothing, Nothing, 0, Integer.MaxValue).
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' As with Transferred, leaving out the type passes ConversationType.Undefined.
   ''' MaxTransferred(ts, ConversationType.Undefined) therefore forwards exactly like
   ''' MaxTransferred(ts).
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
      Return MaxTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' Skill and language are both given while the type stays Undefined, in the same argument order
   ''' the Transferred overloads use.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' The agent slot gets Nothing, while the type and skill are forwarded together with the full
   ''' 0..Integer.MaxValue range.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' Without a time stamp, Nothing takes the first slot. The rest of the forwarding matches the
   ''' time-stamped overloads, including the fixed range 0..Integer.MaxValue.
   ''' </summary>
   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
      Return MaxTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' This is the fullest MaxTransferred without a time stamp or an upper bound: five filters, with
   ''' the range fixed at 0..Integer.MaxValue.
   ''' </summary>
   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' Only skill and language are given, so the time stamp and agent are Nothing and the type is
   ''' Undefined.
   ''' </summary>
   Public Function MaxTransferred(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' These single-filter overloads each set one slot and leave the other four unset, over the full
   ''' range.
   ''' </summary>
   Public Function MaxTransferred(agent As GeneralDefinitions.Struct_Agent) As Integer
      Return MaxTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(conversationType As ConversationType) As Integer
      Return MaxTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   Public Function MaxTransferred(skill As GeneralDefinitions.Struct_Skill) As Integer
      Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' Language is the fifth slot, so MaxTransferred(language) and MaxTransferred(Nothing, Nothing,
   ''' Undefined, Nothing, language, 0, Integer.MaxValue) are the same query.
   ''' </summary>
   Public Function MaxTransferred(language As GeneralDefinitions.Struct_Language) As Integer
      Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <summary>
   ''' From here on the overloads take an upper bound but still fix lower at 0. MaxTransferred(3)
   ''' therefore covers bins 0 through 3, while MaxTransferred() covers 0 through Integer.MaxValue.
   ''' </summary>
   Public Function MaxTransferred(upper As Integer) As Integer
      Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
   End Function

   ''' <summary>
   ''' The time stamp and upper are forwarded and everything else is left unset. This matches
   ''' MaxTransferred(ts) except for the narrower top of the range.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <summary>
   ''' With an agent, a type and an upper bound, skill and language fall back to Nothing and lower
   ''' stays 0.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
   End Function

   ''' <summary>
   ''' The type slot stays Undefined because this signature takes a skill and language but no
   ''' conversation type.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <summary>
   ''' The argument order time stamp, agent, type, skill, language, 0, upper matches the
   ''' seven-argument call every other overload in this file makes.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
   End Function

   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
   End Function

   ''' <summary>
   ''' This is the last bounded form: a time stamp, a type and a language with lower fixed at 0, and
   ''' the agent and skill left as Nothing.
   ''' </summary>
   Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
      Return MaxTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
   End Function

End Class
