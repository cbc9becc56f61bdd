' Computes two families of conversation statistics for this partial class, an average total rate
' and a pushed count, each filtered by time stamp, conversation state, conversation type, skill,
' language and a lower/upper bound. Every public AverageTotalRate and Pushed overload fills the
' arguments it lacks with the same defaults: Nothing for timeStamp, skill and language,
' ConversationState.Initialized, ConversationType.Undefined and a lower bound of 0. It then
' forwards to one private worker, getAverageTotalRate or getPushed. getAverageTotalRate first
' looks the seven values up in AverageTotalRateResults. On a miss it averages histogram totals
' from getResultData, scales the result by entry count and StatisticsConfiguration.EntryWidth, and
' stores it. Pushed overloads without an upper argument pass Integer.MaxValue as the upper bound.
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "AverageTotalRate derived / overload functions"
	''' <summary>
	''' The overloads in this first run take only an upper bound and pass 0 as the lower bound. Any
	''' filter not in the signature is replaced by the shared defaults, so a call that leaves out an
	''' argument builds its cache key from the same seven values as a call that passes the default
	''' explicitly.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Filters by time stamp, type and language. The state stays Initialized and skill is Nothing.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Time stamp, type, skill and language are set. Only the state falls back to Initialized.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' No conversation type is taken here, so ConversationType.Undefined is passed. The state is
	''' still Initialized even though a time stamp is given.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' From here to the end of the upper-only run, no overload takes a time stamp, and each passes
	''' Nothing in that position, both to the cache key and to getResultData.
	''' </summary>
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Only the state is chosen. A state other than Initialized changes two things: the key used to
	''' select entries, and the state whose histogram total is summed. getAverageTotalRate hands
	''' conversationState to StateHistogram.Total as well as to CacheKeyWithBounds.
	''' </summary>
	Public Function AverageTotalRate(conversationState As ConversationState, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Filters on type alone. The state remains Initialized, so the Initialized totals of the
	''' selected entries are averaged.
	''' </summary>
	Public Function AverageTotalRate(conversationType As ConversationType, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageTotalRate(skill As Struct_Skill, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function AverageTotalRate(language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' State and type together. Skill and language stay Nothing.
	''' </summary>
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' State, type and skill are set, language is Nothing, and lower is 0.
	''' </summary>
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Type plus skill, with the Initialized state and no time stamp.
	''' </summary>
	Public Function AverageTotalRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function AverageTotalRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function AverageTotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Skill and language together. Every other argument is at its default, and the lower bound is
	''' 0.
	''' </summary>
	Public Function AverageTotalRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Full form: every argument is forwarded unchanged. It is the only AverageTotalRate overload
	''' that sets all five filters together with a lower bound.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Second run: these overloads take both bounds. lower and upper reach StateHistogram.Total and
	''' are also stored in the key. For example, AverageTotalRate(0, 10) and AverageTotalRate(5, 10)
	''' are computed and cached as separate results.
	''' </summary>
	Public Function AverageTotalRate(lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Time stamp with both bounds. State Initialized, type Undefined, no skill or language.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Time stamp, state and type with both bounds. Skill and language are Nothing.
	''' </summary>
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function
	Public Function AverageTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Without a time stamp, this is the widest lower-and-upper form: only timeStamp is passed as
	''' Nothing.
	''' </summary>
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' State with both bounds. The remaining filters take their defaults.
	''' </summary>
	Public Function AverageTotalRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageTotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Last AverageTotalRate overload: skill and language with both bounds, no time stamp,
	''' Initialized state and Undefined type.
	''' </summary>
	Public Function AverageTotalRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
	End Function
#End Region

	''' <summary>
	''' Shared worker for every AverageTotalRate overload. It returns a cached value when one exists
	''' for the exact combination of all seven arguments. Otherwise it computes the value, caches it
	''' and returns it. Any exception is logged and turned into 0.0.
	''' </summary>
	Private Function getAverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
		Try
			' This local shares the function's name and holds the result through the cache lookup,
			' the computation and the return.
			Dim AverageTotalRate As Double
			' All seven arguments, both bounds included, go into the key. Two calls differing only
			' in lower or upper therefore never reuse each other's result.
			Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

			' On a hit, TryGetValue writes the stored value into AverageTotalRate and the whole
			' computation is skipped. This holds as long as the entry stays in
			' AverageTotalRateResults.
			If _
				Not AverageTotalRateResults.TryGetValue(cacheKey, AverageTotalRate) Then
				' The key itself is the selection argument. The same seven values that identify
				' the cached result also decide which entries are read.
				Dim resultData =
						getResultData(cacheKey)

				' Each entry's StateHistogram total for the requested state and bounds is
				' averaged, and that mean is divided by the entry count times EntryWidth. Example:
				' three entries with totals 12, 6 and 9 and an EntryWidth of 3 give a mean of 9
				' and a divisor of 3 × 3 = 9, so the result is 1.0. The Count > 0 test matters
				' because LINQ Average throws on an empty sequence. With no entries the result is
				' 0 instead; the Decimal literal 0D is widened to Double.
				If resultData.Count > 0 Then _
					AverageTotalRate = resultData.Average(
						Function(averageItem) averageItem.Value.StateHistogram.Total(conversationState, lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth) _
				Else _
					AverageTotalRate = 0D

				' The update delegate ignores the existing value. If another call stored the same
				' key in the meantime, it is overwritten with the value computed here. An empty
				' selection's 0 is cached too.
				AverageTotalRateResults.AddOrUpdate(cacheKey, AverageTotalRate, Function(key, val) AverageTotalRate)
			End If

			' Both a cache hit and a fresh computation leave the method here.
			Return AverageTotalRate
		Catch ex As Exception
			' Any failure, in key building, data retrieval, histogram totals or the cache write,
			' is logged and then falls through to the return below. No result is cached for that
			' call if the failure happens before AddOrUpdate.
			GeneralTrace.Trace.Error(ex)
		End Try
		' Nothing for a Double is 0.0, so callers see the same value for a failed computation as
		' for an empty selection.
		Return Nothing
	End Function

#Region "Pushed derived / overload functions"
	''' <summary>
	''' Pushed overloads in this first run take no upper bound. They pass 0 and Integer.MaxValue as
	''' the bounds, so no bound limits the count. This one forwards all five filters unchanged.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' No arguments at all: every filter at its default, Initialized state, Undefined type and the
	''' full 0 to Integer.MaxValue range.
	''' </summary>
	Public Function Pushed() As Integer
		Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp only. The other filters use the same defaults as the AverageTotalRate overloads.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' Time stamp, state and type. Skill and language are Nothing.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Integer
        Return getPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' Time stamp, state, skill and language. The type is Undefined.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPushed(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPushed(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' Time stamp, type, skill and language. The state defaults to Initialized.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' From here to the end of this run, no overload takes a time stamp, and each passes Nothing
	''' for it while keeping the unbounded range.
	''' </summary>
	Public Function Pushed(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' State alone, with the remaining filters at their defaults.
	''' </summary>
	Public Function Pushed(conversationState As ConversationState) As Integer
        Return getPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationType As ConversationType) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(skill As Struct_Skill) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(language As Struct_Language) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' State and type, with no skill, language or time stamp.
	''' </summary>
	Public Function Pushed(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getPushed(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationState As ConversationState, language As Struct_Language) As Integer
        Return getPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPushed(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPushed(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' Type and skill, with the state at Initialized.
	''' </summary>
	Public Function Pushed(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

	Public Function Pushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

	''' <summary>
	''' Skill and language together, closing the run that takes no upper bound.
	''' </summary>
	Public Function Pushed(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
	''' <summary>
	''' Second run: each overload takes an explicit upper bound in place of Integer.MaxValue, and
	''' the lower bound stays 0 in all of them. This one forwards every filter unchanged.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Upper bound alone: Pushed(10) counts over the range 0 to 10 with every filter at its
	''' default.
	''' </summary>
	Public Function Pushed(upper As Integer) As Integer
		Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Time stamp with an upper bound. The state is Initialized and the type is Undefined.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, upper As Integer) As Integer
		Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
		Return getPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
		Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
		Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Time stamp, state and type with an upper bound. Skill and language are Nothing.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Time stamp, state, skill and language with an upper bound. The type is Undefined.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function Pushed(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
		Return getPushed(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Time stamp, type and skill with an upper bound. The state defaults to Initialized and
	''' language is Nothing.
	''' </summary>
	Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
		Return getPushed(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
	End Function
#End Region
End Class
