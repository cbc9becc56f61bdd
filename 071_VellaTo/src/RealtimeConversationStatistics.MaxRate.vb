' Computes a cached maximum rate from per-entry histogram counts, and offers many MinRate
' overloads that fill in default filter values and forward to getMinRate. getMaxRate builds a
' CacheKeyWithBounds from a time stamp, conversation state, conversation type, skill, language and
' a count range. It answers from the shared MaxRateResults cache when that key is already stored,
' and otherwise derives the value from getResultData and stores it. Each MinRate overload passes
' Nothing for an omitted time stamp, skill or language, Initialized for an omitted state,
' Undefined for an omitted type, and 0 and Integer.MaxValue for omitted bounds. It then calls
' getMinRate with all seven values in one fixed order, and the overloads fall into three runs: no
' bounds, upper bound only, and both bounds.
Imports System.Collections.Concurrent
Imports ProtoBuf
Partial Public Class RealtimeConversationStatistics

#Region "MaxRate"
	''' <summary>
	''' Returns the largest histogram count in the range lower to upper over all entries for the
	''' key, divided by the number of entries times StatisticsConfiguration.EntryWidth. The result
	''' is cached per key, and any exception is traced and turned into 0.
	''' </summary>
	Private Function getMaxRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Try
			' On a cache hit TryGetValue fills this variable, and it is returned as is without
			' touching getResultData.
			Dim maxRate As Double
			' The key carries the bounds as well as the filters, so the same filters with a
			' different range are cached and computed separately.
			Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
			' TryGetValue and the later AddOrUpdate are separate calls, so two threads that miss
			' on the same key can both compute the value; AddOrUpdate then keeps whichever store
			' happens last.
			If MaxRateResults.TryGetValue(cacheKey, maxRate) = False Then
				' getResultData is looked up with the same key object that is used for the cache,
				' so what the key selects also decides which entries are counted.
				Dim data = getResultData(cacheKey)
				If data.Count > 0 Then
					' Each entry's OutcomeHistogram is asked for its count between lower and
					' upper, and the largest count is scaled by the entry count and EntryWidth.
					' For example, 4 entries with counts 3, 7, 2 and 5 and an EntryWidth of 2 give
					' 7 / (4 * 2) = 0.875. The VB "/" operator yields a Double, so integer counts
					' are not truncated.
					maxRate = data.Max(Function(x) x.Value.OutcomeHistogram.Count(lower, upper)) / (data.Count * StatisticsConfiguration.EntryWidth)
				Else
					' With no entries the rate is 0, which also keeps the division above from
					' running with a zero entry count.
					maxRate = 0
				End If
				' The zero from an empty result is stored like any other value, so later calls
				' with the same key return it from the cache while the entry stays there. The
				' update lambda ignores the old value and returns the freshly computed one.
				MaxRateResults.AddOrUpdate(cacheKey, maxRate, Function(key, value) maxRate)
			End If
			' Both the cached and the newly computed paths leave through this return.
			Return maxRate
		Catch ex As Exception
			' The exception is only logged and not rethrown, so callers cannot tell a failure from
			' a real rate of 0. When the failure happens before the AddOrUpdate call, nothing is
			' cached for the key and the next call computes again.
			GeneralTrace.Trace.Error(ex)
		End Try
		' This line is reached only from the Catch block, because every path through the Try
		' returns earlier.
		Return 0
	End Function

	''' <summary>
	''' This overload and all the others up to the first upper-bound overload pass the full range 0
	''' to Integer.MaxValue. Here only the bounds are defaulted, and the five filter values go
	''' through unchanged.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Every filter takes its default here, and the result is the same call as passing Nothing,
	''' Initialized, Undefined, Nothing, Nothing to the five-argument overload above.
	''' </summary>
	Public Function MinRate() As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Only the time stamp is given. Passing Initialized or Undefined explicitly in any overload
	''' produces the same getMinRate call as leaving that value out.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' ConversationState and ConversationType are different types, so this overload and the next
	''' one can share the same parameter count and still be told apart by the argument type.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The conversation type fills the third position, and the state falls back to Initialized.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Skill goes in the fourth position and language is left as Nothing; the next overload does
	''' the reverse.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Language fills the fifth position while skill is passed as Nothing, and the parameter types
	''' alone keep this overload apart from the skill one.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The state and type come from the caller, and both attribute filters are Nothing.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The type falls back to Undefined here, and the skill is placed between it and a Nothing
	''' language.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Only the conversation type is defaulted, and the other four filters pass straight through.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The language is the one filter defaulted to Nothing, along with the full range.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The state is defaulted to Initialized and the caller's type and skill fill the third and
	''' fourth positions.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The state is the only defaulted filter, and the given type, skill and language keep their
	''' positions.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' From here to the end of the no-bounds run, every overload leaves out the time stamp and
	''' passes Nothing for it. This one keeps all four remaining filters.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Nothing goes in for the time stamp, skill and language, so only the given state narrows the
	''' call.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The defaults match the state-only overload above except that the caller's type replaces
	''' Undefined.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Language alone is given, and every other filter takes its default.
	''' </summary>
	Public Function MinRate(language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The state and type are given, the time stamp and both attribute filters are Nothing, and the
	''' range is full.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
		Return getMinRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The type is the one value still defaulted, to Undefined, besides the time stamp and the
	''' bounds.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Initialized stands in for the state, and the given type and skill keep their usual
	''' positions.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Type, skill and language pass through, and Initialized and a Nothing time stamp are filled
	''' in.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' This is the last overload without bounds: only skill and language come from the caller.
	''' </summary>
	Public Function MinRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here to the start of the two-bound run, a single trailing Int32 is always taken as the
	''' upper bound, and lower is fixed at 0. For example, a call with upper 10 asks getMinRate for
	''' the range 0 to 10.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' With one Int32 and no filters, that number is the upper bound, so this overload with 10
	''' gives 0 to 10, not 10 to Integer.MaxValue.
	''' </summary>
	Public Function MinRate(upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' A time stamp followed by one Int32 still fixes lower at 0, so a value of 5 here gives the
	''' range 0 to 5.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The state is given, the other filters are defaulted, and the trailing number caps the range.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The type fills the third position, the state falls back to Initialized, and the range runs
	''' from 0 to upper.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Skill filtering with a capped range, with language passed as Nothing.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Language filtering with a capped range, with skill passed as Nothing.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' The state and type are given, both attribute filters are Nothing, and the bounds are 0 and
	''' upper.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Only the type is defaulted among the filters, and the range is still anchored at 0.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' All filters except language come from the caller, and the range is 0 to upper.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Initialized replaces the missing state, and type and skill pass through with the upper
	''' bound.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Only the state is defaulted, while type, skill, language and the cap come from the caller.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Without a time stamp, Nothing goes in its place for the rest of this run. This one keeps all
	''' four remaining filters and the cap.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' The state is the only filter given, and 0 and upper frame the range.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The type is given, Initialized fills the state, and the range is capped at upper.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinRate(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Only language and the cap come from the caller.
	''' </summary>
	Public Function MinRate(language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' State and type with a capped range, and every other filter is defaulted.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' The type is defaulted to Undefined, and the state, skill and language pass through with the
	''' cap.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The state, type and language are given, and skill is passed as Nothing.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function MinRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Initialized fills the state, and type and language pass through with the cap.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function MinRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' This is the last upper-only overload, with skill and language plus the cap.
	''' </summary>
	Public Function MinRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' From here to the end, two trailing Int32 values are taken as lower then upper and passed
	''' through unchanged, so a call with 5 and 10 asks getMinRate for the range 5 to 10. No
	''' overload here checks that lower is at most upper.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' With no filters, the two numbers give the full control over the range that the upper-only
	''' overloads lack.
	''' </summary>
	Public Function MinRate(lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' A time stamp with an explicit range, and every filter takes its default.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' The state and both bounds come from the caller, and the type falls back to Undefined.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Skill with an explicit range, and language is passed as Nothing.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' State and type with both bounds, and both attribute filters are Nothing.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Only the type is defaulted here, and the lower and upper values go through in that order.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' The state, type and language are given, skill is Nothing, and the range comes from the
	''' caller.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Initialized fills the state, and the other four filters and both bounds pass through.
	''' </summary>
	Public Function MinRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function
	Public Function MinRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Nothing replaces the missing time stamp in this and every later overload, and this one keeps
	''' all four remaining filters.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' The type and range are given, and Initialized fills the state.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinRate(skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' State and type with both bounds; the time stamp, skill and language are Nothing.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' The type is defaulted to Undefined, and the state, skill, language and both bounds pass
	''' through.
	''' </summary>
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Initialized fills the state, type and skill pass through, and language is Nothing.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Type, skill and language with an explicit range, and Initialized fills the state.
	''' </summary>
	Public Function MinRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' This is the final overload: skill, language and both bounds come from the caller, and
	''' everything else takes its default.
	''' </summary>
	Public Function MinRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
		Return getMinRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function
#End Region

End Class
