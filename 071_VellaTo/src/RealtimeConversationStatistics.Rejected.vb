' Counts rejected conversations over a bounded range and exposes averages of that figure, filtered
' by any mix of time stamp, conversation state, conversation type, skill and language. Each public
' Rejected overload fills in the filters the caller leaves out (Nothing for time stamp, skill and
' language, GeneralEnums.ConversationState.Initialized for the state, ConversationType.Undefined
' for the type, 0 for the lower bound) and passes all seven values to getRejected. getRejected
' memoises its totals in RejectedResults, keyed by a CacheKeyWithBounds built from those seven
' values. On a cache miss it asks getResultData for matching entries and adds up each entry's
' OutcomeHistogram.Rejected over the same bounds. The AverageRejected overloads forward to
' getAverageRejected in the same way, using the range 0 to Integer.MaxValue when no upper bound is
' given.
Imports System.Collections.Concurrent
Imports wellevex.CoreLib.DataTypes
Imports MCCFoundation.DB
Imports VellaTo.Access
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Rejected"

	''' <summary>
	''' This overload and the eight after it take only an upper bound, so the lower bound is fixed
	''' at 0 and the time stamp is Nothing. For example, Rejected(state, skill, 30) becomes
	''' getRejected(Nothing, state, Undefined, skill, Nothing, 0, 30), the same arguments as
	''' Rejected(state, skill, 0, 30).
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Mirrors the skill form above but filters by language, so the skill slot is sent as Nothing
	''' and the two calls build different cache keys.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Skill and language both go through, so the cache key carries both filters together rather
	''' than either one alone.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' State and type come from the caller, and only the language slot falls back to Nothing.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' State and type come from the caller, and only the skill slot falls back to Nothing.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Overloads with no state argument pass GeneralEnums.ConversationState.Initialized in its
	''' place. Rejected(type, skill, 30) therefore builds exactly the same getRejected arguments,
	''' and so the same cache key, as Rejected(Initialized, type, skill, 30).
	''' </summary>
	Public Function Rejected(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Same defaulting as the previous overload, with language taking the place of skill.
	''' </summary>
	Public Function Rejected(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' State defaults to Initialized; type, skill and language all come from the caller, with the
	''' lower bound fixed at 0.
	''' </summary>
	Public Function Rejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Neither state nor type is given, so they become Initialized and Undefined while skill and
	''' language filter the result.
	''' </summary>
	Public Function Rejected(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' The full form passes every argument through unchanged. lower and upper go both into the
	''' cache key and into each histogram query, so ranges such as 0 to 30 and 10 to 30 are computed
	''' and cached separately.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill,
							 language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Range only, with no filters: Rejected(0, 30) becomes getRejected(Nothing, Initialized,
	''' Undefined, Nothing, Nothing, 0, 30).
	''' </summary>
	Public Function Rejected(lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The overloads from here to the skill-and-language form below take a time stamp and an
	''' explicit lower bound. Any filter left out falls back to the same defaults as the overloads
	''' above.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Time stamp and state are supplied; type, skill and language take their defaults.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Time stamp and type are supplied; the state passed on is Initialized.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Time stamp, state and type are supplied, with skill and language sent as Nothing.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Time stamp, state, skill and language are supplied, and only the type defaults to Undefined.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Time stamp, type, skill and language are supplied, and only the state defaults to
	''' Initialized.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Time stamp, skill and language are supplied, with state and type both at their defaults.
	''' </summary>
	Public Function Rejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' All filters except the time stamp are explicit. The remaining Rejected overloads keep this
	''' pattern, passing Nothing for the time stamp along with the caller's own bounds.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill,
							 language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' The state filter only; type becomes Undefined, and skill and language become Nothing.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The type filter only; the state passed on is Initialized.
	''' </summary>
	Public Function Rejected(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The skill filter only, with every other filter at its default.
	''' </summary>
	Public Function Rejected(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The language filter only, with every other filter at its default.
	''' </summary>
	Public Function Rejected(language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function Rejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Rejected(state, skill, 0, 30) produces the same arguments as the upper-only Rejected(state,
	''' skill, 30) above.
	''' </summary>
	Public Function Rejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function Rejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function Rejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Type and skill with an explicit range; state defaults to Initialized.
	''' </summary>
	Public Function Rejected(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function Rejected(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function Rejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Skill and language with an explicit range, and every other filter at its default.
	''' </summary>
	Public Function Rejected(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return getRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function



	''' <summary>
	''' Produces the rejected total for one combination of filters and bounds. The total is computed
	''' from getResultData once per key and then served from RejectedResults on later calls.
	''' </summary>
	Private Function getRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill,
								 language As Struct_Language, lower As Integer, upper As Integer) As Integer

		' Any exception in building the key, fetching entries or summing is logged and turned into
		' a result of 0. Callers never see the exception, but they also cannot tell a failure from
		' a true count of zero.
		Try


			' sum is the output target of TryGetValue, so on a cache hit it already holds the
			' stored total when it reaches the Return.
			Dim sum As Integer
			' The key holds all seven arguments, including both bounds, so calls that differ in
			' any one of them (upper 30 versus 60, say) get separate cache entries.
			Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

			' A hit returns the stored total without calling getResultData again, so repeated
			' calls with an equal key cost one dictionary lookup.
			If Not RejectedResults.TryGetValue(key, sum) Then
				' getResultData receives the same key that the total will be stored under, so the
				' entries it returns are chosen by the same filters and bounds the cache entry
				' stands for.
				Dim entries = getResultData(key)
				' An empty result skips the histogram query and is treated as a total of 0.
				If entries.Count > 0 Then
					' Each entry's histogram reports its own rejected count between lower and
					' upper, and the counts are added. For example, two entries reporting 3 and 5
					' give 8. Enumerable.Sum over Integer throws OverflowException if the total
					' passes Integer.MaxValue, and the Catch below turns that into 0.
					sum = entries.Sum(Function(i) i.Value.OutcomeHistogram.Rejected(lower, upper))
				Else
					' The zero is still cached below, so later calls with this key do not call
					' getResultData either.
					sum = 0
				End If
				' AddOrUpdate stores the total whether or not the key exists. If another thread
				' stored a value for the same key between the lookup and this point, the update
				' delegate discards that value and keeps this thread's sum.
				RejectedResults.AddOrUpdate(key, sum, Function(k, v)
														  Return sum
													  End Function)
			End If


			Return sum

		Catch ex As Exception
			' The error goes to GeneralTrace. No value was cached for the key, because AddOrUpdate
			' is the last step that can fail, so the next call with the same key tries the
			' computation again.
			GeneralTrace.Trace.Error(ex)
		End Try

		' Reached only after an exception, giving the same 0 that a filter with no matching
		' entries would give.
		Return 0


	End Function

#End Region

#Region "Average Rejected"

	''' <summary>
	''' Overloads in this group take no bound at all and pass the range 0 to Integer.MaxValue. This
	''' full form forwards every filter unchanged.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' No arguments: every filter takes its default and the range is 0 to Integer.MaxValue, giving
	''' getAverageRejected(Nothing, Initialized, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
	''' </summary>
	Public Function AverageRejected() As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The time stamp is the only filter supplied by the caller.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and state are supplied, with type, skill and language at their defaults.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, skill As Struct_Skill) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp, state and type are supplied, with skill and language sent as Nothing.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the type defaults to Undefined; time stamp, state, skill and language come from the
	''' caller.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the state defaults to Initialized; time stamp, type, skill and language come from the
	''' caller.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Every filter except the time stamp is supplied, with the full 0 to Integer.MaxValue range.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' A ConversationState argument binds here, while an Integer argument binds to the upper-bound
	''' overload further down. Each call picks the overload whose parameter type it matches exactly.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The type is the only filter, and the state passed on is Initialized.
	''' </summary>
	Public Function AverageRejected(conversationType As ConversationType) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(skill As Struct_Skill) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(language As Struct_Language) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' State and type are supplied, and skill and language are sent as Nothing.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the type is defaulted; state, skill and language come from the caller.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(conversationType As ConversationType, skill As Struct_Skill) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function AverageRejected(conversationType As ConversationType, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Type, skill and language are supplied, and the state defaults to Initialized.
	''' </summary>
	Public Function AverageRejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Skill and language are supplied, with state and type at their defaults and the full range.
	''' </summary>
	Public Function AverageRejected(skill As Struct_Skill, language As Struct_Language) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function


	''' <summary>
	''' From here on, the overloads take an upper bound but always pass 0 as the lower bound. No
	''' AverageRejected overload accepts a lower bound, unlike Rejected.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' AverageRejected(30) becomes getAverageRejected(Nothing, Initialized, Undefined, Nothing,
	''' Nothing, 0, 30), while AverageRejected() with no argument uses Integer.MaxValue as the upper
	''' bound.
	''' </summary>
	Public Function AverageRejected(upper As Integer) As Double
		Return getAverageRejected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The time stamp and an upper bound; every other filter is at its default.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, state and type with an upper bound, and skill and language sent as Nothing.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, state, skill and language with an upper bound; the type defaults to Undefined.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, type, skill and language with an upper bound; the state defaults to Initialized.
	''' </summary>
	Public Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	Public Function AverageRejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Every filter except the time stamp, with the range running from 0 to the given upper bound.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' State and an upper bound. This is distinct from AverageRejected(conversationState,
	''' conversationType) because the second parameter's type differs.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(conversationType As ConversationType, upper As Integer) As Double
		' The type filter with an upper bound. Lower-case nothing is the same keyword, since
		' Visual Basic is not case-sensitive.
		Return getAverageRejected(nothing, GeneralEnums.ConversationState.Initialized, conversationType, nothing, nothing, 0, upper)
	End Function

	Public Function AverageRejected(skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, nothing, 0, upper)
	End Function

	Public Function AverageRejected(language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, nothing, language, 0, upper)
	End Function

	''' <summary>
	''' State and type with an upper bound; skill and language are sent as Nothing.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' State, skill and language with an upper bound, and the type defaults to Undefined.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' State, type and skill with an upper bound. The language slot is sent as Nothing, and the
	''' time stamp is Nothing as in every overload without a time stamp parameter.
	''' </summary>
	Public Function AverageRejected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function

#End Region

End Class
