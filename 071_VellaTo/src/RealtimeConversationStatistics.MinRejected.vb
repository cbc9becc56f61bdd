' Works out the smallest "rejected" figure across a set of result data, and offers two families of
' overloads: MinRejected and RejectedRate. Every public overload only fills in the arguments it
' does not take and forwards to one private worker. Omitted filters become Nothing,
' ConversationState.Initialized or ConversationType.Undefined, and RejectedRate also fills in
' omitted bounds. getMinRejected builds a CacheKeyWithBounds from all seven values, answers from
' the shared MinRejectedResults cache when it can, and otherwise computes the value through
' getResultData and stores it. The same key type is handed to getResultData, so the cache entry
' and the data it came from are selected by identical values.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports Microsoft.VisualBasic

Partial Public Class RealtimeConversationStatistics

#Region "Private member"

#End Region

#Region "Public interface"

#Region "Minimum Rejected"

	''' <summary>
	''' This is the fullest MinRejected form, with every filter supplied. Its arguments pass through
	''' to getMinRejected unchanged, so its result and cache entry match any shorter overload that
	''' supplies the same values. For example, MinRejected(ts, ConversationState.Initialized,
	''' ConversationType.Undefined, Nothing, Nothing, 2, 5) uses the same key as MinRejected(ts, 2,
	''' 5).
	''' </summary>
	Public Function MinRejected(
			ByVal timeStamp As TimeStamp,
			ByVal conversationState As ConversationState,
			ByVal conversationType As ConversationType,
			ByVal skill As Struct_Skill,
			ByVal language As Struct_Language,
			ByVal lower As Integer,
			ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' This form takes only the bounds. The time stamp, skill and language become Nothing, which is
	''' the type's default value for a structure. The state becomes Initialized and the type becomes
	''' Undefined. MinRejected(1, 10) therefore shares its cache key with any other call that
	''' arrives at those same seven values.
	''' </summary>
	Public Function MinRejected(ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The time stamp is the only filter given here, and the other four take the same fill-in
	''' values as the bounds-only form.
	''' </summary>
	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The state is given and the type stays Undefined. Because ConversationState and
	''' ConversationType are different enum types, this overload and the next one, which share a
	''' parameter count, are chosen by the type of the second argument.
	''' </summary>
	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The skill is given and the language is left as Nothing. Struct_Skill and Struct_Language are
	''' distinct types, so this form and the language form below are told apart by the type of the
	''' value passed.
	''' </summary>
	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Two filters are supplied and the rest are filled in. Each two-, three- and four-filter
	''' combination below follows the same pattern: every filter passed goes into its own slot, and
	''' every omitted one gets its fill-in value.
	''' </summary>
	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The type is the only filter left out here, so it is sent as ConversationType.Undefined while
	''' skill and language are both passed through.
	''' </summary>
	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The state is the only filter left out, so ConversationState.Initialized stands in for it.
	''' </summary>
	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' From here on the overloads take no time stamp, and Nothing is sent in that slot. This
	''' four-filter form is therefore equivalent to the seventeen-line form called with a time stamp
	''' of Nothing.
	''' </summary>
	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Only the state and the bounds are given. A caller holding a ConversationState value reaches
	''' this form rather than the time stamp form, because the first parameter's type differs.
	''' </summary>
	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Only the skill and the bounds are given, so the key carries a default time stamp,
	''' Initialized, Undefined and no language.
	''' </summary>
	Public Function MinRejected(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The state and the skill are given, and the type and the language are filled in.
	''' </summary>
	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The type and the skill are given, and the state falls back to Initialized.
	''' </summary>
	Public Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' This is the last MinRejected form: skill and language are given, with no time stamp, and the
	''' state and type are set to their fill-in values.
	''' </summary>
	Public Function MinRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the minimum of OutcomeHistogram.Rejected(lower, upper) over every entry that
	''' getResultData returns for the key. The result is memoised in MinRejectedResults. The bounds
	''' are not checked here; the pair is passed unchanged both into the key and into each histogram
	''' call, so different ranges are cached separately.
	''' </summary>
	Private Function getMinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		' The whole lookup, computation and store sit inside one Try, so any exception from the
		' cache, getResultData or a histogram ends in the fallback return below.
		Try
			Dim totalResult As Integer
			' All seven arguments, bounds included, go into the key. Two calls that differ only in
			' upper, such as 5 versus 6, therefore never share a cached value.
			Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
			' On a hit, TryGetValue writes the stored minimum into totalResult and the computation
			' is skipped, so getResultData is not called again for an equal key.
			If MinRejectedResults.TryGetValue(cacheKey, totalResult) = False Then
				' The same key object that indexes the cache also selects the data, so the stored
				' minimum always belongs to the filter values it is stored under.
				Dim resultData = getResultData(cacheKey)
				If resultData.Count > 0 Then
					' Each entry's histogram is asked for its Rejected value over the same bounds,
					' and the smallest wins. For example, if three entries give 4, 2 and 7, the
					' result is 2.
					totalResult = resultData.Min(Function(x) x.Value.OutcomeHistogram.Rejected(lower, upper))
				Else
					' An empty result set yields 0 rather than reaching Min, which would throw on
					' an empty sequence. That 0 is cached like any other result.
					totalResult = 0
				End If

				' If another thread stored this key in the meantime, the update function replaces
				' that value with this call's result. When two threads miss at once, both compute,
				' and the value from whichever stores last is kept.
				MinRejectedResults.AddOrUpdate(cacheKey, totalResult, Function(key, oldValue) totalResult)
			End If

			' This value is returned on both the cache-hit and the freshly computed paths.
			Return totalResult
		Catch ex As Exception
			' The exception is logged and swallowed. If it was thrown before the store, the cache
			' holds no entry for this key, so a later call computes it again.
			GeneralTrace.Trace.Error(ex)
		End Try

		' This is reached only after an exception, so a caller sees 0 both for a failure and for
		' an empty result set.
		Return 0
	End Function

#End Region

#Region "RejectedRate"

	''' <summary>
	''' This is the fullest RejectedRate form without bounds. It sends 0 as lower and
	''' Integer.MaxValue as upper, the widest non-negative Integer range.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
			ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Every filter takes its fill-in value and the bounds are 0 to Integer.MaxValue, so
	''' RejectedRate() is the same call as RejectedRate(0, Integer.MaxValue).
	''' </summary>
	Public Function RejectedRate() As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The time stamp is the only filter given, with the same fixed bounds as the parameterless
	''' form.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The state is passed with the fixed bounds. Like the MinRejected pair, this and the next form
	''' differ only in whether the second argument is a ConversationState or a ConversationType.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The state, skill and language are given, and the type is sent as ConversationType.Undefined.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The type, skill and language are given, and the state is sent as
	''' ConversationState.Initialized.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The time stamp is omitted and sent as Nothing, with every other filter passed and the bounds
	''' fixed at 0 and Integer.MaxValue.
	''' </summary>
	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
			ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' This one-argument form is picked only for a ConversationState value. An Integer argument
	''' goes to the upper-only form further down.
	''' </summary>
	Public Function RejectedRate(ByVal conversationState As ConversationState) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only a skill is given. This form and the language form are separated by the structure type
	''' passed.
	''' </summary>
	Public Function RejectedRate(ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The state, type and skill are given, the language is Nothing and the bounds are fixed.
	''' </summary>
	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' This is the last form with fixed bounds: skill and language only.
	''' </summary>
	Public Function RejectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here on each form takes an upper bound while lower stays 0. For example, passing upper
	''' as 30 gives the range 0 to 30 with the same filters as the form without bounds.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
			ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' RejectedRate(upper) is equivalent to RejectedRate(0, upper) with every filter at its fill-in
	''' value. An Integer argument selects it over the one-argument enum forms.
	''' </summary>
	Public Function RejectedRate(ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The time stamp and upper are given, and lower is 0.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The state and upper are given. An Integer third argument distinguishes this form from the
	''' state-and-type form above.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' This upper-only form supplies every filter except the type, which becomes Undefined.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' With no time stamp, the remaining filters and upper are passed, and lower is 0.
	''' </summary>
	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
			ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' The state and upper are given. Because the first parameter is an enum, two plain Integers
	''' reach the lower-and-upper form below instead of this one.
	''' </summary>
	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The skill and upper are given, and every other filter takes its fill-in value.
	''' </summary>
	Public Function RejectedRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The state, skill, language and upper are given, and the type is Undefined.
	''' </summary>
	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The type, skill, language and upper are given, and the state is Initialized.
	''' </summary>
	Public Function RejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' This is the last upper-only form: skill, language and upper, with lower at 0.
	''' </summary>
	Public Function RejectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' This is the only RejectedRate form that takes every filter and both bounds, and it passes
	''' all seven through unchanged.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
			ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' With both bounds and no filters, the call RejectedRate(5, 20) sends 5 and 20 with the
	''' fill-in filters. Two Integer arguments select this form, not the enum-plus-upper forms.
	''' </summary>
	Public Function RejectedRate(ByVal lower As Integer, ByVal upper As Integer) As Double
		Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The time stamp and both bounds are given. This is the only other form that accepts a lower
	''' bound, so any other filter combination with a non-zero lower bound needs the full
	''' seven-argument form.
	''' </summary>
	Public Function RejectedRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

#End Region

#End Region

End Class
