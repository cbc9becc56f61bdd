' Answers on-hold queries over realtime conversation statistics, filtered by any mix of time
' stamp, agent, conversation type, skill and language plus a lower and upper bound. The short
' overloads take only the filters they name, fill the rest with Nothing or
' ConversationType.Undefined, and pass everything on to one seven-parameter form per statistic.
' That way every call for a statistic lands in a single computation. For the minimum, the full
' form builds a RealtimeAgentConversationStatisticsKey from all seven values and looks it up in
' MinOnHoldResults. Only on a miss does it fetch matching entries through
' getConversationResultData, reduce them, and store the result under that same key. Nothing in
' these methods removes a stored value, so a key keeps returning what was first stored for it.
Imports DevExpress.XtraScheduler

Partial Public Class RealtimeAgentStatistics


  ''' <summary>
  ''' Minimum for one agent: time stamp, skill and language go on as Nothing and the type as
  ''' Undefined, so the agent and the two bounds are the only values this call supplies to the key.
  ''' </summary>
  Public Function MinOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
    Return MinOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Whatever conversation type the caller passes, Undefined included, goes into the key unchanged;
  ''' this overload does not check it.
  ''' </summary>
  Public Function MinOnHold(ByVal conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return MinOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Skill-only minimum; as in the other shortcuts, the time stamp is left as Nothing and is not
  ''' filled in with a current value here.
  ''' </summary>
  Public Function MinOnHold(ByVal skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MinOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function


  ''' <summary>
  ''' None of the four MinOnHold shortcuts has defaults for the bounds. Unlike most AverageOnHold
  ''' shortcuts, the caller must always give both lower and upper.
  ''' </summary>
  Public Function MinOnHold(ByVal language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MinOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Every MinOnHold shortcut ends here. A result of 0 comes back both when no entries match and
  ''' when the true minimum is 0, so the return value alone cannot tell the two apart.
  ''' </summary>
  Public Function MinOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
    ' The same key is both the cache key and the query handed to getConversationResultData. The
    ' filters used to fetch entries therefore always match the filters the stored result is filed
    ' under.
    Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
    Dim result As Integer
		' On a hit the stored value is returned without looking at any entry. A value computed
		' earlier is still returned even if the histograms behind it have changed since.
		If Not MinOnHoldResults.TryGetValue(key, result) Then
			' On a miss, the entries matching the key are fetched as key/entry pairs. Only each
			' entry's ConversationHistogram is used below.
			Dim objects As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
			' Min over an empty sequence of Integer throws InvalidOperationException in LINQ. This
			' check is what lets an empty match set yield 0 instead of an exception.
			If objects.Count > 0 Then
				' Each entry is asked for its smallest on-hold count with the same lower and upper that
				' went into the key. For example, entries giving 45, 12 and 90 produce 12.
				result = objects.Min(Function(x As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) x.Value.ConversationHistogram.MinTotalOnHold(lower, upper))
			Else
				' With no matching entries, 0 becomes the result. The next step stores it like any
				' other value, so later identical calls get 0 from the cache.
				result = 0
			End If
			' The update delegate ignores the existing value and returns this call's result. If
			' another caller stored a value for the key after the lookup above, it is replaced,
			' and either way the dictionary ends up holding this call's result.
			MinOnHoldResults.AddOrUpdate(key, result, Function(x, y) result)
		End If
		' The caller gets either the cached value or the one just computed and stored.
		Return result
  End Function

  ''' <summary>
  ''' Widest query these shortcuts can express: every filter is Nothing, the type is Undefined, and
  ''' the range runs from 0 to Integer.MaxValue.
  ''' </summary>
  Public Function AverageOnHold() As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Same defaults as the parameterless form, with only the time stamp filled in. The overloads
  ''' down to the single-filter forms all keep bounds 0 and Integer.MaxValue.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp plus agent. Each shortcut places its arguments in the full form's fixed order
  ''' (timeStamp, agent, conversationType, skill, language), and a filter it does not take is given
  ''' its empty value in its own slot.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The conversation type moves to the third slot, and agent stays Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The skill goes to the fourth slot, and the type falls back to Undefined rather than Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The language goes to the last filter slot; agent and skill stay Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' From here the time-stamp forms combine two or more filters. The parameter list always keeps
  ''' the full form's relative order, for example agent before type.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent and skill with the type left Undefined, so only those two narrow the time-stamped query.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, skill and language together; conversation type is the one filter left Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent and language. The skill slot between them is given Nothing, so the language still
  ''' reaches the fifth position.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, type and skill; only language stays Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, type and language; the skill slot is skipped with Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type and skill without an agent, so the second slot is Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type, skill and language; agent is the only empty filter.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type and language, leaving both agent and skill as Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language with no agent, and the type Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' From here the overloads take no time stamp, so the first slot is Nothing in every call that
  ''' follows, up to the single-filter forms.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
    Return AverageOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent and skill without a time stamp; the type is Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent and language without a time stamp.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, skill and language; time stamp Nothing and type Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, type and skill; time stamp and language empty.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, type and language; the skill slot is filled with Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' All filters except the time stamp are given, which is the largest combination without one.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type and skill only; time stamp, agent and language are Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type and language only.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type, skill and language with no time stamp or agent.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language alone, type Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Single-filter forms start here: one filter set, every other slot empty, and the full 0 to
  ''' Integer.MaxValue range.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only the conversation type is given; passing Undefined here gives the same arguments as the
  ''' parameterless form.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only the skill.
  ''' </summary>
  Public Function AverageOnHold(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only the language.
  ''' </summary>
  Public Function AverageOnHold(ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Upper bound only, with lower fixed at 0. For example, AverageOnHold(120) asks for the range 0
  ''' to 120 with every filter empty. The overloads from here repeat the filter combinations above
  ''' but with a caller-given upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp with a caller-given upper bound; lower stays 0.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and upper bound; the type is Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, type and upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, skill and upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, language and upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and type with an upper bound; skill and language stay Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and skill with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, skill and language with an upper bound; the type stays Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and language with an upper bound; the skill slot is Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, type and skill with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, type and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, type and skill with an upper bound, and no agent.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, type, skill and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, type and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, skill and language with an upper bound; the type is Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' From here the upper-bound forms take no time stamp, so the first slot is Nothing again.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Agent and skill with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Agent and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Agent, skill and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Agent, type and skill with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Agent, type and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Every filter except the time stamp, plus an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Type and skill with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Type, skill and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Skill and language with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Single filter plus an upper bound: only the agent.
  ''' </summary>
  Public Function AverageOnHold(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Only the conversation type, with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Only the skill, with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Only the language, with an upper bound.
  ''' </summary>
  Public Function AverageOnHold(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Both bounds from the caller with every filter empty. For example, AverageOnHold(30, 300)
  ''' passes lower 30 and upper 300. The overloads after this one all add a time stamp to the two
  ''' bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp with both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, type and both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, skill and both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, language and both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and type with both bounds; skill and language stay Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and skill with both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, skill and language with both bounds; only the type is Undefined.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent and language with both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, type and skill with both bounds.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, type and language with both bounds; the skill slot is filled with Nothing.
  ''' </summary>
  Public Function AverageOnHold(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageOnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
  End Function

End Class
