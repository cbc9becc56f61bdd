' Answers picked-count queries over conversation statistics, filtered by any mix of time stamp,
' conversation state, conversation type, skill and language. Every public MinPicked and PickedRate
' overload only fills the filters it does not take with fixed values and forwards to one private
' helper. Those values are Nothing for time stamp, skill and language,
' ConversationState.Initialized for state and ConversationType.Undefined for type. MinPicked goes
' through getMinPicked, which builds a CacheKeyWithBounds, consults the MinPickedResults cache,
' and on a miss asks getResultData for the matching entries and stores the smallest picked count
' among them. PickedRate forwards to getPickedRate with bounds of 0 to Integer.MaxValue, 0 to
' upper, or lower to upper, depending on which overload group is called.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Partial Public Class RealtimeConversationStatistics

#Region " Min Picked "
  ''' <summary>
  ''' Skill filter at one time stamp, with state and type falling back to
  ''' ConversationState.Initialized and ConversationType.Undefined and language to Nothing. A call
  ''' with skill S, lower 0 and upper 10 is cached and answered under the key (timeStamp,
  ''' Initialized, Undefined, S, Nothing, 0, 10).
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Language counterpart of the skill overload above; the skill slot becomes Nothing, and overload
  ''' resolution picks this one purely from the Struct_Language parameter type.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' State and type at one time stamp, with no skill or language. The lower and upper bounds go
  ''' unchanged into both the cache key and the per-entry Picked call, so different bound pairs
  ''' produce separately cached results.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationState As ConversationState,
                            conversationType As ConversationType,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' State plus skill at a time stamp with type fixed to ConversationType.Undefined, so it returns
  ''' the same value as the overload that also takes a type when the caller passes Undefined there.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationState As ConversationState,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Language counterpart of the overload above; the state given here replaces the Initialized
  ''' default used by the time-stamp-and-language overload.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationState As ConversationState,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Three filters plus a time stamp, with only the type defaulted; calling it with
  ''' ConversationState.Initialized builds the same key, and so reads the same cached value, as the
  ''' time-stamp, skill and language overload further down.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationState As ConversationState,
                            skill As Struct_Skill,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' The widest skill variant with a time stamp: only the language slot is left as Nothing.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationState As ConversationState,
                            conversationType As ConversationType,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, conversationState, conversationType, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Same shape as the overload above with language in place of skill, which is sent as Nothing.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationState As ConversationState,
                            conversationType As ConversationType,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Type without an explicit state, so the state sent on is ConversationState.Initialized;
  ''' MinPicked(t, type, skill, lo, hi) and MinPicked(t, Initialized, type, skill, lo, hi) therefore
  ''' share one cache entry.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Language counterpart of the type-and-skill overload, with the same Initialized state.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Passes both structure filters at once, so getResultData receives a key in which neither skill
  ''' nor language is Nothing.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType,
                            skill As Struct_Skill, language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' Skill and language at one time stamp, with both enum filters defaulted.
  ''' </summary>
  Public Function MinPicked(timeStamp As TimeStamp,
                            skill As Struct_Skill, language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' From here on the time stamp slot receives Nothing instead of a caller value, both in the cache
  ''' key and in the getResultData lookup.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState, conversationType As ConversationType,
                            skill As Struct_Skill, language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, conversationType, Skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' State only. MinPicked(ConversationState.Initialized, lo, hi) makes exactly the same helper
  ''' call as the type-only overload below given ConversationType.Undefined.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState, lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Type only. MinPicked(ConversationType.Undefined, 0, 5) and
  ''' MinPicked(ConversationState.Initialized, 0, 5) both reach getMinPicked with (Nothing,
  ''' Initialized, Undefined, Nothing, Nothing, 0, 5) and so share a cache entry.
  ''' </summary>
  Public Function MinPicked(conversationType As ConversationType, lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Skill only; every other slot gets the same default it receives in the other time-stamp-free
  ''' overloads.
  ''' </summary>
  Public Function MinPicked(skill As Struct_Skill, lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Language only, the mirror of the skill-only overload.
  ''' </summary>
  Public Function MinPicked(language As Struct_Language, lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' State and type without a time stamp; unlike the overload near the top of the region taking the
  ''' same enums, Nothing is sent for the time stamp.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState, conversationType As ConversationType,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' State and skill with no time stamp; type defaults to Undefined and language to Nothing.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' State and language with no time stamp; skill is sent as Nothing.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' State with both skill and language; type is fixed to Undefined.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState,
                            skill As Struct_Skill, language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' State, type and skill without a time stamp; language stays Nothing.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState, conversationType As ConversationType,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, conversationType, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' State, type and language without a time stamp; skill stays Nothing.
  ''' </summary>
  Public Function MinPicked(conversationState As ConversationState, conversationType As ConversationType,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Type plus skill, with state forced to ConversationState.Initialized, as in every overload here
  ''' that does not take a state.
  ''' </summary>
  Public Function MinPicked(conversationType As ConversationType,
                            skill As Struct_Skill,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Type plus language, again with the Initialized state and no time stamp.
  ''' </summary>
  Public Function MinPicked(conversationType As ConversationType,
                            language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Type with both structure filters, state defaulted and no time stamp.
  ''' </summary>
  Public Function MinPicked(conversationType As ConversationType,
                            skill As Struct_Skill, language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' Skill and language with no time stamp and both enums defaulted.
  ''' </summary>
  Public Function MinPicked(skill As Struct_Skill, language As Struct_Language,
                            lower As Int32, upper As Int32) As Integer
    Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, language, lower, upper)
  End Function

#Region " Helper Min Picked "
  ''' <summary>
  ''' Shared worker for every MinPicked overload. It returns the smallest
  ''' OutcomeHistogram.Picked(lower, upper) value among the entries getResultData finds for the
  ''' filters, and memoises it in MinPickedResults under the full argument set. A returned 0 can
  ''' mean a true minimum of 0, no matching entries, or a caught exception; callers cannot tell
  ''' these apart.
  ''' </summary>
  Private Function getMinPicked(timeStamp As TimeStamp,
                               conversationState As ConversationState,
                               conversationType As ConversationType,
                               skill As GeneralDefinitions.Struct_Skill,
                               language As GeneralDefinitions.Struct_Language,
                               lower As Int32, upper As Int32) As Integer
    ' Any exception in key building, lookup, data retrieval or the Min call is caught below, so
    ' callers always receive an Integer instead of an error.
    Try
      Dim result As Integer
      ' All seven arguments, bounds included, form the key, so the same filters with bounds 0 to
      ' 10 and 0 to 20 are looked up and stored as two separate entries.
      Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
      ' A hit returns the stored value without calling getResultData again. This method never
      ' removes or refreshes an entry, so repeated calls with an equal key keep returning the
      ' first value computed for it.
      If MinPickedResults.TryGetValue(cacheKey, result) = False Then
        ' The same key object that indexes the cache also selects the data, so a cached value and
        ' the data it came from always share one filter set.
        Dim Data = getResultData(cacheKey)
        ' Min throws on an empty sequence, so the empty case is handled here instead of falling
        ' into the exception path.
        If Data.Count > 0 Then
          ' Picked(lower, upper) is evaluated on each entry's Value histogram and the smallest is
          ' kept; with three entries giving 7, 3 and 12 for the bounds, the result is 3.
          result = Data.Min(Function(d) d.Value.OutcomeHistogram.Picked(lower, upper))
        Else
          ' An empty match yields 0, and unlike the exception path this 0 is stored in the cache
          ' as well.
          result = 0
        End If
        ' If another call stored a value for the same key between the lookup and here, the update
        ' delegate overwrites it with this call's result instead of treating the existing key as
        ' an error.
        MinPickedResults.AddOrUpdate(cacheKey, result, Function(key, value) result)
      End If

      ' Reached both on a cache hit and after a freshly computed value has been stored.
      Return result

    Catch ex As Exception
      ' The error is traced and then swallowed. Nothing was cached, so the next call with the same
      ' key attempts the computation again.
      GeneralTrace.Trace.Error(ex)
    End Try

    ' Only reached after a caught exception.
    Return 0
  End Function
#End Region
#End Region

#Region " Picked Rate "
  ''' <summary>
  ''' Full-filter PickedRate without bounds. Like every overload in this first group, it passes 0
  ''' and Integer.MaxValue as lower and upper, the widest Int32 range starting at zero.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' No filters at all: every slot takes its default, giving getPickedRate(Nothing, Initialized,
  ''' Undefined, Nothing, Nothing, 0, Integer.MaxValue).
  ''' </summary>
  Public Function PickedRate() As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Time stamp only, with the other filters defaulted and the full bound range.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Time stamp and state; type, skill and language take their defaults.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Time stamp and type, with the state sent as ConversationState.Initialized.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Time stamp and skill only; both enums and language are defaulted.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Passing ConversationState.Initialized and ConversationType.Undefined here produces the same
  ''' helper call as PickedRate(timeStamp).
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State with both structure filters at a time stamp; the type is the only defaulted slot.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Everything except language, which goes as Nothing.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                             conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                             conversationType As ConversationType, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Without a state argument the state is ConversationState.Initialized, matching the MinPicked
  ''' overloads of the same shape.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                             skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Time-stamp-free overloads start here: Nothing goes in the time-stamp slot while the bounds
  ''' stay 0 to Integer.MaxValue.
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType,
                            skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State only; PickedRate(ConversationState.Initialized) makes the same call as the parameterless
  ''' PickedRate().
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationType As ConversationType) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Skill only, with no time stamp and every other slot defaulted.
  ''' </summary>
  Public Function PickedRate(skill As Struct_Skill) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(language As Struct_Language) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State and type, with no time stamp or structure filters.
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationState As ConversationState, language As Struct_Language) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State, type and skill without a time stamp; language is Nothing.
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationType As ConversationType, language As Struct_Language) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function PickedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Last full-range overload: skill and language only.
  ''' </summary>
  Public Function PickedRate(skill As Struct_Skill, language As Struct_Language) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Second group: the caller supplies one upper bound and lower is fixed at 0, so PickedRate(t, s,
  ''' ty, sk, lg, 50) forwards the bounds 0 and 50.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp,
                             conversationState As ConversationState, conversationType As ConversationType,
                             skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Upper bound only; PickedRate(Integer.MaxValue) makes the same helper call as PickedRate().
  ''' </summary>
  Public Function PickedRate(upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Time stamp with an upper bound; the trailing Int32 parameter is what separates this from the
  ''' time-stamp-only overload.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' State and type at a time stamp, bounded by 0 and upper.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Type and skill at a time stamp with an upper bound; the state defaults to Initialized.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Time-stamp-free overloads with an upper bound begin here; each sends Nothing for the time
  ''' stamp and 0 as lower.
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType,
                             skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' State plus upper bound; type, skill and language take their defaults.
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(conversationType As ConversationType, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function PickedRate(conversationState As ConversationState, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(conversationState As ConversationState, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function PickedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' State, type and skill with an upper bound and no time stamp.
  ''' </summary>
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function PickedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function PickedRate(conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function PickedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Skill and language with an upper bound and no time stamp.
  ''' </summary>
  Public Function PickedRate(skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Third group: both bounds come from the caller and reach getPickedRate exactly as given, with
  ''' no reordering or clamping here.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp,
                             conversationState As ConversationState, conversationType As ConversationType,
                             skill As Struct_Skill, language As Struct_Language,
                             lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' Bounds only; PickedRate(0, Integer.MaxValue) equals PickedRate(), and PickedRate(0, upper)
  ''' equals PickedRate(upper).
  ''' </summary>
  Public Function PickedRate(lower As Int32, upper As Int32) As Double
    Return getPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Time stamp and both bounds, with the four filters defaulted.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Adds a state to the time-stamped bounded query; type, skill and language stay defaulted.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  Public Function PickedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' State and type at a time stamp with explicit bounds; skill and language pass as Nothing.
  ''' </summary>
  Public Function PickedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                             conversationType As ConversationType, lower As Int32, upper As Int32) As Double
    Return getPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

#End Region

End Class
