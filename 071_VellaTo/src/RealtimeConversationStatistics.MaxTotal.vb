' Finds, for a set of filters, the largest per-entry count of one conversation state within a pair
' of histogram bounds, and caches each answer; a second family of overloads offers the same filter
' combinations for a minimum total. Every public overload only fills in defaults and forwards: an
' omitted time stamp, skill or language becomes Nothing, an omitted state becomes Initialized, an
' omitted type becomes ConversationType.Undefined, an omitted lower bound becomes 0, and an
' omitted upper bound on MinTotal becomes Integer.MaxValue. getMaxTotal packs the seven values
' into a CacheKeyWithBounds and returns the result stored for that key in MaxTotalResults when
' there is one. Otherwise it asks getResultData for entries, takes the largest StateHistogram
' total among them and stores it. Each computed result, a 0 from empty data included, is kept in
' the shared cache and returned to later calls with an equal key.
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics

#Region "Get Max Total"
	''' <summary>
	''' Time stamp, state, skill and language without a conversation type: the type becomes
	''' ConversationType.Undefined and the lower bound 0, so a call with upper 10 forwards
	''' (timeStamp, state, Undefined, skill, language, 0, 10).
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' The language is passed as Nothing and the skill kept. The state argument is the one whose
	''' totals are compared, so MaxTotal(ts, state, type, skill, 5) gives the largest count of that
	''' state among the entries, with bounds 0 and 5.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Mirrors the skill overload above: here skill is Nothing and language is kept, with lower
	''' again fixed at 0.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' With no state argument the state is fixed to Initialized, and that value also goes to
	''' StateHistogram.Total. These overloads therefore measure Initialized counts; they do not
	''' ignore state.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Same defaults as the skill variant just above, with language in place of skill and skill
	''' passed as Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Only the state is defaulted, to Initialized; type, skill and language are all taken from the
	''' caller.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' State and type are both defaulted, so the result depends on time stamp, skill, language and
	''' the upper bound alone.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' First overload without a time stamp: Nothing goes into the cache key and to getResultData in
	''' its place, with every other filter taken from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' State and upper bound only; type is Undefined, time stamp, skill and language are Nothing,
	''' and lower is 0.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Although no state is given, Initialized is still counted. MaxTotal(type, 8) forwards exactly
	''' what MaxTotal(Initialized, type, 8) forwards.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Forwards the same seven values as MaxTotal(skill, 0, upper), so both reach getMaxTotal with
	''' identical inputs.
	''' </summary>
	Public Overloads Function MaxTotal(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Language-only counterpart of the skill overload above: Initialized state, Undefined type,
	''' lower bound 0.
	''' </summary>
	Public Overloads Function MaxTotal(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' State and type given; time stamp, skill and language are Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Type is Undefined here, because only state and skill are passed.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Same as the state-and-skill overload, with language kept and skill set to Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Only the type and time stamp are defaulted; the state argument chooses which histogram total
	''' is compared.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Language is the one filter passed as Nothing, alongside the missing time stamp.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Skill is the one filter passed as Nothing, alongside the missing time stamp.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The state is defaulted to Initialized even though type and skill are given.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' As the type-and-skill overload, but language is kept and skill is set to Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Everything except time stamp and state comes from the caller; the state is Initialized.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Both state and type take their defaults, leaving skill, language and upper as the only
	''' inputs.
	''' </summary>
	Public Overloads Function MaxTotal(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' The only MaxTotal that passes every argument through unchanged; use it when no default fits,
	''' for example a lower bound above 0 together with all five filters.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' With only bounds given, every filter takes its default. MaxTotal(2, 6) yields the largest
	''' Initialized count within bounds 2 and 6 over the entries getResultData returns for a key
	''' with no time stamp, skill or language.
	''' </summary>
	Public Overloads Function MaxTotal(lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' From here on each MaxTotal takes the caller's lower bound in place of 0. No check of lower
	''' against upper is made here; the pair reaches the cache key and StateHistogram.Total as
	''' given.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Time stamp, state and bounds; type Undefined, skill and language Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Time stamp and type with bounds; the counted state is Initialized.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Time stamp and skill with bounds; type Undefined, language Nothing, state Initialized.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Time stamp and language with bounds; type Undefined, skill Nothing, state Initialized.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Skill and language are both Nothing; state and type come from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Type is Undefined and language Nothing; the state argument is the counted state.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Type is Undefined and skill Nothing; the state argument is the counted state.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Only the type is defaulted, to Undefined.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Only language is defaulted, to Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Only skill is defaulted, to Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' State is Initialized and language Nothing; the remaining filters and both bounds come from
	''' the caller.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' State is Initialized and skill Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Only the state is defaulted, so this matches the seven-argument overload called with
	''' Initialized.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' State Initialized and type Undefined; time stamp, skill, language and both bounds are the
	''' caller's.
	''' </summary>
	Public Overloads Function MaxTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Every filter except the time stamp comes from the caller, and the time stamp is Nothing.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' State and bounds only, with all other filters at their defaults.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' MaxTotal(type, 1, 4) forwards (Nothing, Initialized, type, Nothing, Nothing, 1, 4).
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Skill and bounds only; the same inputs as MaxTotal(skill, upper) whenever lower is 0.
	''' </summary>
	Public Overloads Function MaxTotal(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Language and bounds only; the same inputs as MaxTotal(language, upper) whenever lower is 0.
	''' </summary>
	Public Overloads Function MaxTotal(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' No time stamp, skill or language; state and type from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Type Undefined and language Nothing; state, skill and bounds from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Type Undefined and skill Nothing; state, language and bounds from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' No time stamp and type Undefined; the other filters come from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' No time stamp and no language; the other filters come from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' No time stamp and no skill; the other filters come from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' State Initialized, no time stamp or language.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' State Initialized, no time stamp or skill.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' State Initialized and no time stamp; type, skill, language and bounds come from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' State Initialized and type Undefined, with no time stamp; skill, language and bounds come
	''' from the caller.
	''' </summary>
	Public Overloads Function MaxTotal(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Every MaxTotal overload ends here. The seven values fully decide both the cache entry and
	''' the computation, so two calls that differ only in bounds are looked up and computed
	''' separately.
	''' </summary>
	Private Function getMaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		' The cache write sits inside the Try as well, so an exception at any step, key
		' construction included, leaves nothing stored for that key.
		Try
			Dim ret As Integer
			' Bounds are part of the key, because the same entries give different totals for
			' different ranges.
			Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
			' On a hit the stored value is returned without calling getResultData or reading any
			' histogram.
			If Not MaxTotalResults.TryGetValue(cacheKey, ret) Then
				' getResultData receives the whole key, so the filters it applies come from the
				' key's values rather than from the separate parameters.
				Dim entries = getResultData(cacheKey)
				' The guard is needed because LINQ Max throws on an empty sequence; without it,
				' empty data would go to the Catch instead of producing 0.
				If entries.Count > 0 Then
					' Each entry counts the state's occurrences in the bins within lower to upper,
					' and the largest of those totals is kept. With totals 3, 12 and 7 the result is 12.
					ret = entries.Max(Function(x) x.Value.StateHistogram.Total(conversationState, lower, upper))
				Else
					' A 0 here means no entries matched, and it is cached like any computed total.
					ret = 0
				End If
				' The update delegate ignores the old value, so if two calls race on the same key,
				' whichever stores last wins; both computed from the same key, so their values
				' normally agree.
				MaxTotalResults.AddOrUpdate(cacheKey, ret, Function(key, oldValue) ret)
			End If
			' A hit or a freshly computed value leaves here; only the Catch path reaches the final
			' return.
			Return ret
		Catch ex As Exception
			' The error is logged and swallowed, so callers get 0 and cannot tell a failure from
			' an empty result.
			GeneralTrace.Trace.Error(ex)
		End Try
		' No cache write happens on this path, so the next call with the same key retries the
		' computation.
		Return 0
	End Function
#End Region

#Region "Get Min Total"
	''' <summary>
	''' MinTotal overloads without bounds pass 0 and Integer.MaxValue, the widest Integer range
	''' starting at 0; no MinTotal overload takes a lower bound, so lower is always 0.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' With no arguments every filter is defaulted: no time stamp, skill or language, state
	''' Initialized, type Undefined.
	''' </summary>
	Public Function MinTotal() As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp only; the counted state stays Initialized.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and state, the other filters defaulted.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and type; state Initialized.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and skill; state Initialized and type Undefined.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and language; state Initialized and type Undefined.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Skill and language are Nothing; state and type come from the caller.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Type Undefined and language Nothing.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Type Undefined and skill Nothing.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the type is defaulted.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only language is defaulted.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only skill is defaulted.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized and language Nothing.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized and skill Nothing.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the state is defaulted, to Initialized.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized and type Undefined, with time stamp, skill and language from the caller.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' All filters but the time stamp come from the caller, and the time stamp is Nothing.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State only; every other filter is defaulted and the range is 0 to Integer.MaxValue.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState) As Integer
		Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Type only; the state is Initialized.
	''' </summary>
	Public Function MinTotal(conversationType As ConversationType) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Skill only; state Initialized, type Undefined.
	''' </summary>
	Public Function MinTotal(skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Language only; state Initialized, type Undefined.
	''' </summary>
	Public Function MinTotal(language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' No time stamp, skill or language.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
		Return getMinTotal(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Type Undefined and no language.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Type Undefined and no skill.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' No time stamp and type Undefined.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' No time stamp and no language.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' No time stamp and no skill.
	''' </summary>
	Public Function MinTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized, with no time stamp or language.
	''' </summary>
	Public Function MinTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized, with no time stamp or skill.
	''' </summary>
	Public Function MinTotal(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized and no time stamp.
	''' </summary>
	Public Function MinTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State Initialized, type Undefined and no time stamp.
	''' </summary>
	Public Function MinTotal(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here the caller sets the upper bound while lower stays 0; MinTotal(ts, state, type,
	''' skill, language, Integer.MaxValue) forwards the same values as the five-filter overload
	''' without bounds.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' An upper bound alone; every filter is defaulted, as in MinTotal().
	''' </summary>
	Public Function MinTotal(upper As Integer) As Integer
		Return getMinTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Time stamp and upper bound; state Initialized, type Undefined.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, upper As Integer) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, state and upper bound.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, type and upper bound; state Initialized.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, skill and upper bound; state Initialized, type Undefined.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, language and upper bound; state Initialized, type Undefined.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMinTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Skill and language Nothing; state, type and upper bound from the caller.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Type Undefined and language Nothing.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Type Undefined and skill Nothing.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Only the type is defaulted.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Only language is defaulted; the lower bound is 0 as in every MinTotal.
	''' </summary>
	Public Function MinTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
		Return getMinTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function
#End Region

End Class ' RealtimeConversationStatistics
