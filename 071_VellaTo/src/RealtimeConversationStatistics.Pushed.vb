' Counts pushed conversations and answers average-pushed queries for the realtime statistics, with
' every public overload reducing to one of two private workers. Each Pushed overload fills the
' filters it does not take with fixed defaults and calls getPushed. The defaults are no time
' stamp, ConversationState.Initialized, ConversationType.Undefined, no skill, no language and
' lower bound 0. getPushed builds a CacheKeyWithBounds from all seven values and answers from the
' PushedResults cache when the key is present. Otherwise it sums each matching entry's
' OutcomeHistogram.Pushed over the bounds and stores that sum. Each AveragePushed overload
' forwards to getAveragePushed with lower 0 and either the caller's upper bound or
' Integer.MaxValue.
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

#Region "Pushed"

#Region "1 Parameter"

       ''' <summary>
       ''' Overloads in this region take only an upper bound and always pass 0 as lower. This one
       ''' keeps the time stamp, type and language it is given, and defaults state to
       ''' ConversationState.Initialized and skill to Nothing.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           ' getPushed takes its arguments in the fixed order time stamp, state, type, skill,
           ' language, lower, upper, and every forwarding overload must keep that order.
           Return getPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
       End Function

       ''' <summary>
       ''' Same query as the overload above plus a skill filter. The skill goes into the cache key,
       ''' so calls with and without it are computed and stored separately.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
       End Function

       ''' <summary>
       ''' ConversationType.Undefined fills the type the caller leaves out. This call therefore
       ''' builds the same key as the full overload called with Undefined explicitly.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
       End Function

       ''' <summary>
       ''' No time stamp is taken, so Nothing is passed in its place, and the caller's state
       ''' replaces the Initialized default.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, skill, language, 0, upper)
       End Function

       ''' <summary>
       ''' State-only query: every other filter stays at its default and lower is 0.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' Type-only query, in which state still falls back to ConversationState.Initialized rather
       ''' than being left out of the key.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' Skill-only query, with state and type at their defaults and no time stamp or language.
       ''' </summary>
       Public Function Pushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' Language-only query. Skill is passed as Nothing, so only the language value differs from
       ''' the no-filter key.
       ''' </summary>
       Public Function Pushed(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
       End Function

       ''' <summary>
       ''' State and type together; skill and language are Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' State with skill; the type position receives ConversationType.Undefined.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' State with language; the type position receives ConversationType.Undefined and skill is
       ''' Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
       End Function

       ''' <summary>
       ''' State, skill and language without a type, which is filled with Undefined.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
       End Function

       ''' <summary>
       ''' State, type and skill; only language is left as Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' State, type and language; only skill is left as Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
       End Function

       ''' <summary>
       ''' Type and skill; state falls back to Initialized.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
       End Function

       ''' <summary>
       ''' Type and language; state falls back to Initialized and skill is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
       End Function

       ''' <summary>
       ''' Type, skill and language without a state, which is filled with Initialized.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
       End Function

       ''' <summary>
       ''' Skill and language only, with both enum filters at their defaults.
       ''' </summary>
       Public Function Pushed(ByVal skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
       End Function

#End Region

#Region "1 Parameter & 2 Parameter"

       ''' <summary>
       ''' This is the only overload that passes every argument through unchanged, so it can express
       ''' any key the others build. Each other Pushed overload equals a call to this one with the
       ''' defaults filled in. For example, Pushed(5, 10) equals Pushed(Nothing,
       ''' ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 5, 10).
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, conversationType, skill, language, lower, upper)
       End Function

#End Region

#Region "2 Parameter"

       ''' <summary>
       ''' Both bounds are supplied and no filters are given. For example, Pushed(2, 7) sums each
       ''' selected entry's OutcomeHistogram.Pushed(2, 7).
       ''' </summary>
       Public Function Pushed(ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp plus both bounds; all other filters are at their defaults.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp and state with both bounds; the type position gets Undefined.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp and type with both bounds; state is Initialized.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp and skill with both bounds.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp and language with both bounds; skill is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp, state and type with both bounds; skill and language are Nothing.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp, state and skill with both bounds; type is Undefined.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp, state and language with both bounds; type is Undefined and skill Nothing.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' Everything except type, which is filled with Undefined.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
       End Function

       ''' <summary>
       ''' Everything except language, which is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Everything except skill, which is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp, type and skill with both bounds; state is Initialized.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp, type and language with both bounds; state is Initialized.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' Everything except state, which is filled with Initialized.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
       End Function

       ''' <summary>
       ''' Time stamp, skill and language with both bounds; both enum filters are at their defaults.
       ''' </summary>
       Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
       End Function

       ''' <summary>
       ''' Everything except the time stamp, which is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, skill, language, lower, upper)
       End Function

       ''' <summary>
       ''' State with both bounds and no other filter.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Type with both bounds; state is still passed as Initialized.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Skill with both bounds and no other filter.
       ''' </summary>
       Public Function Pushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Language with both bounds and no other filter.
       ''' </summary>
       Public Function Pushed(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' State and type with both bounds.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' State and skill with both bounds; type is Undefined.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' State and language with both bounds; type is Undefined.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' State, skill and language with both bounds; type is Undefined.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
       End Function

       ''' <summary>
       ''' State, type and skill with both bounds; language is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' State, type and language with both bounds; skill is Nothing.
       ''' </summary>
       Public Function Pushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
           Return getPushed(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' Type and skill with both bounds; state is Initialized.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
       End Function

       ''' <summary>
       ''' Type and language with both bounds; state is Initialized.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
       End Function

       ''' <summary>
       ''' Type, skill and language with both bounds; state is Initialized.
       ''' </summary>
       Public Function Pushed(ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
       End Function

       ''' <summary>
       ''' Skill and language with both bounds; both enum filters are at their defaults.
       ''' </summary>
       Public Function Pushed(ByVal skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, ByVal upper As Integer) As Integer
           Return getPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
       End Function

#End Region

       ''' <summary>
       ''' Shared worker for every Pushed overload: it computes the count once per distinct key and
       ''' keeps it in PushedResults. It returns 0 both when nothing matches and when any step
       ''' throws, so a caller cannot tell an empty result from a failure.
       ''' </summary>
       Private Function getPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
           Try
               Dim result As Integer
               ' The key carries the bounds as well as the filters. The same filters with bounds
               ' (0, 10) and (0, 20) are therefore computed and cached as two separate entries.
               Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
               ' On a hit, TryGetValue fills result and the stored value is returned without
               ' touching the data. getPushed never removes or refreshes an entry, so later calls
               ' with an equal key keep returning the first stored count.
               If Not PushedResults.TryGetValue(key, result) Then
                   ' Entry selection is left to getResultData, which receives the whole key.
                   ' getPushed itself applies only lower and upper, through each entry's
                   ' histogram.
                   Dim data As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(key)
                   ' When the selection is empty, the Else branch sets 0, and that 0 is still
                   ' stored under the key, so a later identical query returns 0 from the cache.
                   If data.Count() > 0 Then
                       ' Each selected entry adds its own histogram's pushed count for the bounds,
                       ' and the counts are summed as Integer. For example, three entries
                       ' reporting 4, 0 and 6 give 10.
                       result = data.Sum(Function(item) item.Value.OutcomeHistogram.Pushed(lower, upper))
                   Else
                       result = 0
                   End If
                   ' If the key is already present when this runs, the update function discards
                   ' the existing value and keeps this call's result.
                   PushedResults.AddOrUpdate(key, result, Function(existingKey, existingValue) result)
               End If
               Return result
           Catch ex As Exception
               ' An exception from building the key, the lookup, the data query, the summation or
               ' the store is logged here. The store is skipped when an earlier step throws, so no
               ' 0 is cached for that failure and the next equal call computes again.
               GeneralTrace.Trace.Error(ex)
               Return 0
           End Try
       End Function

#End Region

	''' <summary>
	''' AveragePushed overloads pass lower 0 and, unless they take an upper bound, Integer.MaxValue,
	''' so the range admits every non-negative Integer. How the average is formed is up to
	''' getAveragePushed. This overload forwards all five filters unchanged.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' No arguments: every filter is at its default over the full range.
	''' </summary>
	Public Function AveragePushed() As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp only, over the full range.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and state; type falls back to Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and type; state falls back to Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and skill, with both enum filters at their defaults.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp and language; skill is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function


	''' <summary>
	''' Time stamp, state and type; skill and language are Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp, state and skill; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp, state and language; type is Undefined and skill Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Everything except type, which is filled with Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function


	''' <summary>
	''' Everything except language, which is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Everything except skill, which is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function


	''' <summary>
	''' Time stamp, type and skill; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp, type and language; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Everything except state, which is filled with Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Time stamp, skill and language; both enum filters are at their defaults.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' All filters except the time stamp, which is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								conversationType,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' State only, over the full range.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Type only; state still goes in as Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal conversationType As ConversationType) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								conversationType,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Skill only, over the full range.
	''' </summary>
	Public Function AveragePushed(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								ConversationType.Undefined,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Language only, over the full range.
	''' </summary>
	Public Function AveragePushed(ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function


	''' <summary>
	''' State and type without time stamp, skill or language.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								conversationType,
								Nothing,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' State and skill; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								ConversationType.Undefined,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' State and language; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								ConversationType.Undefined,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' State, skill and language; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								ConversationType.Undefined,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function


	''' <summary>
	''' State, type and skill; language is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								conversationType,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' State, type and language; skill is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								conversationState,
								conversationType,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Type and skill; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								conversationType,
								skill,
								Nothing,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Type and language; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal conversationType As ConversationType,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								conversationType,
								Nothing,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Type, skill and language; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								conversationType,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function

	''' <summary>
	''' Skill and language; both enum filters are at their defaults.
	''' </summary>
	Public Function AveragePushed(ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								ConversationType.Undefined,
								skill,
								language,
								0,
								Integer.MaxValue)
	End Function


	''' <summary>
	''' From here on, the overloads take an upper bound in place of Integer.MaxValue while lower
	''' stays 0. This one forwards all five filters and the bound unchanged.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								skill,
								language,
								0,
								upper)
	End Function

	''' <summary>
	''' An Integer argument binds to this overload as an exact match. A ConversationState or
	''' ConversationType value binds to the single-enum overloads above instead.
	''' </summary>
	Public Function AveragePushed(ByVal upper As Integer) As Double
		Return getAveragePushed(Nothing,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp with an upper bound; all other filters are at their defaults.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp and state with an upper bound; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								Nothing,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp and type with an upper bound; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								Nothing,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp and skill with an upper bound.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								skill,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp and language with an upper bound; skill is Nothing.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								Nothing,
								language,
								0,
								upper)
	End Function


	''' <summary>
	''' Time stamp, state and type with an upper bound.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								Nothing,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp, state and skill with an upper bound; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								skill,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp, state and language with an upper bound; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								Nothing,
								language,
								0,
								upper)
	End Function

	''' <summary>
	''' Everything except type, with an upper bound; type is Undefined.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								ConversationType.Undefined,
								skill,
								language,
								0,
								upper)
	End Function


	''' <summary>
	''' Everything except language, with an upper bound.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								skill,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Everything except skill, with an upper bound.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationState As ConversationState,
								  ByVal conversationType As ConversationType,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								conversationState,
								conversationType,
								Nothing,
								language,
								0,
								upper)
	End Function


	''' <summary>
	''' Time stamp, type and skill with an upper bound; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								skill,
								Nothing,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp, type and language with an upper bound; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								Nothing,
								language,
								0,
								upper)
	End Function

	''' <summary>
	''' Everything except state, with an upper bound; state is Initialized.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal conversationType As ConversationType,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								conversationType,
								skill,
								language,
								0,
								upper)
	End Function

	''' <summary>
	''' Time stamp, skill and language with an upper bound; both enum filters are at their defaults.
	''' </summary>
	Public Function AveragePushed(ByVal timeStamp As TimeStamp,
								  ByVal skill As GeneralDefinitions.Struct_Skill,
								  ByVal language As GeneralDefinitions.Struct_Language,
								  ByVal upper As Integer) As Double
		Return getAveragePushed(timeStamp,
								ConversationState.Initialized,
								ConversationType.Undefined,
								skill,
								language,
								0,
								upper)
	End Function

End Class
